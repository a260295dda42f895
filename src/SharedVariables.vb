''' <summary>
''' Holds the registration result flag, the shared cipher key and the license identifier.
''' </summary>
Module SharedVariables

    Public Match As Boolean
    Public Key As String = "1.0.0.Stickers"
    Public GUID As String = "9938E056-386C-49D1-8E73-0359D605143F"

End Module
