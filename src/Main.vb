''' <summary>
''' Lets the user pick an element in a running MicroStation session and place evenly spaced copies
''' of it between the pick point and a target point. The form acts as the locate-command handler.
''' The Execute button starts locating, and Start sets the criteria and prompts. LocateFilter
''' records the picked element and point in shared fields and starts dynamics, Dynamics previews a
''' moved clone, and Accept places the copies. Every clone is built by CreateMovedElement from those
''' shared fields, so LocateFilter must run before Dynamics or Accept.
''' </summary>
Public Class Main
    Implements MicroStationDGN.ILocateCommandEvents

    'Bentley製ソフトのアプリケーション
    Dim MSApp As MicroStationDGN.Application

    '処理の開始位置
    Dim m_oStartElement As MicroStationDGN.Element
    Dim m_tStartPoint As MicroStationDGN.Point3d

    'フォームのLoadイベント
    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Bentley製ソフトへ接続する。
        MSApp = New MicroStationDGN.Application

        'MicroStationが起動されていなかった場合、処理中止
        If (MSApp.Visible = False) Then
            ' MicroStation must already be open; otherwise the connection is closed and the
            ' program ends.
            MessageBox.Show("Bentley製ソフトを先に起動してください。", "処理の中止", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            MSApp.Quit()
            End
        End If
    End Sub


    'Execute処理開始
    Private Sub btnExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExecute.Click
        Try
            'コピーする要素を指定
            MSApp.CommandState.StartLocate(Me)
        Catch ex As System.Exception
            ' Failures to start the locate command are only reported, and the form stays open.
            MessageBox.Show(ex.Message, "処理の中止", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    '要素がポイントされた時
    Sub Accept(ByVal Element As MicroStationDGN._Element, _
                      ByRef Point As MicroStationDGN.Point3d, _
                      ByVal View As MicroStationDGN.View) _
                      Implements MicroStationDGN.ILocateCommandEvents.Accept
        Dim l_oCloneElement As MicroStationDGN.Element
        Dim l_lEnd, l_lCount As Integer

        Dim l_tCenter, l_tStep As MicroStationDGN.Point3d

        ' The first copy goes exactly at the accepted point.
        l_oCloneElement = CreateMovedElement(m_oStartElement, Point)

        l_oCloneElement.Redraw(MicroStationDGN.MsdDrawingMode.msdDrawingModeNormal)
        MSApp.ActiveModelReference.AddElement(l_oCloneElement)

        ' The locate command is restarted so the user can pick again, while the loop below still
        ' reads the stored start element and point.
        MSApp.CommandState.StartLocate(Me)

        ' The distance is split into count + 1 steps. For example, a start of (0,0,0), a target of
        ' (10,0,0) and a count of 4 give a step of 2, so copies go at 2, 4, 6 and 8, plus the one
        ' already placed at 10.
        l_tStep.X = (Point.X - m_tStartPoint.X) / (nudCount.Value + 1)
        l_tStep.Y = (Point.Y - m_tStartPoint.Y) / (nudCount.Value + 1)
        l_tStep.Z = (Point.Z - m_tStartPoint.Z) / (nudCount.Value + 1)

        l_tCenter = m_tStartPoint
        ' With a count of zero the loop does not run, and only the copy at the target is placed.
        l_lEnd = Decimal.ToInt32(nudCount.Value)

        For l_lCount = 1 To l_lEnd
            l_tCenter.X = l_tCenter.X + l_tStep.X
            l_tCenter.Y = l_tCenter.Y + l_tStep.Y
            l_tCenter.Z = l_tCenter.Z + l_tStep.Z
            l_oCloneElement = CreateMovedElement(m_oStartElement, l_tCenter)
            l_oCloneElement.Redraw(MicroStationDGN.MsdDrawingMode.msdDrawingModeNormal)
            MSApp.ActiveModelReference.AddElement(l_oCloneElement)
        Next

    End Sub

    Sub Cleanup() Implements MicroStationDGN.ILocateCommandEvents.Cleanup

    End Sub

    '要素が移動した時
    Sub Dynamics(ByRef Point As MicroStationDGN.Point3d, _
                        ByVal View As MicroStationDGN.View, _
                        ByVal DrawMode As MicroStationDGN.MsdDrawingMode) _
                        Implements MicroStationDGN.ILocateCommandEvents.Dynamics
        Dim l_oDynamicElement As MicroStationDGN.Element

        l_oDynamicElement = CreateMovedElement(m_oStartElement, Point)

        ' The draw mode comes from MicroStation, so the preview is drawn and erased as the cursor
        ' moves.
        l_oDynamicElement.Redraw(DrawMode)

    End Sub

    Sub LocateFailed() Implements MicroStationDGN.ILocateCommandEvents.LocateFailed

    End Sub

    '要素がポイントされた時
    Sub LocateFilter(ByVal Element As MicroStationDGN._Element, _
                            ByRef Point As MicroStationDGN.Point3d, _
                            ByRef Accepted As Boolean) Implements MicroStationDGN.ILocateCommandEvents.LocateFilter
        m_oStartElement = Element
        m_tStartPoint = Point

        ' Starting dynamics makes MicroStation call Dynamics with each cursor position.
        MSApp.CommandState.StartDynamics()

    End Sub

    Sub LocateReset() Implements MicroStationDGN.ILocateCommandEvents.LocateReset
        ' A reset ends the interval copy and returns to the default command.
        MSApp.CommandState.StartDefaultCommand()
    End Sub

    '選択開始
    Sub Start() Implements MicroStationDGN.ILocateCommandEvents.Start
        Dim l_oLocateCriteria As MicroStationDGN.LocateCriteria

        l_oLocateCriteria = MSApp.CommandState.CreateLocateCriteria(False)
        MSApp.CommandState.SetLocateCriteria(l_oLocateCriteria)
        MSApp.CommandState.EnableAccuSnap()

        MSApp.ShowCommand("Interval Copy")
        MSApp.ShowPrompt("Please select a object")

    End Sub

    '要素を移動
    Private Function CreateMovedElement(ByVal oBase As MicroStationDGN.Element, _
                                        ByVal oInputPoint As MicroStationDGN.Point3d) As MicroStationDGN.Element
        Dim oReturn As MicroStationDGN.Element
        Dim tPoint As MicroStationDGN.Point3d

        ' The move is the offset from the picked point to the input point, so an input point equal
        ' to the start point yields a copy in the original place.
        tPoint.X = oInputPoint.X - m_tStartPoint.X
        tPoint.Y = oInputPoint.Y - m_tStartPoint.Y
        tPoint.Z = oInputPoint.Z - m_tStartPoint.Z

        oReturn = m_oStartElement.Clone
        oReturn.Move(tPoint)
        Return oReturn
    End Function

End Class
