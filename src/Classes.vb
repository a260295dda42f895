Imports System.Security.Cryptography
Imports System.IO
Imports Microsoft.Win32


''' <summary>
''' Lists the .lng files in the working directory and loads menu and dialog text from one of them,
''' keeping the chosen language name in the current user's registry.
''' </summary>
Public Class LanguageSet

    Dim FileCount As Integer
    Dim REGLanguage As String
    Dim REGIndex As Integer
    ''' <summary>
    ''' GetFileNames fills both arrays in directory order, so the same index gives a name without
    ''' extension and its file name.
    ''' </summary>
    Public FilenameLNG(20) As String
    Public FullFileName(20) As String
    ''' <summary>
    ''' ReadLanguageFile fills these from index 0 in file order; each array has 21 slots, 0 to 20.
    ''' </summary>
    Public Menuitems(20) As String
    Public Dialogtext(20) As String

    Public Sub New()
        GetFileNames()
    End Sub

    ReadOnly Property LangFilesCount()
        Get
            Return FileCount
        End Get
    End Property

    Property Language()
        Get
            Return REGLanguage
        End Get
        Set(ByVal Value)
            ' The field changes even when the registry write fails, because errors from that write
            ' are skipped.
            REGLanguage = Value
            On Error Resume Next
            WriteToRegistry(RegistryHive.CurrentUser, "SOFTWARE\alteTo\Stickers\Settings", "Language", REGLanguage)
        End Set
    End Property

    ReadOnly Property languageIndex()
        Get
            Return REGIndex
        End Get
    End Property

    ''' <summary>
    ''' Reads the saved language, then scans the working directory so that REGIndex points at the
    ''' file whose name matches it.
    ''' </summary>
    Private Sub GetFileNames()
        On Error Resume Next
        Dim filename As String
        Dim index As Integer
        Dim ErrInfo As String = ""
        'Reading Registry Language Setting
        REGLanguage = RegValue(RegistryHive.CurrentUser, "SOFTWARE\alteTo\Stickers\Settings", "Language", ErrInfo)
        ' With no saved setting the name falls back to English; if no file matches, REGIndex stays
        ' 0 and the first file found is used.
        If REGLanguage = "" Then REGLanguage = "English"
        Dim FilePath As String = System.Environment.CurrentDirectory
        On Error Resume Next
        Dim files() As String = Directory.GetFiles(FilePath, "*.lng")
        FileCount = files.Length
        ' The arrays are sized to the number of files found; with none found, both become empty.
        ReDim FilenameLNG(FileCount - 1), FullFileName(FileCount - 1)
        For Each filename In files
            ' Only the file name is kept, so ReadLanguageFile opens it relative to the current
            ' directory, the same directory scanned here.
            FullFileName(index) = Path.GetFileName(filename)
            FilenameLNG(index) = Path.GetFileNameWithoutExtension(FullFileName(index))
            If FilenameLNG(index) = REGLanguage Then
                REGIndex = index
            End If
            index = index + 1
        Next
    End Sub

    ''' <summary>
    ''' Lines after a [Menu] or [Dialog] header, up to the next line starting with "[" or the end of
    ''' the file, are stored in order. For example, "[Menu]", "Open", "Save", "[Dialog]", "OK" gives
    ''' Menuitems 0 and 1 as Open and Save, and Dialogtext 0 as OK.
    ''' </summary>
    Public Sub ReadLanguageFile(ByVal index As Integer)

        Dim lnfile As StreamReader
        lnfile = New StreamReader(FullFileName(index))
        Dim line As String
        Dim counter As Integer
        Dim linetag As String


        Try
            line = lnfile.ReadLine()
            Do
                Select Case line
                    Case "[Menu]"
                        counter = 0
                        linetag = lnfile.ReadLine
                        Do Until linetag Is Nothing OrElse linetag.StartsWith("[")
                            line = linetag
                            Menuitems(counter) = linetag
                            counter = counter + 1
                            linetag = lnfile.ReadLine
                        Loop
                        ' The line that ended the section goes back to the outer Select, so a
                        ' following header is handled without another read.
                        line = linetag
                    Case "[Dialog]"
                        counter = 0
                        linetag = lnfile.ReadLine
                        Do Until linetag Is Nothing OrElse linetag.StartsWith("[")
                            line = linetag
                            Dialogtext(counter) = linetag
                            counter = counter + 1
                            linetag = lnfile.ReadLine
                        Loop
                        line = linetag
                    Case Else
                        line = lnfile.ReadLine
                End Select

            Loop Until line Is Nothing
        Finally
            ' The reader is closed even when reading throws.
            lnfile.Close()
        End Try
    End Sub

End Class

''' <summary>
''' Decides at construction whether the program may start, using encrypted registration, expiry and
''' first-start values stored under a license subkey named by the GUID.
''' </summary>
Public Class Usercheck
    Private EncKey As String
    Private Registered As Boolean
    Private Expired As Boolean
    Private User As String
    Private Keystring As String
    Private KeystringREG As String
    Private CurrentDate As DateTime = DateTime.Today
    Private FirstDate As DateTime
    Private ProgGUID As String
    Private Startprogram As Boolean


#Region "Constructor"
    ''' <summary>
    ''' The order matters: Flags and FirstStartDate load the stored state that CheckValidity then
    ''' judges.
    ''' </summary>
    Public Sub New(ByVal EncryptKey As String, ByVal GUID As String)
        EncKey = EncryptKey
        ProgGUID = GUID
        Dim RUsername As String = System.Environment.MachineName
        ' The machine name, encrypted with the shared Key, serves as the user name that a
        ' registration key must match.
        User = EncryptINI(RUsername, Key)
        Flags()
        FirstStartDate()
        CheckValidity()
    End Sub
#End Region

    ReadOnly Property EnableStart()
        Get
            Return Startprogram
        End Get
    End Property

    ReadOnly Property ProgIsRegistered() As Object
        Get
            Return Registered
        End Get
    End Property

    ReadOnly Property ProgIsExpired() As Object
        Get
            Return Expired
        End Get
    End Property

    ReadOnly Property UserKey() As Object
        Get
            'Read Key from Registry
            Return KeystringREG
        End Get
    End Property

    ''' <summary>
    ''' Each flag is decrypted with its own name as the key. Empty or unreadable text is replaced by
    ''' the field's current value, False by default, which is encrypted and written back.
    ''' </summary>
    Private Sub Flags()

        On Error Resume Next
        Dim regFlag, DecrFlag, EncrFlag As String
        Dim Discard As String

        regFlag = RegValue(RegistryHive.ClassesRoot, "Licenses\" & ProgGUID, "65-78-70-69-72-65-64", Discard)
        DecrFlag = DecryptINI(regFlag, "Expired")
        Select Case DecrFlag
            Case "True", "False"
                Expired = Convert.ToBoolean(DecrFlag)
            Case Else
                EncrFlag = EncryptINI(Expired.ToString, "Expired")
                Dim Expiredflag As Boolean = _
                WriteToRegistry(RegistryHive.ClassesRoot, "Licenses\" & ProgGUID, "65-78-70-69-72-65-64", EncrFlag)
        End Select

        regFlag = RegValue(RegistryHive.ClassesRoot, "Licenses\" & ProgGUID, "52-65-67-69-73-74-65-72-65-64", Discard)
        DecrFlag = DecryptINI(regFlag, "Registered")
        Select Case DecrFlag
            Case "True", "False"
                Registered = Convert.ToBoolean(DecrFlag)
            Case Else
                EncrFlag = EncryptINI(Registered.ToString, "Registered")
                Dim Registeredflag As Boolean = _
                WriteToRegistry(RegistryHive.ClassesRoot, "Licenses\" & ProgGUID, "52-65-67-69-73-74-65-72-65-64", EncrFlag)
        End Select

        ' The stored registration key is kept as it was written, without decryption.
        KeystringREG = RegValue(RegistryHive.ClassesRoot, "Licenses\" & ProgGUID, "55-73-65-72-4b-65-79", Discard)

    End Sub

    ''' <summary>
    ''' Loads the first-start date, or records today's date as the first start when none is stored.
    ''' </summary>
    Private Sub FirstStartDate()
        Dim strmyDate As String
        Dim Discard As String


        strmyDate = RegValue(RegistryHive.ClassesRoot, "Licenses\" & ProgGUID, "64-61-74-65", Discard)

        'Read FirstStartDate from Registry
        If strmyDate <> "" Then
            ' The decrypted text is converted implicitly to a DateTime.
            FirstDate = DecryptINI(strmyDate, "Date")
        Else
            'Date not found
            'Write Current Date to Registry if no date found

            Dim EncrFlag As String = EncryptINI(CurrentDate.ToString, "Date")
            Dim dateflag As Boolean = _
            WriteToRegistry(RegistryHive.ClassesRoot, "Licenses\" & ProgGUID, "64-61-74-65", EncrFlag)
            FirstDate = CurrentDate
        End If
    End Sub
    ''' <summary>
    ''' An unregistered copy gets 30 days from its first start. First started on day 0, the trial
    ''' ends on day 30: Compare gives 0 on day 30 and the program still starts, while day 31 gives a
    ''' positive value and the expiry is saved. A registered copy starts only if its stored key
    ''' equals User encrypted with EncKey; otherwise the registration is reset and saved.
    ''' </summary>
    Private Sub CheckValidity()

        If Registered = False Then

            Dim trialEnd As DateTime = DateTime.Parse(FirstDate).AddDays(30)
            Dim myValue As Integer = DateTime.Compare(CurrentDate, trialEnd)

            If myValue > 0 Then

                Expired = True
                Startprogram = False

                Dim EncrFlag As String = EncryptINI(Expired.ToString, "Expired")
                Dim Expiredflag As Boolean = _
                WriteToRegistry(RegistryHive.ClassesRoot, "Licenses\" & ProgGUID, "65-78-70-69-72-65-64", EncrFlag)
            ElseIf Expired = True Then
                Startprogram = False
            Else
                Startprogram = True
            End If


        Else
            If KeystringREG = EncryptINI(User, EncKey) Then
                Startprogram = True
            Else
                Registered = False
                Startprogram = False
                Dim myEncrFlag As String
                On Error Resume Next
                myEncrFlag = EncryptINI(Registered.ToString, "Registered")
                Dim myRegisteredflag As Boolean = _
                WriteToRegistry(RegistryHive.ClassesRoot, "Licenses\" & ProgGUID, "52-65-67-69-73-74-65-72-65-64", myEncrFlag)
            End If
        End If

    End Sub

    Overrides Function ToString() As String
        Dim ReturnString As String
        ReturnString = "Start: " & Startprogram & " Registered: " _
        & Registered & " Expired:" & Expired
        Return ReturnString
    End Function

    ''' <summary>
    ''' Marks the copy as registered in memory and in the registry, and allows start.
    ''' </summary>
    Function Register()
        Registered = True
        Startprogram = True

        Dim EncrFlag As String
        On Error Resume Next
        EncrFlag = EncryptINI(Registered.ToString, "Registered")
        Dim Registeredflag As Boolean = _
        WriteToRegistry(RegistryHive.ClassesRoot, "Licenses\" & ProgGUID, "52-65-67-69-73-74-65-72-65-64", EncrFlag)
    End Function


    ''' <summary>
    ''' The form sets the shared Match flag; only a True value leads to Register.
    ''' </summary>
    Function RegisterDialog(ByVal Info As String)
        Dim RForm As New Stickers.Register(User, EncKey, Info)
        RForm.ShowDialog()
        If Match = True Then Me.Register()

    End Function
End Class
