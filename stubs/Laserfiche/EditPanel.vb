' Stand-in of the workflow designer's property panels: the base of an edit panel, the context it
' is shown in, the token text box and the designer's message box.
Imports System.Windows.Forms
Imports Laserfiche.Custom.Activities.Design

Namespace Laserfiche.ComponentModel

    Public Class PropertyValueChangedEventArgs
        Inherits EventArgs

        Public Sub New(ByVal oldValue As Object, ByVal newValue As Object)
            Me.OldValue = oldValue
            Me.NewValue = newValue
        End Sub

        Public ReadOnly Property OldValue As Object
        Public ReadOnly Property NewValue As Object
    End Class

End Namespace

Namespace Laserfiche.UI.EditPanel

    ''' <summary>What a panel edits: a property of a step proxy.</summary>
    Public Class EditPanelContext
        Public Sub New(ByVal instance As CustomSingleEntryActivityProxy, ByVal propertyName As String)
            Me.Instance = instance
            Me.PropertyName = propertyName
        End Sub

        Public ReadOnly Property Instance As CustomSingleEntryActivityProxy
        Public ReadOnly Property PropertyName As String
    End Class

    ''' <summary>Base of a property panel: Value reads and writes the step's property through the proxy.</summary>
    Public Class EditPanelControlBase
        Inherits UserControl

        Private _context As EditPanelContext

        Public Property Context As EditPanelContext
            Get
                Return _context
            End Get
            Set(ByVal value As EditPanelContext)
                _context = value
                OnContextChanged()
            End Set
        End Property

        Public Property Value As Object
            Get
                Return _context.Instance.GetProperty(_context.PropertyName)
            End Get
            Set(ByVal value As Object)
                _context.Instance.SetProperty(_context.PropertyName, value)
            End Set
        End Property

        Protected Overridable Sub OnContextChanged()
        End Sub

        ''' <summary>Called by the designer once the panel is on screen.</summary>
        Public Overridable Sub NotifyPanelShown()
        End Sub

        ''' <summary>Called by the designer when the person asks to edit the property.</summary>
        Public Overridable Sub EditProperty()
        End Sub
    End Class

End Namespace

Namespace Laserfiche.Custom.Activities.UI

    ''' <summary>A text box whose text may hold tokens such as %(Name).</summary>
    Public Class TextboxEditControl
        Inherits UserControl

        Private WithEvents _textBox As New TextBox()
        Private _oldText As String = String.Empty

        Public Event ValueChanged(ByVal sender As Object, ByVal e As Laserfiche.ComponentModel.PropertyValueChangedEventArgs)

        Public Sub New()
            _textBox.Dock = DockStyle.Fill
            Controls.Add(_textBox)
            Height = _textBox.Height
        End Sub

        Public Property Context As Laserfiche.UI.EditPanel.EditPanelContext
        Public Property ShowTokenButton As Boolean
        Public Property IsValid As Boolean = True
        Public Property Provider As Object
        Public Property SupportsGoToDefinition As Boolean
        Public Property Theme As Object
        Public Property TypeConverter As Object
        Public Property UITypeEditor As Object
        Public Property ValidationMessage As String
        Public Property RightToLeftLayout As Boolean

        Public Property MaxLength As Integer
            Get
                Return _textBox.MaxLength
            End Get
            Set(ByVal value As Integer)
                _textBox.MaxLength = value
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return _textBox.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                _textBox.ReadOnly = value
            End Set
        End Property

        ''' <summary>The text; Nothing is shown as an empty box.</summary>
        Public Property Value As Object
            Get
                Return _textBox.Text
            End Get
            Set(ByVal value As Object)
                _textBox.Text = If(value Is Nothing, String.Empty, value.ToString())
            End Set
        End Property

        Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _textBox.TextChanged
            Dim oldText As String = _oldText
            _oldText = _textBox.Text
            RaiseEvent ValueChanged(Me, New Laserfiche.ComponentModel.PropertyValueChangedEventArgs(oldText, _oldText))
        End Sub
    End Class

End Namespace

Namespace Laserfiche.UI

    Public Enum LfMessageBoxConfiguration
        OK = 0
        YesNo = 1
        [Error] = 3
    End Enum

    ''' <summary>The designer's message box: a plain message box with the buttons and icon asked for.</summary>
    Public NotInheritable Class LfMessageBox
        Private Sub New()
        End Sub

        ''' <summary>Set only by tests: answers in place of the box, which would wait for a person.</summary>
        Public Shared Responder As Func(Of String, String, LfMessageBoxConfiguration, DialogResult)

        Public Shared Function Show(ByVal text As String, ByVal caption As String, Optional ByVal configuration As LfMessageBoxConfiguration = LfMessageBoxConfiguration.OK) As DialogResult
            If Responder IsNot Nothing Then Return Responder(text, caption, configuration)
            Select Case configuration
                Case LfMessageBoxConfiguration.YesNo
                    Return MessageBox.Show(text, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                Case LfMessageBoxConfiguration.Error
                    Return MessageBox.Show(text, caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    Return MessageBox.Show(text, caption, MessageBoxButtons.OK)
            End Select
        End Function
    End Class

End Namespace
