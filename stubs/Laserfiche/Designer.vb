' Stand-in of the workflow designer's SDK: the activity proxy base class, the workflow interfaces
' and the attributes that the designer reads. The real designer cannot be had here; the host
' stand-in (stubs/WorkflowHost) drives these types the way the designer does.
Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.Xml
Imports Laserfiche.Workflow.ComponentModel

Namespace Laserfiche.Workflow.ComponentModel

    ''' <summary>The entry a single-entry step works on; the stand-in keeps no details.</summary>
    <Serializable()> _
    Public Class EntryInformation82
    End Class

    Public Class PropertyChangedEventArgs
        Inherits EventArgs

        Public Sub New(ByVal activity As Object, ByVal propertyName As String, ByVal oldValue As Object, ByVal newValue As Object)
            Me.Activity = activity
            Me.PropertyName = propertyName
            Me.OldValue = oldValue
            Me.NewValue = newValue
        End Sub

        Public ReadOnly Property Activity As Object
        Public ReadOnly Property PropertyName As String
        Public ReadOnly Property OldValue As Object
        Public ReadOnly Property NewValue As Object
    End Class

    ''' <summary>
    ''' Writes one XML element per property. Nothing is written as an empty element marked nil, any
    ''' other value as its invariant text.
    ''' </summary>
    Public NotInheritable Class PropertySerializer
        Private Sub New()
        End Sub

        Public Shared Sub Serialize(Of T)(ByVal value As T, ByVal writer As XmlWriter, ByVal name As String)
            writer.WriteStartElement(name)
            If value Is Nothing Then
                writer.WriteAttributeString("nil", "true")
            Else
                writer.WriteString(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
            End If
            writer.WriteEndElement()
        End Sub

        Public Shared Function Deserialize(Of T)(ByVal reader As XmlReader, ByVal name As String) As T
            reader.MoveToContent()
            If reader.Name <> name Then
                Throw New XmlException("Expected the property '" & name & "' but found '" & reader.Name & "'.")
            End If
            If reader.GetAttribute("nil") = "true" Then
                reader.Skip()
                Return Nothing
            End If
            Dim text As String = reader.ReadElementContentAsString()
            Return CType(Convert.ChangeType(text, If(GetType(T) Is GetType(Object), GetType(String), GetType(T)), Globalization.CultureInfo.InvariantCulture), T)
        End Function
    End Class

End Namespace

Namespace Laserfiche.Workflow.Designer.Base

    Public Interface IActivityProxyEx
    End Interface

    Public Interface ICompositeActivityProxyEx
        Inherits IActivityProxyEx
    End Interface

    Public Interface IWorkflow
        Event ActivityPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        Sub NotifyPropertyChanged(ByVal e As PropertyChangedEventArgs)
    End Interface

    Public Interface IWorkflowNotifyTarget
        Sub OnActivityAdded(ByVal workflow As IWorkflow, ByVal activity As IActivityProxyEx)
        Sub OnActivityMoved(ByVal workflow As IWorkflow, ByVal activity As IActivityProxyEx, ByVal previousParent As ICompositeActivityProxyEx, ByVal previousIndex As Integer)
        Sub OnActivityRemoved(ByVal workflow As IWorkflow, ByVal activity As IActivityProxyEx, ByVal previousParent As ICompositeActivityProxyEx, ByVal previousIndex As Integer)
        Sub OnActivityCopied(ByVal workflow As IWorkflow, ByVal source As IActivityProxyEx, ByVal copy As IActivityProxyEx)
        Sub OnActivityUpdated(ByVal workflow As IWorkflow, ByVal activity As IActivityProxyEx, ByVal reason As String)
    End Interface

    Public Interface IWorkflowProxyPublisher
        Sub AssignToProperty(ByVal proxy As Object, ByVal propertyName As String, ByVal value As Object)
    End Interface

    Public Interface IValidationErrorCollection
        Sub AddError(ByVal message As String)
    End Interface

    ''' <summary>The workflow being edited: it passes each property change on to its listeners.</summary>
    Public Class Workflow
        Implements IWorkflow

        Public Event ActivityPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements IWorkflow.ActivityPropertyChanged

        Public Sub NotifyPropertyChanged(ByVal e As PropertyChangedEventArgs) Implements IWorkflow.NotifyPropertyChanged
            RaiseEvent ActivityPropertyChanged(Me, e)
        End Sub
    End Class

    ''' <summary>Publishes a step: each value goes to the same-named property of the runtime activity.</summary>
    Public Class WorkflowProxyPublisher
        Implements IWorkflowProxyPublisher

        Public Sub New(ByVal runtimeActivity As Object)
            Me.RuntimeActivity = runtimeActivity
        End Sub

        Public ReadOnly Property RuntimeActivity As Object

        Public Sub AssignToProperty(ByVal proxy As Object, ByVal propertyName As String, ByVal value As Object) Implements IWorkflowProxyPublisher.AssignToProperty
            RuntimeActivity.GetType().GetProperty(propertyName).SetValue(RuntimeActivity, value, Nothing)
        End Sub
    End Class

    Public Class ValidationErrorCollection
        Inherits List(Of String)
        Implements IValidationErrorCollection

        Public Sub AddError(ByVal message As String) Implements IValidationErrorCollection.AddError
            Add(message)
        End Sub
    End Class

End Namespace

Namespace Laserfiche.Custom.Activities.Design

    ''' <summary>
    ''' Base of a designer proxy for a step that works on one entry. Save, Load, Validate and the
    ''' property calls are what the designer uses.
    ''' </summary>
    Public MustInherit Class CustomSingleEntryActivityProxy
        Implements Laserfiche.Workflow.Designer.Base.IActivityProxyEx

        Private Const EntryInformationPropertyName As String = "EntryInformation"
        Private _workflow As Laserfiche.Workflow.Designer.Base.IWorkflow

        Public Overridable Property EntryInformation As EntryInformation82

        Public Overridable Sub Initialize(ByVal workflow As Laserfiche.Workflow.Designer.Base.IWorkflow)
            _workflow = workflow
        End Sub

        Public Overridable Sub Uninitialize(ByVal workflow As Laserfiche.Workflow.Designer.Base.IWorkflow)
            _workflow = Nothing
        End Sub

        Public Overridable Function GetPropertyNames() As ReadOnlyCollection(Of String)
            Return New List(Of String) From {EntryInformationPropertyName}.AsReadOnly()
        End Function

        Public Overridable Function GetProperty(ByVal propertyName As String) As Object
            If propertyName = EntryInformationPropertyName Then Return EntryInformation
            Return Nothing
        End Function

        Public Overridable Function SetProperty(ByVal propertyName As String, ByVal value As Object) As Boolean
            If propertyName = EntryInformationPropertyName Then
                EntryInformation = CType(value, EntryInformation82)
                Return True
            End If
            Return False
        End Function

        Public Overridable Sub Publish(ByVal publisher As Laserfiche.Workflow.Designer.Base.IWorkflowProxyPublisher)
        End Sub

        Protected Overridable Sub ReadProperties(ByVal reader As XmlReader)
            If PropertySerializer.Deserialize(Of String)(reader, EntryInformationPropertyName) IsNot Nothing Then
                EntryInformation = New EntryInformation82()
            End If
        End Sub

        Protected Overridable Sub WriteProperties(ByVal writer As XmlWriter)
            PropertySerializer.Serialize(Of String)(If(EntryInformation Is Nothing, Nothing, ""), writer, EntryInformationPropertyName)
        End Sub

        Protected Overridable Sub ValidateProperty(ByVal propertyName As String, ByVal collection As Laserfiche.Workflow.Designer.Base.IValidationErrorCollection)
        End Sub

        Protected Sub OnPropertyChanged(ByVal propertyName As String, ByVal oldValue As Object, ByVal newValue As Object)
            If _workflow IsNot Nothing Then
                _workflow.NotifyPropertyChanged(New PropertyChangedEventArgs(Me, propertyName, oldValue, newValue))
            End If
        End Sub

        ''' <summary>Writes the step as the workflow file keeps it: one element holding its properties.</summary>
        Public Sub Save(ByVal writer As XmlWriter)
            writer.WriteStartElement("Activity")
            writer.WriteAttributeString("type", Me.GetType().FullName)
            WriteProperties(writer)
            writer.WriteEndElement()
        End Sub

        Public Sub Load(ByVal reader As XmlReader)
            reader.MoveToContent()
            reader.ReadStartElement("Activity")
            ReadProperties(reader)
        End Sub

        ''' <summary>The errors of every property, as the designer lists them.</summary>
        Public Function Validate() As List(Of String)
            Dim errors As New Laserfiche.Workflow.Designer.Base.ValidationErrorCollection()
            For Each name As String In GetPropertyNames()
                ValidateProperty(name, errors)
            Next
            Return errors
        End Function
    End Class

    <AttributeUsage(AttributeTargets.Class)> _
    Public Class ActivityTypeAttribute
        Inherits Attribute
        Public Sub New(ByVal type As Type)
            Me.Type = type
        End Sub
        Public ReadOnly Property Type As Type
    End Class

    <AttributeUsage(AttributeTargets.Class)> _
    Public Class ActivityImageAttribute
        Inherits Attribute
        Public Sub New(ByVal imagePath As String, ByVal isIcon As Boolean)
            Me.ImagePath = imagePath
            Me.IsIcon = isIcon
        End Sub
        Public ReadOnly Property ImagePath As String
        Public ReadOnly Property IsIcon As Boolean
    End Class

    <AttributeUsage(AttributeTargets.Class)> _
    Public Class ActivityKeywordsAttribute
        Inherits Attribute
        Public Sub New(ByVal ParamArray keywords As String())
            Me.Keywords = keywords
        End Sub
        Public ReadOnly Property Keywords As String()
    End Class

    <AttributeUsage(AttributeTargets.Property)> _
    Public Class SortIndexAttribute
        Inherits Attribute
        Public Sub New(ByVal index As Integer)
            Me.Index = index
        End Sub
        Public ReadOnly Property Index As Integer
    End Class

    <AttributeUsage(AttributeTargets.Property)> _
    Public Class CustomEditControlAttribute
        Inherits Attribute
        Public Sub New(ByVal controlType As Type)
            Me.ControlType = controlType
        End Sub
        Public ReadOnly Property ControlType As Type
    End Class

    <AttributeUsage(AttributeTargets.Property)> _
    Public Class CheckboxAttribute
        Inherits Attribute
        Public Sub New(ByVal text As String)
            Me.Text = text
        End Sub
        Public ReadOnly Property Text As String
    End Class

    <AttributeUsage(AttributeTargets.Property)> _
    Public Class AdvertiseTokenAttribute
        Inherits Attribute
        Public Sub New(ByVal tokenName As String)
            Me.TokenName = tokenName
        End Sub
        Public ReadOnly Property TokenName As String
    End Class

    <AttributeUsage(AttributeTargets.Property)> _
    Public Class AllowBindingAttribute
        Inherits Attribute
        Public Sub New(ByVal allow As Boolean)
            Me.Allow = allow
        End Sub
        Public ReadOnly Property Allow As Boolean
    End Class

    <AttributeUsage(AttributeTargets.Property)> _
    Public Class UseDefaultEntrySelectionEditControlAttribute
        Inherits Attribute
    End Class

End Namespace
