' Stand-in for the Subro.AutoStart library, which cannot be had here. It keeps a start entry
' for the running program in the user's startup folder. Mono leaves that folder empty on Linux;
' there the desktop's autostart folder (~/.config/autostart) is used, and the entry is a
' .desktop file that runs the program with mono in the folder it was started from.
Namespace Global.Subro

    Public Class AutoStart

        Public Shared ReadOnly P_Current As New AutoStart()

        Private ReadOnly ProgramPath As String = GetType(AutoStart).Assembly.Location

        Private ReadOnly Property EntryFile() As String
            Get
                Dim Folder As String = Environment.GetFolderPath(Environment.SpecialFolder.Startup)
                If Folder = "" Then
                    Folder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "autostart")
                End If
                Return IO.Path.Combine(Folder, IO.Path.GetFileNameWithoutExtension(ProgramPath) & ".desktop")
            End Get
        End Property

        Public Property EnabledThroughStartupMenu() As Boolean
            Get
                Return IO.File.Exists(EntryFile)
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(EntryFile))
                    IO.File.WriteAllText(EntryFile, "[Desktop Entry]" & vbLf & "Type=Application" & vbLf & _
                        "Name=" & IO.Path.GetFileNameWithoutExtension(ProgramPath) & vbLf & _
                        "Exec=mono """ & ProgramPath & """" & vbLf & "Path=" & Environment.CurrentDirectory & vbLf)
                Else
                    IO.File.Delete(EntryFile)
                End If
            End Set
        End Property

    End Class

End Namespace
