' Shows, applies and removes the license code of a workflow activity in a dialog form. A shared
' constructor hooks assembly resolution so the licensing library can be loaded from a resource
' embedded in this assembly, and this hook is in place before any instance exists. Loading fills
' the read-only fields through UpdateControls. The Apply and Remove buttons change the license and
' then call UpdateControls again, and closing the form disposes the license. Each handler that
' touches the license catches exceptions and shows their message in a message box.
Imports Laserfiche.UI
Imports System.IO
Imports System.Reflection

Public Class LicenseDialog
    Shared Sub New()
        ' Runs once per type before the first instance is built, so the handler exists before any
        ' instance's license field is initialized.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf CurrentDomain_AssemblyResolve
    End Sub
    Public Shared Function CurrentDomain_AssemblyResolve(ByVal sender As Object, ByVal args As ResolveEventArgs) As Assembly
        ' Only requests for the licensing library are handled, and any other name gets Nothing so
        ' normal resolution continues.
        If args.Name.Contains("LogicNP.CryptoLicensing") Then
            ' Look for license library
            For Each resourceName As String In System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceNames()
                ' Matching by suffix allows for the namespace prefix that embedded resource names
                ' carry.
                If resourceName.EndsWith("LogicNP.CryptoLicensing.dll") Then
                    Dim st As Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName)
                    Dim b() As Byte = New Byte(CType(st.Length, Integer)) {}
                    st.Read(b, 0, b.Length)
                    ' Loading from raw bytes means the library need not exist as a file beside
                    ' this assembly.
                    Return System.Reflection.Assembly.Load(b)
                End If
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Each dialog instance gets its own license object, which is disposed when the form closes.
    ''' </summary>
    Private _license As LogicNP.CryptoLicensing.CryptoLicense = ActivityLicense.CreateLicense()


    Private Sub licenseDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        UpdateControls()
    End Sub

    Private Sub licenseDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Guards against a field that was never assigned.
        If Not IsNothing(_license) Then
            _license.Dispose()
        End If
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub RemoveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click
        Try
            ' The license is removed only after a Yes answer, and UpdateControls then shows the
            ' new status.
            If (LfMessageBox.Show("Caution:  Removing the current license code will render the workflow activity inoperable until a new license code is applied.  Are you sure you want to remove the current license code?", "Remove Current License Code", LfMessageBoxConfiguration.YesNo) = Windows.Forms.DialogResult.Yes) Then
                _license.Remove()
                UpdateControls()
            End If
        Catch ex As Exception
            LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.OK)
        End Try
    End Sub

    Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        Try
            If (LfMessageBox.Show("Do you want to apply the new license code over the current code?  Once applied this action cannot be undone.", "Apply New License Code", LfMessageBoxConfiguration.YesNo) = Windows.Forms.DialogResult.Yes) Then
                ' The license file goes into the folder of this assembly, found by converting its
                ' code base URI to a local path.
                Dim file_path As String = Path.GetDirectoryName(New Uri(Assembly.GetExecutingAssembly().CodeBase).LocalPath) & "\activity.license"
                Me._license.StorageMode = LogicNP.CryptoLicensing.LicenseStorageMode.ToFile
                Me._license.FileStoragePath = file_path
                Me._license.LicenseCode = Me.LicenseCodeTextBox.Text
                ' Save reports success as a Boolean, and the controls are refreshed in either
                ' case.
                If (Me._license.Save) Then
                    LfMessageBox.Show("The new license code has been applied.", "", LfMessageBoxConfiguration.OK)
                Else
                    LfMessageBox.Show("Unable to apply the new license code.  Please contact technical support.", "Error Applying License Code", LfMessageBoxConfiguration.OK)
                End If

                UpdateControls()
            End If
        Catch ex As Exception
            LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.OK)
        End Try
    End Sub

    Private Sub CodeTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LicenseCodeTextBox.TextChanged
        ' Apply stays disabled while the code box is empty.
        ApplyButton.Enabled = Not String.IsNullOrEmpty(sender.text)
    End Sub

    Private Sub UpdateControls()
        Try
            LicenseTypeTextBox.Text = Me._license.Status.ToString()
            If (Me._license.IsEvaluationLicense) Then
                Dim evaluation_status As Boolean = True
                ' Select Case True runs the first case whose flag is True, so an execution limit
                ' wins over a day limit. For example, 3 left of 10 shows "3 of 10 executions
                ' remaining in evaluation period."
                Select Case evaluation_status
                    Case Me._license.HasMaxExecutions
                        StatusTextBox.Text = (Me._license.RemainingExecutions.ToString & " of " & Me._license.MaxExecutions.ToString & " executions remaining in evaluation period.")
                    Case Me._license.HasMaxUsageDays
                        StatusTextBox.Text = (Me._license.RemainingUsageDays.ToString & " of " & Me._license.MaxUsageDays.ToString & " usage days remaining in evaluation period.")
                    Case Else
                        StatusTextBox.Text = ""
                End Select
            ElseIf Not String.IsNullOrEmpty(_license.UserData) Then
                StatusTextBox.Text = _license.UserData
            Else
                StatusTextBox.Text = ""
            End If
        Catch ex As Exception
            LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.OK)
        End Try
    End Sub
End Class
