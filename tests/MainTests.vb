' Each test drives the real form as the host would: Execute through the button, then the
' ILocateCommandEvents members for the user's picks, reading what the stand-in host wrote.
<TestFixture>
Public Class MainTests
    ''' <summary>
    ''' A new form is built and shown before each test and closed after it, so no state carries over
    ''' between tests.
    ''' </summary>
    Private form As PD_CopyInt.Main
    Private hostOutput As StringWriter

    <SetUp>
    Public Sub ShowForm()
        hostOutput = New StringWriter
        ' Everything the host types write to the console lands in this buffer, which is also
        ' created fresh for each test.
        Console.SetOut(hostOutput)
        form = New PD_CopyInt.Main
        form.Show()
    End Sub

    <TearDown>
    Public Sub CloseForm()
        form.Close()
    End Sub

    Private Function Written() As String()
        Dim lines = hostOutput.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        ' Clearing after the read means each call returns only lines written since the last one,
        ' so tests call it and discard the result to skip earlier output.
        hostOutput.GetStringBuilder().Clear()
        Return lines
    End Function

    Private Sub Execute(ByVal count As Integer)
        ' Finds the count control by name and clicks the form's AcceptButton, so both must exist
        ' on the form.
        CType(form.Controls("nudCount"), Windows.Forms.NumericUpDown).Value = count
        form.AcceptButton.PerformClick()
    End Sub

    Private Shared Function At(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Point3d
        Return New Point3d With {.X = x, .Y = y, .Z = z}
    End Function

    Private Sub Pick(ByVal place As Point3d, ByVal point As Point3d)
        ' Accepted is passed as True, so the element at place counts as picked at the given point.
        form.LocateFilter(New Element With {.Place = place}, point, True)
    End Sub

    <Test>
    Public Sub ExecuteStartsTheLocateCommand()
        Execute(1)
        Assert.That(Written(), [Is].EqualTo({"EnableAccuSnap", "Command: Interval Copy", "Prompt: Please select a object"}))
    End Sub

    <Test>
    Public Sub PickedElementFollowsTheCursorWithoutBeingAdded()
        Execute(1)
        Written()
        Pick(At(5, 5, 0), At(1, 1, 0))
        form.Dynamics(At(4, 3, 2), New View, MsdDrawingMode.msdDrawingModeTemporary)
        ' Expected coordinates are place plus cursor minus pick: (5,5,0)+(4,3,2)-(1,1,0) gives
        ' 8,7,2.
        Assert.That(Written(), [Is].EqualTo({"StartDynamics", "Redraw msdDrawingModeTemporary 8,7,2"}))
    End Sub

    <Test>
    Public Sub AcceptPlacesCountCopiesBetweenThePickAndTheTarget()
        Execute(4)
        Pick(At(0, 0, 0), At(1, 1, 1))
        Written()
        form.Accept(Nothing, At(11, 21, -4), New View)
        Dim lines = Written()
        ' From place (0,0,0), the pick-to-target offset is (10,20,-5), and the expected copies are
        ' at 1/5 through 5/5 of it. Count 4 therefore gives five AddElement lines, and
        ' EquivalentTo ignores their order.
        Assert.That(Array.FindAll(lines, Function(line) line.StartsWith("AddElement")), [Is].EquivalentTo(
            {"AddElement 10,20,-5", "AddElement 2,4,-1", "AddElement 4,8,-2", "AddElement 6,12,-3", "AddElement 8,16,-4"}))
        ' After placing the copies, the command is expected to be shown again.
        Assert.That(lines, Has.Member("Command: Interval Copy"))
    End Sub

    <Test>
    Public Sub ResetReturnsToTheDefaultCommand()
        Execute(1)
        Written()
        form.LocateReset()
        ' LocateReset should write nothing but the return to the default command.
        Assert.That(Written(), [Is].EqualTo({"StartDefaultCommand"}))
    End Sub
End Class
