''' <summary>The axis assignment, the speed sets, the quick menu and the mapping text.</summary>
Public Class AxisAndFormTests
    <Fact>
    Public Sub ParseAxisAssignReadsAxesReversedAxesAndNothingElse()
        Using run As New PluginRun()
            Dim z = run.Plugin.ParseAxisAssign("Zaxis")
            Assert.True(z.IsAxis)
            Assert.Equal(2, z.Axis)
            Assert.False(z.Reversed)
            ' The expected 1500 is the Z entry, index 2, of the axis velocities that PluginRun
            ' copies into Entry.MaxVelocity, so MaxVel follows the host's table and not a form
            ' box.
            Assert.Equal(1500.0, z.MaxVel)
            Dim a = run.Plugin.ParseAxisAssign("Rev_Aaxis")
            Assert.True(a.IsAxis AndAlso a.Reversed)
            Assert.Equal(3, a.Axis)
            Assert.False(run.Plugin.ParseAxisAssign("JogStep").IsAxis)
            Assert.False(run.Plugin.ParseAxisAssign("").IsAxis)
            ' A bare "Rev_" prefix without an axis counts as no axis, just like the empty text and
            ' a word such as JogStep.
            Assert.False(run.Plugin.ParseAxisAssign("Rev_").IsAxis)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingASpeedSetCopiesItIntoTheLiveBoxes()
        Using run As New PluginRun()
            Dim f = run.Form
            f.nudLSX2.Value = 700 : f.nudLSY2.Value = 600 : f.nudRSX2.Value = 500 : f.nudRSY2.Value = 400
            ' Checking a set's radio button copies that set's four values into the live boxes and
            ' makes it current. Checking set 1 again copies set 1 back.
            f.rbLSGrp2.Checked = True
            Assert.Equal(XBoxEnums.StickSpeedGroup.two, f.currentLSpdGrp)
            Assert.Equal({700D, 600D, 500D, 400D}, {f.nudMaxVelLSH.Value, f.nudMaxVelLSV.Value, f.nudMaxVelRSH.Value, f.nudMaxVelRSV.Value})
            f.rbLSGrp1.Checked = True
            Assert.Equal(XBoxEnums.StickSpeedGroup.one, f.currentLSpdGrp)
            Assert.Equal(f.nudLSX.Value, f.nudMaxVelLSH.Value)
        End Using
    End Sub

    <Fact>
    Public Sub AQuickMenuVelocityChangeReachesTheLiveBoxOfTheActiveSetOnly()
        Using run As New PluginRun()
            Dim f = run.Form
            Dim menu As New QuickMenu(run.Plugin)
            menu.Selected = 2 ' set 1, left stick X
            ' Right adds one notch to set 1's left stick X, 1000 to 1001. Set 1 is active, so the
            ' live box follows.
            menu.Apply(MenuInput.Right)
            Assert.Equal(1001D, f.nudLSX.Value)
            Assert.Equal(1001D, f.nudMaxVelLSH.Value)
            menu.Selected = 6 ' set 2, left stick X
            ' Set 2 is not the active set, so its change to 190 leaves the live box at 1001.
            menu.Apply(MenuInput.BigLeft)
            Assert.Equal(190D, f.nudLSX2.Value)
            Assert.Equal(1001D, f.nudMaxVelLSH.Value)
        End Using
    End Sub

    <Fact>
    Public Sub ThePendantMappingNamesTheAssignedAxes()
        Using run As New PluginRun()
            run.Form.comboBoxLXStick.Text = "Rev_Yaxis"
            run.Form.comboLRDpad.Text = "Aaxis"
            Dim rows = MappingBuilder.Build(run.Plugin).SelectMany(Function(s) s.Rows).ToList()
            ' The mapping rows take their text from the combo boxes. Left on the d-pad jogs the
            ' assigned axis the negative way, by jog step 1's 0.01.
            Assert.StartsWith("Y axis (reversed)", rows.First(Function(r) r.Key = "Left stick  ←→").Action)
            Assert.Equal("Step jog A−  (0.01)", rows.First(Function(r) r.Key = "Left").Action)
        End Using
    End Sub
End Class
