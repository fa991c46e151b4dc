Imports System.IO
Imports System.Reflection
Imports Laserfiche.Custom.Activities.Design

''' <summary>
''' Attribute to specify images that will be displayed in the Workflow Browser
''' </summary>
<AttributeUsage(AttributeTargets.[Class], Inherited:=False, AllowMultiple:=False)> _
Public Class DynamicActivityImageAttribute
    Inherits ActivityImageAttribute
#Region "Constructor"
    Public Sub New(ByVal imageFilename As String, ByVal isIcon As Boolean)
        MyBase.New(Path.Combine(Path.GetDirectoryName((New Uri(Assembly.GetExecutingAssembly().CodeBase)).LocalPath), imageFilename), isIcon)
    End Sub
#End Region
End Class
