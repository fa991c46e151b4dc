' Stand-in of the workflow server's SDK for custom steps: the task activity and its module, the
' options and results passed between them, and the execution context that the server gives a run.
Imports System.Text.RegularExpressions

Namespace System.Workflow.ComponentModel

    ''' <summary>What the workflow server hands a run: the repository, the starting entry and its tokens.</summary>
    Public Class ActivityExecutionContext
        Public Sub New(ByVal repository As LFSO90Lib.ILFDatabase, ByVal startingEntryId As Integer)
            Me.Repository = repository
            Me.StartingEntryId = startingEntryId
        End Sub

        Public ReadOnly Property Repository As LFSO90Lib.ILFDatabase
        Public ReadOnly Property StartingEntryId As Integer
        Public ReadOnly Property Tokens As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>What the step tracked, each line "Information: ", "Warning: " or "Error: " and the text.</summary>
        Public ReadOnly Property Messages As New List(Of String)
    End Class

End Namespace

Namespace Laserfiche.Custom.Activities

    <AttributeUsage(AttributeTargets.Property)> _
    Public Class CustomActivityInputArgumentAttribute
        Inherits Attribute
        Public Property Name As String
        Public Property Description As String
        Public Property PropertyName As String
    End Class

    <AttributeUsage(AttributeTargets.Property)> _
    Public Class CustomActivityOutputArgumentAttribute
        Inherits Attribute
        Public Property Name As String
        Public Property Description As String
        Public Property PropertyName As String
    End Class

    Public Class EntryReference
        Public Sub New(ByVal id As Integer)
            Me.Id = id
        End Sub
        Public ReadOnly Property Id As Integer
    End Class

    ''' <summary>The settings the activity passes to its module.</summary>
    Public Class CustomTaskOptions
        Private ReadOnly _properties As New Dictionary(Of String, Object)

        Public Sub New(ByVal authenticationInformation As Object, ByVal primaryEntry As EntryReference)
            Me.AuthenticationInformation = authenticationInformation
            Me.PrimaryEntry = primaryEntry
        End Sub

        Public ReadOnly Property AuthenticationInformation As Object
        Public ReadOnly Property PrimaryEntry As EntryReference

        Public Sub SetProperty(ByVal name As String, ByVal value As Object)
            _properties(name) = value
        End Sub

        Public Function GetProperty(ByVal name As String) As Object
            Dim value As Object = Nothing
            _properties.TryGetValue(name, value)
            Return value
        End Function

        Public Function GetProperty(Of T)(ByVal name As String) As T
            Return CType(GetProperty(name), T)
        End Function
    End Class

    ''' <summary>What the module added to its results list.</summary>
    Public Class CustomTaskResults
        Private ReadOnly _results As List(Of Object)

        Public Sub New(ByVal results As List(Of Object))
            _results = results
        End Sub

        Public Function GetFirstResult(Of T)() As T
            Return _results.OfType(Of T)().FirstOrDefault()
        End Function
    End Class

    ''' <summary>An open session on the repository.</summary>
    Public Class ConnectionWrapper
        Implements IDisposable

        Public Sub New(ByVal database As LFSO90Lib.ILFDatabase)
            Me.Database = database
        End Sub

        Public ReadOnly Property Database As LFSO90Lib.ILFDatabase

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>The part of a step that the server runs; OnExecute does the work.</summary>
    Public MustInherit Class CustomTaskModuleBase
        Protected MustOverride Sub OnExecute(ByVal options As CustomTaskOptions, ByVal results As List(Of Object))

        ''' <summary>The stand-in's credentials are the repository itself.</summary>
        Protected Function OpenConnection90(ByVal authentication As Object) As ConnectionWrapper
            Return New ConnectionWrapper(CType(authentication, LFSO90Lib.ILFDatabase))
        End Function

        Public Sub Execute(ByVal options As CustomTaskOptions, ByVal results As List(Of Object))
            OnExecute(options, results)
        End Sub
    End Class

    ''' <summary>
    ''' A step that works on one entry. Run does what the server does: options from SetTaskOptions,
    ''' the module of TaskModuleType run with them, its results to ProcessResults.
    ''' </summary>
    Public MustInherit Class CustomSingleEntryTaskActivity
        Private _context As System.Workflow.ComponentModel.ActivityExecutionContext

        Public MustOverride ReadOnly Property TaskModuleType As Type

        Protected Overridable ReadOnly Property IsLongRunning As Boolean
            Get
                Return False
            End Get
        End Property

        Protected Overridable Sub SetTaskOptions(ByVal executionContext As System.Workflow.ComponentModel.ActivityExecutionContext, ByVal options As CustomTaskOptions)
        End Sub

        Protected Overridable Sub ProcessResults(ByVal executionContext As System.Workflow.ComponentModel.ActivityExecutionContext, ByVal results As CustomTaskResults)
        End Sub

        ''' <summary>Replaces each %(Name) token with the context's value; unknown tokens stay.</summary>
        Protected Function ResolveTokensInText(ByVal executionContext As System.Workflow.ComponentModel.ActivityExecutionContext, ByVal text As String) As String
            Return Regex.Replace(text, "%\(([^)]*)\)", Function(m As Match) If(executionContext.Tokens.ContainsKey(m.Groups(1).Value), executionContext.Tokens(m.Groups(1).Value), m.Value))
        End Function

        Protected Sub TrackInformation(ByVal message As String)
            _context.Messages.Add("Information: " & message)
        End Sub

        Protected Sub TrackWarning(ByVal message As String)
            _context.Messages.Add("Warning: " & message)
        End Sub

        Protected Sub TrackError(ByVal message As String)
            _context.Messages.Add("Error: " & message)
        End Sub

        Public Sub Run(ByVal executionContext As System.Workflow.ComponentModel.ActivityExecutionContext)
            _context = executionContext
            Dim options As New CustomTaskOptions(executionContext.Repository, New EntryReference(executionContext.StartingEntryId))
            SetTaskOptions(executionContext, options)
            Dim taskModule As CustomTaskModuleBase = CType(Activator.CreateInstance(TaskModuleType), CustomTaskModuleBase)
            Dim results As New List(Of Object)
            taskModule.Execute(options, results)
            ProcessResults(executionContext, New CustomTaskResults(results))
        End Sub
    End Class

End Namespace
