''' <summary>
''' One UCCNC button of the ButtonCatalog.
''' </summary>
Friend NotInheritable Class ButtonEntry
    Friend ReadOnly Number As Integer
    Friend ReadOnly Name As String
    Friend ReadOnly Description As String

    Friend Sub New(ByVal number As Integer, ByVal name As String, ByVal description As String)
        Me.Number = number
        Me.Name = name
        Me.Description = description
    End Sub

    ''' <summary>
    ''' The text an action combo shows, e.g. "Cycle start (128)"; ButtonCatalog.TryGetNumber reads
    ''' the number back out of it.
    ''' </summary>
    Friend ReadOnly Property Label As String
        Get
            Return Name & " (" & Number & ")"
        End Get
    End Property
End Class
