' Stand-in for UCCNC's plug-in interface (Plugininterface.Entry), the host side that a plug-in calls.
' It holds only the members this plug-in calls. Each command the plug-in gives the machine
' (Callbutton, Code, JogOnSpeed, StopJog) is written as one line to standard output; the LED states,
' the axis maximum velocities and the profile name are what the host example sets.
Public Class Entry
    ''' <summary>The UCCNC profile in use; empty for the default profile.</summary>
    Public ProfileName As String = ""
    ''' <summary>The LEDs that are lit.</summary>
    Public ReadOnly LitLEDs As New HashSet(Of Integer)
    ''' <summary>Maximum velocity of each axis, X Y Z A B C, in units per minute.</summary>
    Public ReadOnly MaxVelocity As Double() = New Double(5) {}

    Private Shared ReadOnly AxisLetters As String = "XYZABC"

    Public Function GetLED(ByVal led As Integer) As Boolean
        Return LitLEDs.Contains(led)
    End Function

    Public Sub Callbutton(ByVal button As Integer)
        Log("Callbutton " & button)
    End Sub

    Public Sub Code(ByVal gcode As String)
        Log("Code " & gcode)
    End Sub

    ''' <summary>Jogs axis 0..5 (X..C) in the positive direction when dir is True.</summary>
    Public Sub JogOnSpeed(ByVal axis As Integer, ByVal dir As Boolean, ByVal speed As Double)
        Log("JogOnSpeed " & AxisLetters(axis) & If(dir, " + ", " - ") & speed.ToString("0.###", Globalization.CultureInfo.InvariantCulture))
    End Sub

    Public Sub StopJog(ByVal axis As Integer)
        Log("StopJog " & AxisLetters(axis))
    End Sub

    Private Shared Sub Log(ByVal line As String)
        Console.Out.WriteLine(line)
        Console.Out.Flush()
    End Sub
End Class
