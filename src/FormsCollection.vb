''' <summary>
''' Keeps one shared, enumerable list of forms in a one-based Collection. Add appends a form, and
''' Remove deletes only the first entry that is the same object.
''' </summary>
Module FormsCollection

    Public Forms As New FormsCollectionClass()

End Module

Friend Class FormsCollectionClass : Implements IEnumerable
    Private c As New Collection()
    Public Sub Add(ByVal f As Form)
        c.Add(f)
    End Sub
    Public Sub Remove(ByVal f As Form)
        Dim i As Integer
        For i = 1 To c.Count
            If f Is c.Item(i) Then
                c.Remove(i)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' The index goes to Collection.Item unchanged, so it is one-based or a string key.
    ''' </summary>
    Default ReadOnly Property Item(ByVal index) As Form
        Get
            Return c.Item(index)
        End Get
    End Property
    Public Overridable Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return c.GetEnumerator
    End Function
End Class
