' Three button handlers run a critical failure-surface search for the current stage of the
' selected design section: an active search, a passive search, and a passive search that uses
' bounds entered in a dialog and a chosen algorithm. Each handler first checks that the section
' and its current stage are calculated. It then resets the stage's SlopeSur, lets only the
' selected tab's view draw, configures a CriticalFailureSearch from the stage and runs it. It
' reports the rounded FX and marks slope stability calculated. Afterwards the search-drawing flags
' are cleared and the views are refreshed.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_PressureCalculators
Imports DEEPEX2014.MOD_WallClass
Imports DEEPEX2014.MOD_DeepWellClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_SurchargeClass
Imports DEEPEX2014.MOD_BoundaryClass
Imports DEEPEX2014.MOD_SurchargeSliceClass
Imports DEEPEX2014.MOD_StructRakerClass
Imports DEEPEX2014.MOD_Cal
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MODmodels
Imports DEEPEX2014.MOD_BoringClass
Imports System.Data.OleDb
Imports DEEPEX2014.MOD_TieBackClass
Imports DEEPEX2014.MOD_SlopeStabl
Imports DEEPEX2014.MODstages
Imports DEEPEX2014.MOD_Excav
Imports DEEPEX2014.MOD_BarrierClass
Imports DEEPEX2014.MOD_SoilLayerClass
Imports DEEPEX2014.MOD_XSection
Imports DEEPEX2014.MOD_Foundation
Imports DEEPEX2014.MOD_UR_Line
Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports DEEPEX2014.MOD_SlopeActivePassive
Imports DEEPEX2014

Namespace DEEPEX2014

Partial Public Class DeepMainElegant
    Inherits Form

    ''' <summary>
    ''' Lets only the selected tab's view draw during an automatic search: every view is switched
    ''' off, then the selected one on. A selected tab with no view in tabFormHash throws after the
    ''' views are off, so none draws.
    ''' </summary>
    Private Sub DrawOnlySelectedViewDuringSearch()
        For Each frm As FormMainNew In tabFormHash.Values
            frm.DrawDuringAutoSearch = False
        Next
        tabFormHash(TabControlDesignSection.SelectedTab).DrawDuringAutoSearch = True
    End Sub

    ''' <summary>
    ''' Runs the active search with settings taken from the stage's ActiveCFS. MySW is created
    ''' outside the Try so that CloseFile after the Try is reached whether the search finishes or
    ''' throws.
    ''' </summary>
    Private Sub BTN_TEST_Active_Custom_Click(sender As Object, e As EventArgs) Handles BTN_TEST_ACTIVE_CUSTOM.Click
        Dim MyMsg, MyMsgt As String

        Dim MySW As New ScratchWriter
        Try
            ' Or evaluates both operands, so Stages(StageCur) is indexed even when the section
            ' itself is not calculated. Either flag being False takes the message-only branch.
            If Not (Project3D.DesignSections(nDesignSection).IsCalculated) Or Not (Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated) Then
                MyMsg = lstr(5241)
                MyMsgt = lstr(5242)
            Else
                ' The scratch log is opened only on the calculated path.
                MySW.StartFile(nDesignSection)

                Dim MyTestSlopeSur As New SlidingSurface
                If MySW IsNot Nothing Then
                    MySW.WriteMSG(lstr(5243) & nDesignSection)
                End If

                Dim pax As New CriticalFailureSearch
                Dim MyStage, MyBoring As Integer
                MyStage = Project3D.DesignSections(nDesignSection).StageCur
                MyBoring = Project3D.DesignSections(nDesignSection).BoringIndex
                ' A fresh SlidingSurface is stored on the stage before the search, and that same
                ' object is handed to the search as its surface argument.
                Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeSur = New SlidingSurface
                ' If the selected tab has no entry in tabFormHash, the exception is swallowed and
                ' no form draws during the search. Otherwise only the selected one does.
                Try
                    DrawOnlySelectedViewDuringSearch()
                Catch ex As Exception

                End Try
                ' The 3D, side and nail options are copied from the stage's ActiveCFS so that the
                ' search uses the stage's saved active settings.
                pax.RC_Side = Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).ActiveCFS.RC_Side
                pax.Width3D = Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).ActiveCFS.Width3D
                pax.Is3D = Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).ActiveCFS.Is3D
                pax.UseSVE3DLimit = Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).ActiveCFS.UseLimitSVE3D
                ' SVE3Dmax is computed by ActiveCFS.MaxLimitingSVE3D from the section's wall
                ' results, the stage object and the stage index.
                pax.SVE3Dmax = Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).ActiveCFS.MaxLimitingSVE3D(Project3D.DesignSections(nDesignSection).Staging(0).Wres, Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage), MyStage)
                pax.IncludeNailsInRes = Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).ActiveCFS.IncludeNailsInRes

                ' Progress goes to TXT_Anal_PRG and to the selected tab's view. A missing
                ' tabFormHash entry throws here and ends in the outer Catch, which shows the
                ' exception text.
                pax.AnalyzeActiveSurfaceAutoIteration(MyStage, Project3D.DesignSections(nDesignSection), Project3D.Borings(MyBoring), Project3D.Soils, Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeSur, TXT_Anal_PRG, tabFormHash(TabControlDesignSection.SelectedTab), False, True, Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).EQ_Use, True, MySW, True, Project3D, 0)

                ' The stage's surface is replaced again, so afterwards it holds only copies of
                ' pax.Slices. When pax.Slices is Nothing, the stage is left with an empty
                ' SlidingSurface.
                Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeSur = New SlidingSurface
                If pax.Slices IsNot Nothing Then
                    Dim MySliceMax As Integer = pax.Slices.GetUpperBound(0)
                    ' New SlopeSlice(MySliceMax) {} allocates MySliceMax + 1 slots; an upper bound
                    ' of 24 gives 25 slices indexed 0 to 24, each filled by CopyTo into a new
                    ' SlopeSlice(0).
                    Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeSur.Slices = New SlopeSlice(MySliceMax) {}
                    For iSlice As Integer = 0 To MySliceMax
                        Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeSur.Slices(iSlice) = New SlopeSlice(0)
                        pax.Slices(iSlice).CopyTo(Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeSur.Slices(iSlice))
                    Next
                End If

                ' FX is rounded to three decimals, so 123.45678 is shown as "FXactive= 123.457"
                ' followed by the unit string.
                MyMsg = "FXactive= " & CStr(Math.Round(pax.FX, 3)) & Project3D.GeneralInfo.UnitF
                MyMsgt = lstr(5244)

                Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeStabIsCalculated = True

            End If

            ' The message is shown on both paths, either the not-calculated text or the FX result.
            MsgBox(MyMsg, , MyMsgt)

            ' The global results button and DrawMyResults(18) are set even when no search ran.
            RBTN_Results_Global.Pressed = True

            DrawMyResults(18) = True

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        MySW.CloseFile()


        ' The selected view is cleared first, then all views. If the selected tab has no entry,
        ' the first line throws, the loop is skipped and the exception is swallowed.
        Try
            tabFormHash(TabControlDesignSection.SelectedTab).DrawDuringAutoSearch = False
            For Each frm In tabFormHash.Values
                frm.DrawDuringAutoSearch = False
            Next
        Catch mye As Exception

        End Try
        ' The views are refreshed on every path, including after a caught exception.
        refreshViews()
    End Sub

    ''' <summary>
    ''' Runs the passive search. Only the resisting side and the nail option are configured; no 3D
    ''' or SVE limit settings are copied as in the active handler.
    ''' </summary>
    Private Sub BTN_TEST_Passive_Custom_Click(sender As Object, e As EventArgs) Handles BTN_TEST_PASSIVE_CUSTOM.Click
        Dim MyMsg, MyMsgt As String
        Dim MySW As New ScratchWriter

        Try
            If Not (Project3D.DesignSections(nDesignSection).IsCalculated) Or Not (Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated) Then
                MyMsg = lstr(5241)
                MyMsgt = lstr(5242)
            Else
                MySW.StartFile(nDesignSection)

                Dim MyTestSlopeSur As New SlidingSurface
                If MySW IsNot Nothing Then
                    MySW.WriteMSG(lstr(5243) & nDesignSection)
                End If

                Dim px As New CriticalFailureSearch
                Dim MyStage, MyBoring As Integer
                MyStage = Project3D.DesignSections(nDesignSection).StageCur
                MyBoring = Project3D.DesignSections(nDesignSection).BoringIndex
                Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeSur = New SlidingSurface
                Try
                    DrawOnlySelectedViewDuringSearch()
                Catch ex As Exception

                End Try
                ' The search side is the negative of the stage's DR_Side; a DR_Side of 1 gives
                ' MyRS_Side -1. That value is passed again as an argument to the search.
                px.MyRS_Side = -Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).DR_Side
                px.IncludeNailsInRes = Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).PassiveCFS.IncludeNailsInRes

                px.AnalyzePassiveSurfaceAutoIteration(MyStage, Project3D.DesignSections(nDesignSection), Project3D.Borings(MyBoring), Project3D.Soils, Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeSur, TXT_Anal_PRG, tabFormHash(TabControlDesignSection.SelectedTab), False, True, px.MyRS_Side, True, True, Project3D, 0)

                ' As in the active handler, the surface is rebuilt from copies of px.Slices, or
                ' left empty when px.Slices is Nothing.
                Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeSur = New SlidingSurface
                If px.Slices IsNot Nothing Then
                    Dim MySliceMax As Integer = px.Slices.GetUpperBound(0)
                    Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeSur.Slices = New SlopeSlice(MySliceMax) {}
                    For iSlice As Integer = 0 To MySliceMax
                        Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeSur.Slices(iSlice) = New SlopeSlice(0)
                        px.Slices(iSlice).CopyTo(Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeSur.Slices(iSlice))
                    Next
                End If

                ' The rounding is the same as in the active result, with the label "FXpassive".
                MyMsg = "FXpassive= " & CStr(Math.Round(px.FX, 3)) & Project3D.GeneralInfo.UnitF
                MyMsgt = lstr(5244)

                Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeStabIsCalculated = True

            End If



            MsgBox(MyMsg, , MyMsgt)

            RBTN_Results_Global.Pressed = True

            DrawMyResults(18) = True

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


        ' The log is closed after the Try on both paths.
        MySW.CloseFile()


        ' This cleanup behaves like the active handler's: a missing selected-tab entry skips the
        ' loop silently.
        Try
            tabFormHash(TabControlDesignSection.SelectedTab).DrawDuringAutoSearch = False
            For Each frm In tabFormHash.Values
                frm.DrawDuringAutoSearch = False
            Next
        Catch mye As Exception

        End Try
        refreshViews()
    End Sub

    ''' <summary>
    ''' Runs a passive search whose bounds, base point, side, step sizes and point count come from
    ''' FRM_ActiveSearchTest. The algorithm comes from the stage's PassiveCFS. Unlike the other
    ''' handlers, the log is started before the calculated check.
    ''' </summary>
    Private Sub BTN_PassiveSearch2_Click(sender As Object, e As EventArgs) Handles BTN_PassiveSearch2.Click
        Dim MySW As New ScratchWriter
        MySW.StartFile(nDesignSection)
        Try
            Dim MyMsg, MyMsgt As String
            MyMsg = ""
            MyMsgt = ""
            If Not (Project3D.DesignSections(nDesignSection).IsCalculated) Or Not (Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated) Then
                MyMsg = lstr(5241)
                MyMsgt = lstr(5245)

            Else

                Dim ASForm As New FRM_ActiveSearchTest(True, True)
                ' When GetVals returns False, no search runs and no message box or result
                ' toggle follows.
                If ASForm.GetVals Then

                    Dim MyTestSlopeSur As New SlidingSurface
                    If MySW IsNot Nothing Then
                        MySW.WriteMSG(lstr(5246) & nDesignSection)
                    End If


                    Dim pax As New CriticalFailureSearch
                    pax.XlimitMIN = ASForm.XlimitMIN
                    pax.XlimitMAX = ASForm.XlimitMAX
                    pax.PTbase.X = ASForm.PTbaseX
                    pax.PTbase.Y = ASForm.PTbaseY
                    ' DR_Side is kept opposite to the side taken from the dialog, so a side of 1
                    ' gives DR_Side -1.
                    pax.MyRS_Side = ASForm.MySide
                    pax.DR_Side = -pax.MyRS_Side

                    ' The tolerance, the starting step and the point count are passed through from
                    ' the dialog unchanged.
                    pax.MyDXtol = ASForm.DXtol
                    pax.MyDXstart = ASForm.DXi
                    pax.nPoints = ASForm.Np
                    Dim MyStage, MyBoring As Integer

                    MyStage = Project3D.DesignSections(nDesignSection).StageCur
                    MyBoring = Project3D.DesignSections(nDesignSection).BoringIndex

                    Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeSur = New SlidingSurface
                    Try
                        DrawOnlySelectedViewDuringSearch()
                    Catch ex As Exception

                    End Try
                    ' The algorithm choice is read from the stage's PassiveCFS, not from the
                    ' dialog.
                    pax.SearchAlgorithm = Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).PassiveCFS.SearchAlgorithm
                    ' MySW is not passed to this search, so the log receives only the start
                    ' message written above.
                    pax.AnalyzePassiveSurfaceAutoIterationWithAlgorithmSelection(MyStage, Project3D.DesignSections(nDesignSection), Project3D.Borings(MyBoring), Project3D.Soils, Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeSur, TXT_Anal_PRG, tabFormHash(TabControlDesignSection.SelectedTab), False, True, pax.MyRS_Side, Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).EQ_Use, False, Nothing, False, Project3D, 0)

                    ' No slice copy follows, so the stage keeps the SlidingSurface object that was
                    ' handed to the search, in whatever state the search left it.
                    MyMsg = "FXpassive= " & CStr(Math.Round(pax.FX, 3)) & Project3D.GeneralInfo.UnitF
                    MyMsgt = lstr(5247)

                    Project3D.DesignSections(nDesignSection).Staging(0).S(MyStage).SlopeStabIsCalculated = True

                End If
            End If

            ' The not-calculated branch also sets MyMsg, so that case still shows its message and
            ' switches on the results display.
            If MyMsg <> "" Then
                MsgBox(MyMsg, , MyMsgt)

                RBTN_Results_Global.Pressed = True
                DrawMyResults(18) = True
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        ' The log is closed after the Try, whether the dialog was confirmed, cancelled or the
        ' search threw.
        MySW.CloseFile()

        Try
            tabFormHash(TabControlDesignSection.SelectedTab).DrawDuringAutoSearch = False
            For Each frm In tabFormHash.Values
                frm.DrawDuringAutoSearch = False
            Next
        Catch mye As Exception

        End Try

        ' The views are refreshed even when the dialog was cancelled and nothing was computed.
        refreshViews()
    End Sub

End Class

End Namespace
