' Draws the current design section into an off-screen buffer and copies it to the control on every
' paint and resize. A new BufferedGraphics is allocated for each drawing, and the previous buffer
' and its target Graphics are disposed. Each drawing clears to white, rebuilds the stage tabs when
' their count differs from the staging list, draws the project, overlays detection paths and wall
' result tracks, and then renders. A pending ResetClicks request sets ClickIs to -1 before the
' drawing.
Imports DeepEx2
Imports System.Security
Imports System.Net.Http
Imports Newtonsoft.Json
Imports System.Text.Json
Imports WindowsOperations
Imports HandyStuffLib
Imports System.Linq
Imports System.Math
Imports System
Imports System.Security.AccessControl
Imports ProjectLib
Imports AttachmentLibrary
Imports dxSectionTriangulator
Imports YPDAXCAD
Imports Clipper2Lib
Imports TorysModule
Imports UtilsLib
Imports netDxf.Entities
Imports UtilsLib.UtilsAll3
Imports MathNet.Numerics.Interpolation
Imports DeepEx2Specialized

Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Graphics the current buffer was allocated against; it is kept so it can be disposed together
    ''' with that buffer on the next allocation.
    ''' </summary>
    Private myBufferTarget As Graphics

    Private Sub Form_Paint(ByVal sender As Object, ByVal pe As PaintEventArgs) Handles Me.Paint

        If DrawDeepEX2D.ResetClicks = True Then
            ' The reset is consumed once: the flag is cleared so later paints keep the click
            ' state.
            ClickIs = -1
            DrawDeepEX2D.ResetClicks = False
        End If
        DrawRoutines123()
    End Sub
    Private Sub Form_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated

    End Sub
    Private Sub Form_Invalidate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Invalidated
        If DrawDeepEX2D.ResetClicks = True Then
            ClickIs = -1
            DrawDeepEX2D.ResetClicks = False
        End If
    End Sub
    Private Sub Form_Rezise(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Pins the snap toolbar 52 pixels above the bottom edge, so a height of 600 puts its top
        ' at 548.
        Me.TLB_Snap.Top = Me.Height - 52
        Me.MTXT_Command.Top = Me.StatusStrip1.Top + 3
        Me.MTXT_Command.Width = Me.Width - 25

        Try
            DrawRoutines123()
        Catch ex5 As Exception
            ' Any drawing exception during a resize is ignored; the next paint draws again.
        End Try

    End Sub
    Private Sub DrawRoutines123()

        Dim bufferTarget As Graphics = Nothing

        Try

            currentContext = BufferedGraphicsManager.Current

            bufferTarget = Me.CreateGraphics()
            ' The new buffer replaces the old one only after allocation succeeds, so a failure
            ' keeps the previous buffer usable.
            Dim newBuffer As BufferedGraphics = currentContext.Allocate(bufferTarget, Me.DisplayRectangle)
            If myBuffer IsNot Nothing Then myBuffer.Dispose()
            If myBufferTarget IsNot Nothing Then myBufferTarget.Dispose()
            myBuffer = newBuffer
            myBufferTarget = bufferTarget

        Catch ex As Exception
            If bufferTarget IsNot Nothing Then bufferTarget.Dispose()
            ' With no earlier buffer there is nothing to draw into, so the drawing is abandoned.
            If myBuffer Is Nothing Then Exit Sub
        End Try

        ' Render to your Graphics object by using the following Graphics object. 
        Dim g As Graphics = myBuffer.Graphics

        g.Clear(Color.White)

        Try

            ' While stages are being deleted, all drawing is skipped and only the white-cleared
            ' buffer is shown.
            If UserIsDeletingStagesNow Then GoTo RenderNow

            ' The tab pages are rebuilt when their number differs from the number of stages in the
            ' first staging set.
            If Project3D.DesignSections(nSectionCur).Staging(0).S.Count - 1 <> Me.TBC_Stages.TabPages.Count - 1 Then

                If Me.DrawDuringAutoSearch = False Then
                    ' Captured before the rebuild so the same stage is selected once the tabs are
                    ' recreated.
                    Dim useStage As Integer = Project3D.DesignSections(nSectionCur).StageCur
                    Update_TBstages(Project3D.DesignSections(nSectionCur), Me.TBC_Stages)

                    Me.TBC_Stages.SelectedIndex = useStage

                End If

                DrawProject(g, Me.Width - Xo, Me.Height - Zo - ZB_Tlb, nSectionCur, Project3D)

                If DrawDuringAutoSearch = False Then
                    Me.Text = Project3D.DesignSections(nSectionCur).Name
                    Me.TLB_Snap.Top = Me.Height - 52
                End If

            Else

                DrawProject(g, Me.Width - Xo, Me.Height - Zo - ZB_Tlb, nSectionCur, Project3D)
                Me.Text = Project3D.DesignSections(nSectionCur).Name

            End If

            Try

                ' Overlays are skipped while calculations are running.
                If ModMain.CalculationsAreBeingPerformed = False Then
                    UpdateMyDetectionPaths(Xo, Zo, Project3D.DesignSections(nSectionCur).StageCur, myBuffer.Graphics, SCLLOAD, limYmin, limYmax, MyFontMedium, MyFontSmall, SCLlineLoad)

                End If

            Catch ex As Exception
                ' Detection path errors are shown to the user, while errors from the wall tracks
                ' below are ignored.
                MsgBox(ex.ToString)
            End Try

            Try

                If ModMain.CalculationsAreBeingPerformed = False Then

                    WallResultTracks_DetectDraw(g, Project3D.DesignSections(nSectionCur), Project3D.DesignSections(nSectionCur).StageCur, MouseCur.X, MouseCur.Y)

                End If

            Catch ex As Exception

            End Try

            ' Reached only when drawing raised no uncaught exception, so a failed pass leaves the
            ' detection update request set.
            Project3D.DesignSections(nSectionCur).UpdateDetectionPathsNow = False

        Catch ex3 As Exception

        End Try

        ' Keeps the command box 3 pixels below the status strip's top.
        If Me.MTXT_Command.Top <> Me.StatusStrip1.Top + 3 Then
            Me.MTXT_Command.Top = Me.StatusStrip1.Top + 3
        End If

RenderNow:
        myBuffer.Render()

    End Sub

End Class
End Namespace
