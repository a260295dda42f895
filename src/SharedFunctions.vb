Imports System.Data
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

Module SharedFunctions

#Region "Registry Value Read/Write Subroutines"
    ''' <summary>
    ''' Opens the subkey of the chosen hive for writing, creating it if it is absent, and sets the
    ''' value. Any exception makes the result False instead of reaching the caller.
    ''' </summary>
    Public Function WriteToRegistry(ByVal ParentKeyHive As RegistryHive, ByVal SubKeyName As String, ByVal ValueName As String, ByVal Value As Object) As Boolean
        Dim ParentKeyHiveLoc As RegistryKey
        Try
            Select Case ParentKeyHive
                Case RegistryHive.ClassesRoot
                    ParentKeyHiveLoc = Registry.ClassesRoot
                Case RegistryHive.CurrentConfig
                    ParentKeyHiveLoc = Registry.CurrentConfig
                Case RegistryHive.CurrentUser
                    ParentKeyHiveLoc = Registry.CurrentUser
                Case RegistryHive.DynData
                    ParentKeyHiveLoc = Registry.DynData
                Case RegistryHive.LocalMachine
                    ParentKeyHiveLoc = Registry.LocalMachine
                Case RegistryHive.PerformanceData
                    ParentKeyHiveLoc = Registry.PerformanceData
                Case RegistryHive.Users
                    ParentKeyHiveLoc = Registry.Users
            End Select
            Dim key As RegistryKey = ParentKeyHiveLoc.OpenSubKey(SubKeyName, True)
            If key Is Nothing Then
                key = ParentKeyHiveLoc.CreateSubKey(SubKeyName)
            End If
            key.SetValue(ValueName, Value)
            key.Close()
            WriteToRegistry = True
        Catch ex As Exception
            WriteToRegistry = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the value as text. When the subkey is absent the result is Nothing, and the Finally
    ''' block then fills ErrInfo with a not-found message unless an exception already set it.
    ''' </summary>
    Public Function RegValue(ByVal Hive As RegistryHive, ByVal Key As String, ByVal ValueName As String, Optional ByRef ErrInfo As String = "") As String
        Dim Location As RegistryKey
        Select Case Hive
            Case RegistryHive.ClassesRoot
                Location = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                Location = Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                Location = Registry.CurrentUser
            Case RegistryHive.DynData
                Location = Registry.DynData
            Case RegistryHive.LocalMachine
                Location = Registry.LocalMachine
            Case RegistryHive.PerformanceData
                Location = Registry.PerformanceData
            Case RegistryHive.Users
                Location = Registry.Users
        End Select
        Dim SubKey As RegistryKey
        Try
            SubKey = Location.OpenSubKey(Key)
            If Not SubKey Is Nothing Then
                RegValue = SubKey.GetValue(ValueName)
                SubKey.Close()
            End If
        Catch ex As Exception
            ErrInfo = ex.Message
        Finally
            If ErrInfo = "" And RegValue = "" Then
                ErrInfo = "No value found for requested registry key"
            End If
        End Try
    End Function
#End Region

#Region "Encrypt/Decrypt Strings"
    ''' <summary>
    ''' The key is first turned into a string of the decimal character codes of its characters. Each
    ''' input character is XORed with the code of the next digit of that string, cycling, and
    ''' written as hex padded to at least two digits. For example, "A" with key "AB" gives the
    ''' digits "6566"; 0x36 Xor 0x41 = 0x77, so the output is "77".
    ''' </summary>
    Public Function EncryptINI(ByVal Strg As String, ByVal Key As String) As String

        Dim StrgPos As Long
        Dim KeyPos As Long
        Dim KeyAsc As Long
        Dim StrgAsc As Long
        Dim Xor_Strg As Long
        Dim XHex As String
        Dim KeyLen As Long
        Dim tmpKey As String
        Dim EncKey As String

        KeyPos = 1
        StrgPos = 1

        For StrgPos = 1 To Len(Key)
            tmpKey = tmpKey & Asc(Mid(Key, StrgPos, 1))
        Next

        For StrgPos = 1 To Len(Strg)
            KeyAsc = Asc(Mid(tmpKey, KeyPos, 1))
            KeyPos = KeyPos + 1
            If KeyPos > Len(tmpKey) Then
                KeyPos = 1
            End If

            StrgAsc = Asc(Mid(Strg, StrgPos, 1))
            Xor_Strg = KeyAsc Xor StrgAsc

            XHex = Hex(Xor_Strg)
            If Len(XHex) < 2 Then
                XHex = "0" & XHex
            End If
            EncKey = EncKey & XHex
        Next StrgPos
        EncryptINI = EncKey
    End Function

    ''' <summary>
    ''' Reverses EncryptINI by reading two hex digits per character and XORing them with the same
    ''' cycling digit codes. For example, "77" with key "AB" gives 0x77 Xor 0x36 = 0x41, which is
    ''' "A".
    ''' </summary>
    Public Function DecryptINI(ByVal Strg As String, ByVal Key As String) As String
        Dim StrgPos As Long
        Dim KeyPos As Long
        Dim KeyAsc As Long
        Dim StrgAsc As Long
        Dim Xor_Strg As Long
        Dim HexStr As String
        Dim StrgLen As Long
        Dim tmpKey As String
        Dim DecKey As String

        KeyPos = 1
        StrgPos = 1
        For StrgPos = 1 To Len(Key)
            tmpKey = tmpKey & Asc(Mid(Key, StrgPos, 1))
        Next
        For StrgPos = 1 To Len(Strg) Step 2
            KeyAsc = Asc(Mid(tmpKey, KeyPos, 1))
            KeyPos = KeyPos + 1
            If KeyPos > Len(tmpKey) Then
                KeyPos = 1
            End If
            HexStr = Mid(Strg, StrgPos, 2)
            StrgAsc = Val("&H" & HexStr)
            Xor_Strg = KeyAsc Xor StrgAsc

            DecKey = DecKey & Chr(Xor_Strg)
        Next

        DecryptINI = DecKey
    End Function
#End Region

End Module
