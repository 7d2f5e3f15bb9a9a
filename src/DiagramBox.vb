''' <summary>
''' Holds a pad part, its side, its mapping section and anchor points, all fixed when the object is
''' built.
''' </summary>
Friend NotInheritable Class DiagramBox
    Friend ReadOnly Part As PadPart
    Friend ReadOnly Side As Integer
    Friend ReadOnly Section As MappingSection
    Friend ReadOnly Anchors() As PointF

    Friend Sub New(part As PadPart, side As Integer, section As MappingSection, ParamArray anchors() As PointF)
        Me.Part = part
        Me.Side = side
        Me.Section = section
        Me.Anchors = anchors
    End Sub

End Class
