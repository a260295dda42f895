Imports Microsoft.Win32

Public Class Register

    Private Username As String
    Private RegKey As String
    Private PassOK As Boolean

#Region "New Form"
    Public Sub New(ByVal UserVal As String, ByVal KeyVal As String, ByVal Infotxt As String)
        InitializeComponent()
        Username = UserVal
        RegKey = KeyVal
        txtInfo.Text = Infotxt
    End Sub
#End Region

#Region "Form closing Buttons"
    Private Sub BtnExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The expected key is the text in txtUser, which Load fills with the encrypted user name,
    ''' encrypted again with RegKey. Both outcomes close the form.
    ''' </summary>
    Private Sub BtnRegisterClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim validkey As String = EncryptINI(txtUser.Text, RegKey)
        If txtRegKey.Text = validkey Then
            MessageBox.Show("Thank you for your support / Danke für Ihre Unterstützung", "Registered", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Match = True
            On Error Resume Next
            ' The entered key is stored unencrypted in the same value that Usercheck.Flags reads,
            ' so the next CheckValidity compares it again.
            WriteToRegistry(RegistryHive.ClassesRoot, "Licenses\" & GUID, "55-73-65-72-4b-65-79", txtRegKey.Text)
            Me.Close()
            Me.Dispose()
        Else
            MessageBox.Show("Sorry, the key you entered is not valid! / Kein gültiger Schlüssel!", "Registration Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Match = False
            Me.Close()
            Me.Dispose()
        End If

    End Sub
#End Region

    Private Sub RegisterLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtUser.Text = Username

    End Sub
End Class
