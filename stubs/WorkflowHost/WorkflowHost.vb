' Stand-in of the workflow designer and the workflow server, which cannot be had here: it loads the
' FTP export step as they do. "WorkflowHost.exe STEP.xml" shows the designer's panels for the step
' kept in STEP.xml; "WorkflowHost.exe STEP.xml run NAME FILE..." runs that step, as the server
' would, on a document NAME made of the files in the repository stand-in.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports FtpExport.FtpExport
Imports FtpExport.FtpExport.FtpExport
Imports Laserfiche.Custom.Activities.Design
Imports Laserfiche.UI.EditPanel
Imports Laserfiche.Workflow.Designer.Base

Public Module Program

    Private ReadOnly ImageExtensions As String() = {".bmp", ".gif", ".jpeg", ".jpg", ".png", ".tif", ".tiff"}

    <STAThread()> _
    Public Sub Main(ByVal args As String())
        If args.Length = 0 Then
            Console.WriteLine("WorkflowHost.exe STEP.xml | WorkflowHost.exe STEP.xml run NAME FILE...")
        ElseIf args.Length > 2 AndAlso args(1) = "run" Then
            For Each line As String In RunStep(args(0), args(2), args.Skip(3).ToArray())
                Console.WriteLine(line)
            Next
        Else
            Application.EnableVisualStyles()
            Application.Run(New StepWindow(args(0)))
        End If
    End Sub

    ''' <summary>A new step in a workflow, with the settings kept in stepFile when it exists.</summary>
    Public Function LoadStep(ByVal stepFile As String) As FtpExportActivityProxy
        Dim proxy As New FtpExportActivityProxy()
        proxy.Initialize(New Workflow())
        If File.Exists(stepFile) Then
            Using reader As XmlReader = XmlReader.Create(stepFile)
                proxy.Load(reader)
            End Using
        End If
        Return proxy
    End Function

    ''' <summary>
    ''' Publishes the step to a new runtime activity, runs it on a document made of the files (images
    ''' are pages, a .txt beside an image is its text, any other file is the electronic file) and
    ''' returns what it reported and its Success.
    ''' </summary>
    Public Function RunStep(ByVal stepFile As String, ByVal name As String, ByVal files As String()) As List(Of String)
        Dim proxy As FtpExportActivityProxy = LoadStep(stepFile)
        Dim activityType As Type = proxy.GetType().GetCustomAttribute(Of ActivityTypeAttribute)().Type
        Dim activity As FtpExportActivity = CType(Activator.CreateInstance(activityType), FtpExportActivity)
        proxy.Publish(New WorkflowProxyPublisher(activity))

        Dim repository As New LFSO90Lib.LFDatabase()
        Dim document As LFSO90Lib.LFDocument = repository.CreateDocument(name)
        For Each fileName As String In files
            Dim extension As String = Path.GetExtension(fileName).ToLowerInvariant()
            Dim textFile As String = Path.ChangeExtension(fileName, ".txt")
            If ImageExtensions.Contains(extension) Then
                document.Pages.Add(New LFSO90Lib.LFPage With {.Image = Image.FromFile(fileName), _
                    .Text = If(File.Exists(textFile), File.ReadAllText(textFile), String.Empty)})
            ElseIf Not (extension = ".txt" AndAlso files.Any(Function(f) f <> fileName AndAlso Path.ChangeExtension(f, ".txt") = fileName)) Then
                document.ElectFile = New LFSO90Lib.LFElectronicFile With {.Extension = extension.TrimStart("."c), .Data = File.ReadAllBytes(fileName)}
            End If
        Next

        Dim context As New System.Workflow.ComponentModel.ActivityExecutionContext(repository, document.Id)
        context.Tokens("Name") = name
        activity.Run(context)
        Dim lines As List(Of String) = context.Messages.Select(Function(m) m.TrimEnd()).ToList()
        lines.Add("Success: " & activity.Success.ToString())
        Return lines
    End Function

End Module

''' <summary>
''' The designer's window for one step: the panel of each property that names an edit control, in
''' SortIndex order, a Validate button that lists the step's errors and a Save button.
''' </summary>
Public Class StepWindow
    Inherits Form

    Private ReadOnly _stepFile As String
    Private ReadOnly _proxy As FtpExportActivityProxy
    Private ReadOnly _panels As New List(Of EditPanelControlBase)
    Private ReadOnly _messagesList As New ListBox() With {.Name = "MessagesList", .Width = 480, .Height = 80}

    Public Sub New(ByVal stepFile As String)
        _stepFile = stepFile
        _proxy = LoadStep(stepFile)
        Dim proxyType As Type = _proxy.GetType()
        Me.Text = proxyType.GetCustomAttribute(Of DisplayNameAttribute)().DisplayName
        Me.Icon = New Icon(proxyType.GetCustomAttribute(Of ActivityImageAttribute)().ImagePath)
        Me.AutoScroll = True
        Me.ClientSize = New Size(520, 700)

        Dim layout As New FlowLayoutPanel() With {.FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoSize = True}
        Dim properties = proxyType.GetProperties() _
            .Where(Function(p) p.GetCustomAttribute(Of CustomEditControlAttribute)() IsNot Nothing) _
            .OrderBy(Function(p) p.GetCustomAttribute(Of SortIndexAttribute)().Index)
        For Each propertyInfo As PropertyInfo In properties
            layout.Controls.Add(New Label() With {.Text = propertyInfo.GetCustomAttribute(Of DisplayNameAttribute)().DisplayName, _
                .Font = New Font(Me.Font, FontStyle.Bold), .AutoSize = True, .Margin = New Padding(3, 12, 3, 3)})
            Dim panel As EditPanelControlBase = CType(Activator.CreateInstance(propertyInfo.GetCustomAttribute(Of CustomEditControlAttribute)().ControlType), EditPanelControlBase)
            panel.Name = propertyInfo.Name
            panel.MinimumSize = panel.Size
            panel.Context = New EditPanelContext(_proxy, propertyInfo.Name)
            layout.Controls.Add(panel)
            _panels.Add(panel)
        Next

        Dim buttons As New FlowLayoutPanel() With {.AutoSize = True, .Margin = New Padding(0, 12, 0, 0)}
        Dim validateButton As New Button() With {.Name = "ValidateButton", .Text = "Validate"}
        Dim saveButton As New Button() With {.Name = "SaveButton", .Text = "Save"}
        AddHandler validateButton.Click, AddressOf ValidateButton_Click
        AddHandler saveButton.Click, AddressOf SaveButton_Click
        buttons.Controls.AddRange({validateButton, saveButton})
        layout.Controls.Add(buttons)
        layout.Controls.Add(_messagesList)
        Me.Controls.Add(layout)
    End Sub

    Private Sub StepWindow_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        For Each panel As EditPanelControlBase In _panels
            panel.NotifyPanelShown()
        Next
    End Sub

    Private Sub ValidateButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        _messagesList.Items.Clear()
        Dim errors As List(Of String) = _proxy.Validate()
        If errors.Count = 0 Then
            _messagesList.Items.Add("No errors.")
        End If
        _messagesList.Items.AddRange(errors.ToArray())
    End Sub

    Private Sub SaveButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using writer As XmlWriter = XmlWriter.Create(_stepFile, New XmlWriterSettings() With {.Indent = True})
            _proxy.Save(writer)
        End Using
        _messagesList.Items.Clear()
        _messagesList.Items.Add("Saved " & _stepFile & ".")
    End Sub

End Class
