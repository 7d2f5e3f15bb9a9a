''' <summary>
''' Pairs a key that cannot change with an action text that can be reassigned.
''' </summary>
Friend NotInheritable Class MappingRow
    Friend ReadOnly Key As String

    Friend Action As String

    Friend Sub New(key As String, action As String)
        Me.Key = key
        Me.Action = action
    End Sub
End Class
