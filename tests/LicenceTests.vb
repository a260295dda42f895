''' <summary>
''' Checks the trial licence kept under a fresh GUID key in HKEY_CLASSES_ROOT. SetFirstStart
''' backdates the encrypted first-start value, and each new Usercheck then judges that value. The
''' Finally block removes the key, without failing if it is already gone, so no other run inherits
''' this trial state.
''' </summary>
Public Class LicenceTests

    Private Shared Sub SetFirstStart(ByVal Guid As String, ByVal DaysAgo As Integer)
        WriteToRegistry(RegistryHive.ClassesRoot, "Licenses\" & Guid, "64-61-74-65", EncryptINI(DateTime.Today.AddDays(-DaysAgo).ToString, "Date"))
    End Sub

    <Fact>
    Public Sub TrialRunsThirtyDaysThenEndsUnlessRegistered()
        Dim Guid As String = System.Guid.NewGuid().ToString().ToUpper()
        Try
            Assert.True(New Usercheck(Key, Guid).EnableStart)
            Assert.False(String.IsNullOrEmpty(RegValue(RegistryHive.ClassesRoot, "Licenses\" & Guid, "64-61-74-65")))
            ' Day 30 is still inside the trial and day 31 is past it, so the limit sits between
            ' these two backdated starts.
            SetFirstStart(Guid, 30)
            Assert.True(New Usercheck(Key, Guid).EnableStart)
            SetFirstStart(Guid, 31)
            Assert.False(New Usercheck(Key, Guid).EnableStart)
            ' The expired flag keeps the trial ended whatever the date.
            SetFirstStart(Guid, 0)
            Dim Ended As New Usercheck(Key, Guid)
            Assert.False(Ended.EnableStart)
            Assert.True(Ended.ProgIsExpired)
            Dim Info As String = ""
            ' The dialog must show the text passed to it, and pressing Exit must leave the program
            ' barred.
            Desk.Dialogs(Sub() Ended.RegisterDialog("Trial ended"),
                         Sub(Box)
                             Info = Box.Controls("txtInfo").Text
                             CType(Box.Controls("btnExit"), Button).PerformClick()
                         End Sub)
            Assert.Equal("Trial ended", Info)
            Assert.False(Ended.EnableStart)
        Finally
            Registry.ClassesRoot.DeleteSubKeyTree("Licenses\" & Guid, False)
        End Try
    End Sub

End Class
