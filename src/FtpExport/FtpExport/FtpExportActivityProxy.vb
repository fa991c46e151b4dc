' Holds the design-time settings of an FTP export activity in a workflow designer, tied to
' FtpExportActivity through the ActivityType attribute. Five values (site, destination, export
' options, license dialog and a success flag) live in private fields. Every change passes through
' a setter that raises OnPropertyChanged only when the value really differs. Other code reaches
' these values by name through GetPropertyNames, GetProperty and SetProperty. Publish copies them
' onto the runtime activity, and ReadProperties and WriteProperties store them as XML. Validation
' deserializes the site and destination strings and reports missing required parts.
Imports System.ComponentModel
Imports System.Windows.Forms

Imports System.Drawing


Imports System.Reflection

Imports System.Workflow.ComponentModel

Imports System.Workflow.ComponentModel.Design

Imports System.Collections.ObjectModel
Imports System.Xml


Imports Laserfiche.Workflow.ComponentModel
Imports Laserfiche.Workflow.Designer.Base
Imports Laserfiche.Workflow.Activity.Base
Imports Laserfiche.Custom.Activities
Imports Laserfiche.Custom.Activities.Design
Imports Laserfiche.Custom.Activities.Runtime

Imports System.Windows.Forms.Design

Namespace FtpExport.FtpExport
<ActivityType(GetType(FtpExportActivity))> _
<DisplayName("FTP Export")> _
<Description("Custom workflow activity to export Laserfiche documents to an FTP host site.  Version 10.0.0  Copyright 2013-2018 Altador LLC")> _
<Category("Altador Toolkit")> _
<DynamicActivityImage("FtpExport.ico", True)> _
<ActivityKeywords("ftp")> _
<DefaultProperty("FtpSite")> _
Public Class FtpExportActivityProxy
    Inherits CustomSingleEntryActivityProxy
    Implements IWorkflowNotifyTarget


#Region "Property Name Constants"

    ''' <summary>
    ''' Each name constant serves as the shared key for the name lookup, Publish, serialization and
    ''' validation. Changing one alters what WriteProperties writes and what ReadProperties looks
    ''' for, as well as the name the runtime activity is assigned under.
    ''' </summary>
    Protected Const FtpSitePropertyName As String = "FtpSite"

    Protected Const DestinationPropertyName As String = "Destination"

    Protected Const ExportOptionsPropertyName As String = "ExportOptions"

    Protected Const LicenseDialogPropertyName As String = "LicenseDialog"

    Protected Const SuccessPropertyName As String = "Success"

#End Region


#Region "Property Members"

    ''' <summary>
    ''' The value is kept as Object, but ValidateProperty_FtpSite casts it to String and
    ''' deserializes it into an FtpSite. The custom edit control is therefore expected to store a
    ''' serialized string here.
    ''' </summary>
    Private _FtpSite As Object = String.Empty
    <DisplayName("FTP Site")> _
    <SortIndex(12)> _
    <CustomEditControl(GetType(FtpSiteControl))> _
    Public Property FtpSite() As Object
        Get
            Return _FtpSite
        End Get
        Set(ByVal value As Object)
            ' Object.Equals compares by value for strings. Suppose the field holds "a" and a
            ' separate String instance also containing "a" is assigned. The two count as equal, so
            ' nothing is stored and no change event fires. The same holds when both the old and
            ' new values are Nothing.
            If Not Object.Equals(_FtpSite, value) Then
                Dim old As Object = _FtpSite
                _FtpSite = value
                OnPropertyChanged(FtpSitePropertyName, old, value)
            End If
        End Set
    End Property


    ''' <summary>
    ''' The value is stored as Object and holds a string. ValidateProperty_Destination deserializes
    ''' it into an FtpDestination to check the folder and file name.
    ''' </summary>
    Private _Destination As Object = String.Empty
    <DisplayName("FTP Destination")> _
    <SortIndex(14)> _
    <CustomEditControl(GetType(DestinationOptionsControl))> _
    Public Property Destination() As Object
        Get
            Return _Destination
        End Get
        Set(ByVal value As Object)
            If Not Object.Equals(_Destination, value) Then
                Dim old As Object = _Destination
                _Destination = value
                OnPropertyChanged(DestinationPropertyName, old, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value is stored as Object and kept as edited by ExportOptionsControl. Its validation
    ''' hook adds no errors.
    ''' </summary>
    Private _ExportOptions As Object = String.Empty
    <DisplayName("Export Options")> _
    <SortIndex(16)> _
    <CustomEditControl(GetType(ExportOptionsControl))> _
     Public Property ExportOptions() As Object
        Get
            Return _ExportOptions
        End Get
        Set(ByVal value As Object)
            If Not Object.Equals(_ExportOptions, value) Then
                Dim old As Object = _ExportOptions
                _ExportOptions = value
                OnPropertyChanged(ExportOptionsPropertyName, old, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' This field starts as Nothing, while the other Object fields start as String.Empty. The first
    ''' serialized value therefore differs.
    ''' </summary>
    Private _LicenseDialog As Object = Nothing
    <DisplayName("License Dialog")> _
    <SortIndex(18)> _
    <CustomEditControl(GetType(LicenseControl))> _
     Public Property LicenseDialog() As Object
        Get
            Return _LicenseDialog
        End Get
        Set(ByVal value As Object)
            If Not Object.Equals(_LicenseDialog, value) Then
                Dim old As Object = _LicenseDialog
                _LicenseDialog = value
                OnPropertyChanged(LicenseDialogPropertyName, old, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) keeps this flag out of standard property grids. It is still listed,
    ''' published and serialized like the others.
    ''' </summary>
    Private _Success As Boolean = False
    <DisplayName("Success")> _
    <SortIndex(20)> _
    <Browsable(False)> _
    <Checkbox("Check this box")> _
    <AdvertiseToken("Success")> _
     Public Property Success() As Boolean
        Get
            Return _Success
        End Get
        Set(ByVal value As Boolean)
            ' For Booleans, only a True/False flip raises OnPropertyChanged. Assigning the current
            ' value again does nothing.
            If Not _Success.Equals(value) Then
                Dim old As Boolean = _Success
                _Success = value
                OnPropertyChanged(SuccessPropertyName, old, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The override only forwards to the base property. Its purpose is to attach the display name,
    ''' binding permission and default entry-selection editor attributes.
    ''' </summary>
    <DisplayName("Entry")> _
    <SortIndex(80)> _
    <AllowBinding(True)> _
    <UseDefaultEntrySelectionEditControl()> _
    Public Overrides Property EntryInformation() As Laserfiche.Workflow.ComponentModel.EntryInformation82
        Get
            Return MyBase.EntryInformation
        End Get
        Set(ByVal value As Laserfiche.Workflow.ComponentModel.EntryInformation82)
            MyBase.EntryInformation = value
        End Set
    End Property

#End Region


#Region "Notifications"
    Public Overridable Sub OnActivityAdded(ByVal workflow As IWorkflow, ByVal activity As IActivityProxyEx) Implements IWorkflowNotifyTarget.OnActivityAdded
    End Sub

    Public Overridable Sub OnActivityMoved(ByVal workflow As IWorkflow, ByVal activity As IActivityProxyEx, ByVal previousParent As ICompositeActivityProxyEx, ByVal previousIndex As Integer) Implements IWorkflowNotifyTarget.OnActivityMoved
    End Sub

    Public Overridable Sub OnActivityRemoved(ByVal workflow As IWorkflow, ByVal activity As IActivityProxyEx, ByVal previousParent As ICompositeActivityProxyEx, ByVal previousIndex As Integer) Implements IWorkflowNotifyTarget.OnActivityRemoved
    End Sub

    Public Overridable Sub OnActivityCopied(ByVal workflow As IWorkflow, ByVal source As IActivityProxyEx, ByVal copy As IActivityProxyEx) Implements IWorkflowNotifyTarget.OnActivityCopied
    End Sub

    Public Overridable Sub OnActivityUpdated(ByVal workflow As IWorkflow, ByVal activity As IActivityProxyEx, ByVal reason As String) Implements IWorkflowNotifyTarget.OnActivityUpdated
    End Sub

#End Region


#Region "Initialization and Uninitialization"

    ''' <summary>
    ''' The base runs first, then the proxy subscribes to the workflow's property-change event. The
    ''' Nothing check lets initialization go ahead without a workflow.
    ''' </summary>
    Public Overrides Sub Initialize(ByVal workflow As IWorkflow)
        MyBase.Initialize(workflow)

        If Not Object.Equals(workflow, Nothing) Then
            AddHandler workflow.ActivityPropertyChanged, AddressOf Workflow_ActivityPropertyChanged
        End If
    End Sub

    ''' <summary>
    ''' This removes the exact handler that Initialize added. Without it, the workflow's event would
    ''' keep referencing this proxy after uninitialization.
    ''' </summary>
    Public Overrides Sub Uninitialize(ByVal workflow As IWorkflow)
        MyBase.Uninitialize(workflow)

        If Not Object.Equals(workflow, Nothing) Then
            RemoveHandler workflow.ActivityPropertyChanged, AddressOf Workflow_ActivityPropertyChanged
        End If
    End Sub

#End Region


#Region "GetPropertyNames"

    ''' <summary>
    ''' The base names come first, followed by the five names declared here. Any new property must
    ''' be added both here and in GetProperty, SetProperty, Publish, ReadProperties and
    ''' WriteProperties.
    ''' </summary>
    Public Overrides Function GetPropertyNames() As ReadOnlyCollection(Of String)
        Return (New List(Of String)(MyBase.GetPropertyNames()) From { _
            FtpSitePropertyName, _
            DestinationPropertyName, _
            ExportOptionsPropertyName, _
            LicenseDialogPropertyName, _
            SuccessPropertyName _
        }).AsReadOnly()
    End Function

#End Region


#Region "GetProperty"

    ''' <summary>
    ''' Each name is compared against the constants in turn. An unknown name falls through to the
    ''' base class, so inherited properties such as EntryInformation still resolve.
    ''' </summary>
    Public Overrides Function GetProperty(ByVal propertyName As String) As Object
        If propertyName = FtpSitePropertyName Then
            Return FtpSite
        ElseIf propertyName = DestinationPropertyName Then
            Return Destination
        ElseIf propertyName = ExportOptionsPropertyName Then
            Return ExportOptions
        ElseIf propertyName = LicenseDialogPropertyName Then
            Return LicenseDialog
        ElseIf propertyName = SuccessPropertyName Then
            Return Success
        End If

        Return MyBase.GetProperty(propertyName)
    End Function

#End Region


#Region "SetProperty"

    ''' <summary>
    ''' This returns True once a property declared here has been set. Any other name is handed to
    ''' the base, and its result is passed back.
    ''' </summary>
    Public Overrides Function SetProperty(ByVal propertyName As String, ByVal value As Object) As Boolean
        If propertyName = FtpSitePropertyName Then
            FtpSite = value
            Return True

        ElseIf propertyName = DestinationPropertyName Then
            Destination = value
            Return True

        ElseIf propertyName = ExportOptionsPropertyName Then
            ExportOptions = value
            Return True

        ElseIf propertyName = LicenseDialogPropertyName Then
            LicenseDialog = value
            Return True

        ElseIf propertyName = SuccessPropertyName Then
            ' The CType conversion turns Nothing into False and the string "True" into True. A
            ' value that cannot convert throws InvalidCastException.
            Success = CType(value, Boolean)
            Return True
        End If

        Return MyBase.SetProperty(propertyName, value)
    End Function

#End Region


#Region "Publish"

    ''' <summary>
    ''' The base publishes inherited properties first. Each value here is then assigned to the
    ''' runtime activity's property of the same name.
    ''' </summary>
    Public Overrides Sub Publish(ByVal publisher As IWorkflowProxyPublisher)
        MyBase.Publish(publisher)

        publisher.AssignToProperty(Me, FtpSitePropertyName, FtpSite)
        publisher.AssignToProperty(Me, DestinationPropertyName, Destination)
        publisher.AssignToProperty(Me, ExportOptionsPropertyName, ExportOptions)
        publisher.AssignToProperty(Me, LicenseDialogPropertyName, LicenseDialog)
        publisher.AssignToProperty(Me, SuccessPropertyName, Success)
    End Sub

#End Region


#Region "ReadProperties and WriteProperties"

    ''' <summary>
    ''' The base state is read before these five values. Assigning through the properties means that
    ''' loaded values which differ from the defaults raise change notifications.
    ''' </summary>
    Protected Overrides Sub ReadProperties(ByVal reader As XmlReader)
        MyBase.ReadProperties(reader)

        FtpSite = PropertySerializer.Deserialize(Of Object)(reader, FtpSitePropertyName)
        Destination = PropertySerializer.Deserialize(Of Object)(reader, DestinationPropertyName)
        ExportOptions = PropertySerializer.Deserialize(Of Object)(reader, ExportOptionsPropertyName)
        LicenseDialog = PropertySerializer.Deserialize(Of Object)(reader, LicenseDialogPropertyName)
        ' Success is read as Boolean while the other four are read as Object. The types must stay
        ' matched with the Serialize calls in WriteProperties.
        Success = PropertySerializer.Deserialize(Of Boolean)(reader, SuccessPropertyName)
    End Sub

    ''' <summary>
    ''' This writes the same five values, in the same order and under the same names, that
    ''' ReadProperties reads back.
    ''' </summary>
    Protected Overrides Sub WriteProperties(ByVal writer As XmlWriter)
        MyBase.WriteProperties(writer)

        PropertySerializer.Serialize(Of Object)(FtpSite, writer, FtpSitePropertyName)
        PropertySerializer.Serialize(Of Object)(Destination, writer, DestinationPropertyName)
        PropertySerializer.Serialize(Of Object)(ExportOptions, writer, ExportOptionsPropertyName)
        PropertySerializer.Serialize(Of Object)(LicenseDialog, writer, LicenseDialogPropertyName)
        PropertySerializer.Serialize(Of Boolean)(Success, writer, SuccessPropertyName)
    End Sub

#End Region


#Region "Validation"

    ''' <summary>
    ''' The base validation runs first, then the one matching per-property check. Names that match
    ''' none of the constants add no errors here.
    ''' </summary>
    Protected Overrides Sub ValidateProperty(ByVal propertyName As String, ByVal collection As IValidationErrorCollection)
        MyBase.ValidateProperty(propertyName, collection)

        If propertyName = FtpSitePropertyName Then
            ValidateProperty_FtpSite(collection)
        End If

        If propertyName = DestinationPropertyName Then
            ValidateProperty_Destination(collection)
        End If

        If propertyName = ExportOptionsPropertyName Then
            ValidateProperty_ExportOptions(collection)
        End If

        If propertyName = LicenseDialogPropertyName Then
            ValidateProperty_LicenseDialog(collection)
        End If

        If propertyName = SuccessPropertyName Then
            ValidateProperty_Success(collection)
        End If
    End Sub

    ''' <summary>
    ''' An error is added only when the stored string deserializes to a site object whose Name is
    ''' Nothing or empty. If deserialization returns Nothing, no error is recorded.
    ''' </summary>
    Protected Overridable Sub ValidateProperty_FtpSite(ByVal collection As IValidationErrorCollection)
        ' The cast to String throws InvalidCastException if the stored value is not a string and
        ' cannot be converted to one.
        Dim site As FtpSite = ObjectSerializer.Deserialize(Of FtpSite)(CType(Me.FtpSite, String))
        If site IsNot Nothing Then

            If String.IsNullOrEmpty(site.Name) Then
                collection.AddError("The FTP site must be selected and configured.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The folder and file-name checks are independent. A destination missing both gets two errors
    ''' in the same pass.
    ''' </summary>
    Protected Overridable Sub ValidateProperty_Destination(ByVal collection As IValidationErrorCollection)
        Dim dest As FtpDestination = ObjectSerializer.Deserialize(Of FtpDestination)(CType(Me.Destination, String))
        If String.IsNullOrEmpty(dest.FtpFolder) Then
            collection.AddError("The destination folder must be specified.")
        End If

        ' This error is added even when the folder error above has already been recorded.
        If String.IsNullOrEmpty(dest.Filename) Then
            collection.AddError("The destination filename must be specified.")
        End If

    End Sub

    Protected Overridable Sub ValidateProperty_ExportOptions(ByVal collection As IValidationErrorCollection)
    End Sub

    Protected Overridable Sub ValidateProperty_LicenseDialog(ByVal collection As IValidationErrorCollection)
    End Sub

    Protected Overridable Sub ValidateProperty_Success(ByVal collection As IValidationErrorCollection)
    End Sub
#End Region


    Private Sub Workflow_ActivityPropertyChanged(ByVal sender As Object, ByVal e As Laserfiche.Workflow.ComponentModel.PropertyChangedEventArgs)
    End Sub


End Class

End Namespace
