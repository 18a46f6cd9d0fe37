' Estimates a factor of safety for a sliding wedge that passes under the wall bottom. The method
' finds the excavation-surface segment near the wall bottom on the chosen side, moves a trial toe
' point along it in equal steps, and runs a tip-wedge analysis from the wall bottom to each trial
' point. The lowest rotational FS is kept, the winning position is analysed once more, and its
' sliding surface is copied onto the stage. It returns -1 when the geometry is unsuitable or no
' trial produces an FS. Draw shows the stored two-point line only after FS has been given a value
' other than -1, which ToeBaseWedgeFS does not do itself.
Imports System.Drawing

Namespace DEEPEX2014
Public Module MOD_ToeBaseWedge
    Public Class ToeBaseStabilityCalc
        ''' <summary>
        ''' -1 means no result, and Draw checks for it before drawing.
        ''' </summary>
        Public FS As Double = -1
        Public SUR As ModBorings.SurfaceLine = New ModBorings.SurfaceLine
        Public SLDcrit As MOD_SlopeStabl.SlidingSurface = New MOD_SlopeStabl.SlidingSurface

        Sub New()
            Me.FS = -1
            Me.SUR.PT = Nothing
        End Sub
        Function ToeBaseWedgeFS(ByRef MyN As Integer,
                                ByRef MyW As MOD_WallResults.WallResults,
                                ByRef ST As MOD_StageClass.Stage,
                                ByRef DS As MOD_DesignSectionClass.DesignSection,
                                ByRef R_Side As Integer,
                                ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                ByRef MySoils As List(Of MODsoils.Soil),
                                ByRef MyB As MOD_BoringClass.Boring,
                                ByRef Windex As Integer,
                                ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            ' ELgrd is never changed, so it serves as the -1 "no result" return value.
            Dim ELgrd As Double = -1
            Dim ELbot As Double = ST.WallBottomActive
            Me.SLDcrit.Slices = Nothing

            Dim GSR() As Double
            Dim GSL() As Double
            Dim Xtoe As Double = MyW.RES.x
            ' For R_Side -1 the wall end of the wedge line moves to the first point of the right
            ' surface instead of the wall-results x.
            If R_Side = -1 Then 'on left side from cantilever cases
                Xtoe = ST.SurfaceR(0).X
            End If


            Dim PTfaceEXT As Dpoint
            Dim iPTtoe As Integer
            Dim PTfaceAT As Dpoint
            Dim NSEG As Integer
            ' The lookup, taken 0.05 below the wall bottom, supplies the outer surface point and
            ' its index; if nothing is found, -1 is returned.
            If ST.PointClosestToELFound(Xtoe, ELbot - 0.05, R_Side, PTfaceEXT, iPTtoe) = False Then Return ELgrd
            PTfaceAT = Me.GetStagePoint(ST, R_Side, iPTtoe)
            ' The search only runs when the stage point at that index lies lower than the found
            ' point, which gives a downward-going segment to step along.
            If PTfaceAT.Y >= PTfaceEXT.Y Then Return ELgrd

            Dim tempPFAI As MOD_SlopeActivePassive.CriticalFailureSearch = New MOD_SlopeActivePassive.CriticalFailureSearch

            Call MOD_SlopeStabl.SlidingSurface.SetGroundSurfaceArray(MyN, DS, GSR, GSL, True)
            Dim XL As Double = GSR(0) 'face buttress
            Dim XR As Double = GSR(GSR.GetUpperBound(0)) 'end of naturals

            Dim TPCEL_SEGINC As Double = 0.25
            If DS.ProjectInfo.UnitSystem > 1 Then TPCEL_SEGINC = 0.1

            Dim DISTbaseground As Double = System.Math.Sqrt((PTfaceEXT.X - PTfaceAT.X) ^ 2 + (PTfaceEXT.Y - PTfaceAT.Y) ^ 2)
            ' With a segment length of 2.0 and the 0.25 step, NSEG is 8, which gives 9 trial
            ' positions; the floor of 1 keeps i3/NSEG from dividing by zero on a very short
            ' segment.
            NSEG = CInt(DISTbaseground / TPCEL_SEGINC)
            NSEG = Math.Max(NSEG, 1)

            Dim SURbaseground As ModBorings.SurfaceLine = New ModBorings.SurfaceLine

            Dim SLS1 As SlopeSearch
            ' The design section's first search settings are copied, then forced to type 3 with
            ' the user surface on, no tension crack, vertical effects included, and nail
            ' corrections on.
            Call CopySlopeSearch(DS.SlopeSR(0), SLS1, True)
            SLS1.Type = 3
            Dim ZCbase As Boolean = False
            If DS.SlopeSR(0).UseCustomSoilCode = True Then
                ZCbase = True
            End If
            SLS1.UseUserSurface = True
            SLS1.UseTensionCrack = False
            SLS1.VER_Type = 0 'search for vertical effects and include.
            SLS1.UseAvailableNailShearMethod = True
            SLS1.MP_ApplyForceCorrectionsForNails = True


            ' The wedge line has two points; the wall-bottom point stays fixed at (Xtoe, ELbot),
            ' and iPTtoe is reused from here on as the index of the moving point.
            ReDim SURbaseground.PT(1)
            Dim i2wall As Integer = -1
            If R_Side = 1 Then
                SURbaseground.PT(0).X = Xtoe
                SURbaseground.PT(0).Y = ELbot
                iPTtoe = 1
            Else
                SURbaseground.PT(1).X = Xtoe
                SURbaseground.PT(1).Y = ELbot
                iPTtoe = 0
                i2wall = 1
            End If

            Dim SLbasewedge As MOD_SlopeStabl.SlidingSurface = New MOD_SlopeStabl.SlidingSurface
            Dim FSbasewedge As Double = 10.0
            Call SLbasewedge.SetOutOfPlane3Dlimits(MyN, DS.Staging(Windex).MyWall, DS, SLS1, P3)
            Dim YlimIN As Double = SLbasewedge.YlimMIN
            Dim YlimOUT As Double = SLbasewedge.YlimMax
            Dim i3DCalcType As Integer = 0
            ' 1000 is a sentinel, and the return at the end tests for it to tell whether any trial
            ' produced an FS.
            Dim FSbaseCHK As Double = 1000.0

            Dim SlopePT As MOD_SlopeStabl.SlopePoint
            Dim bsINT As Dpoint
            Dim bsEXT As Dpoint
            Dim DISTin As Double
            Dim DISTout As Double
            Dim YCyes As Boolean
            Dim DPTwedge As Dpoint
            Dim DPTwedgeSkin As Dpoint

            Dim XCstrictWedge = 0.5 * (ST.SurfaceR(0).X + ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X)

            Dim PH_atWallBottom As Double
            Dim ik As Integer = MOD_Walls.Find_iAtEL(MyW, ELbot)
            ' Uses the wall result P at the row nearest ELbot for stage MyN, divided by MyW.S.
            PH_atWallBottom = MyW.RES.P(ik, MyN) / MyW.S
            Dim iFOUND As Integer = -1

            Call MOD_SoilReinforcement.SoilReinf_SetUltSkin(DS, MyN, tempUserCode, MySoils, MyB, DS.UseCustomLineMode, False, P3)
            ' The nail result arrays are sized to the nail count, and NailTC gets five rows per
            ' nail.
            If DS.SoilNails.Count > 0 Then
                Dim i As Integer = DS.SoilNails.Count - 1
                Call MOD_SlopeStabl.SoilNails_SetUltSkin(DS, MyN, tempUserCode, MySoils, MyB, DS.UseCustomLineMode, False, P3)
                ReDim SLbasewedge.NailForces(i)
                ReDim SLbasewedge.NailForcesMOB(i)
                ReDim SLbasewedge.NailT(i)
                ReDim SLbasewedge.NailTC(4, i)
                ReDim SLbasewedge.NailXint(i)
                ReDim SLbasewedge.NailZint(i)
                ReDim SLbasewedge.NailIint(i)
            End If


            ' i3 = NSEG places the toe at PTfaceAT and i3 = 0 at PTfaceEXT; with NSEG 4, i3 = 3
            ' lies three quarters of the way along the segment.
            For i3 = NSEG To 0 Step -1

                Dim DPTtoe As Dpoint
                DPTtoe.X = PTfaceEXT.X + (i3 / NSEG) * (PTfaceAT.X - PTfaceEXT.X)
                DPTtoe.y = PTfaceEXT.y + (i3 / NSEG) * (PTfaceAT.y - PTfaceEXT.y)
                SURbaseground.PT(iPTtoe) = DPTtoe

                'Note that first search if for the critical failure surface location y
                'xleft triangle width > 0 allows horiz inter-slice forces. xrighttriangle is NOT zero since earthpresTiltsRpoint is toe, 
                'the toe i s at WallBottomActive. use as a cantilever.
                'horizontal buttress action as a beam over the toe supports vertically.
                SLbasewedge.AnalyzeSlopeStabilityCaseTipWedge(MyN,
                                                        DS, tempUserCode, i2wall, MyB, MySoils,
                                                        SLS1, SlopePT, FSbasewedge, Windex,
                                                        i3DCalcType, GSR, GSL, DS.UseCustomLineMode,
                                                        bsINT, bsEXT, DISTin, DISTout,
                                                        SURbaseground, ZCbase,
                                                        YlimIN, YlimOUT, 1.0, YCyes, DPTwedge, False,
                                                        False,
                                                        PH_atWallBottom, XCstrictWedge, ELbot, P3)
                If SLbasewedge.FSrotExists Then
                    ' Because of "<=", ties go to the later trial, which means the smaller i3,
                    ' closer to PTfaceEXT.
                    If SLbasewedge.FSrot <= FSbaseCHK Then
                        FSbaseCHK = SLbasewedge.FSrot
                        DPTwedgeSkin.X = DPTtoe.X
                        DPTwedgeSkin.Y = DPTtoe.Y
                        iFOUND = i3
                    End If
                End If
            Next 'I3
            ' The analysis is repeated because SLbasewedge still holds the last trial (i3 = 0),
            ' not the critical one.
            If iFOUND >= 0 Then
                'recalc once more using critical position
                Dim i3 As Integer = iFOUND
                Dim DPTtoe As Dpoint
                DPTtoe.X = PTfaceEXT.X + (i3 / NSEG) * (PTfaceAT.X - PTfaceEXT.X)
                DPTtoe.y = PTfaceEXT.y + (i3 / NSEG) * (PTfaceAT.y - PTfaceEXT.y)
                SURbaseground.PT(iPTtoe) = DPTtoe

                SLbasewedge.AnalyzeSlopeStabilityCaseTipWedge(MyN,
                                                        DS, tempUserCode, i2wall, MyB, MySoils,
                                                        SLS1, SlopePT, FSbasewedge, Windex,
                                                        i3DCalcType, GSR, GSL, DS.UseCustomLineMode,
                                                        bsINT, bsEXT, DISTin, DISTout,
                                                        SURbaseground, ZCbase,
                                                        YlimIN, YlimOUT, 1.0, YCyes, DPTwedge, False,
                                                        False,
                                                        PH_atWallBottom, XCstrictWedge, ELbot, P3)

                ' SUR keeps only the critical wedge line, which is what Draw uses.
                Me.SUR.PT = New ModMain.Dpoint(1) {}
                Me.SUR.PT(0) = SURbaseground.PT(0) 'base wedge line
                Me.SUR.PT(1) = SURbaseground.PT(1)
                ' The critical surface is stored on stage MyN of staging entry Windex, not in
                ' Me.SLDcrit.
                SLbasewedge.Copy(SLbasewedge, DS.Staging(Windex).S(MyN).TipWedgeFS.SLDcrit)
                SLbasewedge.CopySlices(SLbasewedge, DS.Staging(Windex).S(MyN).TipWedgeFS.SLDcrit)

            End If
            ' Returns the lowest FS found, or -1 if no trial produced one.
            If FSbaseCHK <> 1000.0 Then Return FSbaseCHK
            Return ELgrd

        End Function

        Private Function GetStagePoint(ByRef ST As MOD_StageClass.Stage, ByRef MySide As Integer, ByRef iPT As Integer) As Dpoint
            ' -1 selects the left surface, and any other side value selects the right.
            If MySide = -1 Then
                GetStagePoint.X = ST.SurfaceL(iPT).X
                GetStagePoint.Y = ST.SurfaceL(iPT).Y
            Else
                GetStagePoint.X = ST.SurfaceR(iPT).X
                GetStagePoint.Y = ST.SurfaceR(iPT).Y
            End If


        End Function

        Sub Draw(ByRef g As System.Drawing.Graphics,
                 ByRef MyG As GraphSetting,
                 ByRef Xo As Integer,
                 ByRef Yo As Integer)
            ' Nothing is drawn without a stored line or while FS is still -1.
            If Me.SUR.PT Is Nothing Then Exit Sub
            If Me.FS = -1 Then Exit Sub
            Dim myPEN As Pen = New Pen(Drawing.Brushes.Red, 1.0)
            myPEN.DashStyle = Drawing2D.DashStyle.Dash
            Me.SUR.Draw(g, Xo, Yo, MyG, myPEN)
            myPEN.Dispose()
        End Sub

    End Class

End Module
End Namespace
