''' <summary>
''' Formats Double values as fixed-point strings with a set number of decimals, using the current
''' culture's decimal separator.
''' </summary>
Module Helpers
    ''' <summary>
    ''' Counts 0 to 6 pick the matching F format and any other count falls back to 4, so fn(2.71828,
    ''' 2) gives 2.72 and fn(2.71828, 9) gives 2.7183; the ByRef argument is never written.
    ''' </summary>
    Public Function fn(ByRef val As Double,
                       Optional decimals As Integer = 4) As String
        Select Case decimals
            Case 0
                Return String.Format("{0:F0}", val)
            Case 1
                Return String.Format("{0:F1}", val)
            Case 2
                Return String.Format("{0:F2}", val)
            Case 3
                Return String.Format("{0:F3}", val)
            Case 4
                Return String.Format("{0:F4}", val)
            Case 5
                Return String.Format("{0:F5}", val)
            Case 6
                Return String.Format("{0:F6}", val)
            Case Else
                Return String.Format("{0:F4}", val)
        End Select

    End Function
    ''' <summary>
    ''' These fixed shortcuts for 2, 3, 1 and 0 decimals give the same text as fn with that count.
    ''' </summary>
    Public Function fn2(ByRef val As Double) As String
        Return String.Format("{0:F2}", val)
    End Function
    Public Function fn3(ByRef val As Double) As String
        Return String.Format("{0:F3}", val)
    End Function
    Public Function fn1(ByRef val As Double) As String
        Return String.Format("{0:F1}", val)
    End Function
    Public Function fn0(ByRef val As Double) As String
        Return String.Format("{0:F0}", val)
    End Function

End Module
