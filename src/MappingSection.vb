''' <summary>
''' Groups mapping rows under a fixed title, in the order in which Add is called.
''' </summary>
Friend NotInheritable Class MappingSection
    Friend ReadOnly Title As String
    Friend ReadOnly Rows As New List(Of MappingRow)

    Friend Sub New(title As String)
        Me.Title = title
    End Sub

    Friend Sub Add(key As String, action As String)
        Rows.Add(New MappingRow(key, action))
    End Sub

End Class
