Imports System.Collections.Generic

''' <summary>
''' Success starts False, so a result reports failure until a caller sets it explicitly.
''' </summary>
<Serializable()> _
Public Class ActivityResults
    Private _success As Boolean = False
    ''' <summary>
    ''' The message lists start empty rather than Nothing, so callers can Add to them at once.
    ''' </summary>
    Private _errorList As New List(Of String)
    Private _warningList As New List(Of String)
    Private _informationList As New List(Of String)

    Public Property Success() As Boolean
        Get
            Return _success
        End Get
        Set(ByVal value As Boolean)
            _success = value
        End Set
    End Property

    Public Property ErrorList() As List(Of String)
        Get
            Return _errorList
        End Get
        Set(ByVal value As List(Of String))
            ' The setter replaces the list itself and also accepts Nothing, after which Add on
            ' ErrorList would throw.
            _errorList = value
        End Set
    End Property

    Public Property WarningList() As List(Of String)
        Get
            Return _warningList
        End Get
        Set(ByVal value As List(Of String))
            _warningList = value
        End Set
    End Property

    Public Property InformationList() As List(Of String)
        Get
            Return _informationList
        End Get
        Set(ByVal value As List(Of String))
            _informationList = value
        End Set
    End Property
End Class
