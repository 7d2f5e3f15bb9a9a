''' <summary>
''' One entry of the overlay's Quick menu. Plain data.
''' </summary>
Friend NotInheritable Class QuickItem
    Friend ReadOnly Kind As QuickItemKind
    Friend ReadOnly SpeedSet As Integer ' the slot a SpeedSet item belongs to
    Friend ReadOnly Stick As Integer ' the stick a Velocity item belongs to
    Friend Label As String = ""
    Friend Value As String = ""

    ''' <summary>
    ''' SpeedSet and Stick default to 0 when not given. Label and Value start empty and are
    ''' assigned after construction.
    ''' </summary>
    Friend Sub New(ByVal kind As QuickItemKind, Optional ByVal speedSet As Integer = 0,
                   Optional ByVal stick As Integer = 0)
        Me.Kind = kind
        Me.SpeedSet = speedSet
        Me.Stick = stick
    End Sub
End Class
