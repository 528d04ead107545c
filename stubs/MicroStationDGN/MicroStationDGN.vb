' A stand-in for the CAD host's automation library: it lets the program run without the host.
' Where the host would show something on its screen, it writes one plain line to the console.

Public Structure Point3d
    ''' <summary>
    ''' Supplies the host types and members the program calls. Most display and command calls only
    ''' write one console line, SetLocateCriteria does nothing, and StartLocate just calls the
    ''' handler's Start at once.
    ''' </summary>
    Public X, Y, Z As Double
End Structure

Public Enum MsdDrawingMode
    msdDrawingModeNormal
    msdDrawingModeTemporary
End Enum

Public Interface _Element
End Interface

Public Class Element
    Implements _Element

    Public Place As Point3d

    Public Function Clone() As Element
        Return New Element With {.Place = Place}
    End Function

    Public Sub Move(ByVal Offset As Point3d)
        Place.X += Offset.X
        Place.Y += Offset.Y
        Place.Z += Offset.Z
    End Sub

    Public Sub Redraw(ByVal DrawMode As MsdDrawingMode)
        Console.WriteLine("Redraw {0} {1},{2},{3}", DrawMode, Place.X, Place.Y, Place.Z)
    End Sub
End Class

Public Class View
End Class

Public Class LocateCriteria
End Class

Public Interface ILocateCommandEvents
    Sub Accept(ByVal Element As _Element, ByRef Point As Point3d, ByVal View As View)
    Sub Cleanup()
    Sub Dynamics(ByRef Point As Point3d, ByVal View As View, ByVal DrawMode As MsdDrawingMode)
    Sub LocateFailed()
    Sub LocateFilter(ByVal Element As _Element, ByRef Point As Point3d, ByRef Accepted As Boolean)
    Sub LocateReset()
    Sub Start()
End Interface

Public Class ModelReference
    Public Sub AddElement(ByVal Element As Element)
        Console.WriteLine("AddElement {0},{1},{2}", Element.Place.X, Element.Place.Y, Element.Place.Z)
    End Sub
End Class

Public Class CommandState
    ' The host begins a locate command by calling its handler's Start.
    Public Sub StartLocate(ByVal Handler As ILocateCommandEvents)
        Handler.Start()
    End Sub

    Public Sub StartDynamics()
        Console.WriteLine("StartDynamics")
    End Sub

    Public Sub StartDefaultCommand()
        Console.WriteLine("StartDefaultCommand")
    End Sub

    Public Sub EnableAccuSnap()
        Console.WriteLine("EnableAccuSnap")
    End Sub

    Public Function CreateLocateCriteria(ByVal ReplaceCriteria As Boolean) As LocateCriteria
        Return New LocateCriteria
    End Function

    Public Sub SetLocateCriteria(ByVal Criteria As LocateCriteria)
    End Sub
End Class

Public Class Application
    Public ReadOnly Property CommandState As New CommandState
    Public ReadOnly Property ActiveModelReference As New ModelReference

    ' The host counts as running unless CAD_HOST_RUNNING is 0.
    Public ReadOnly Property Visible As Boolean
        Get
            Return Environment.GetEnvironmentVariable("CAD_HOST_RUNNING") <> "0"
        End Get
    End Property

    Public Sub Quit()
        Console.WriteLine("Quit")
    End Sub

    Public Sub ShowCommand(ByVal Command As String)
        Console.WriteLine("Command: " & Command)
    End Sub

    Public Sub ShowPrompt(ByVal Prompt As String)
        Console.WriteLine("Prompt: " & Prompt)
    End Sub
End Class
