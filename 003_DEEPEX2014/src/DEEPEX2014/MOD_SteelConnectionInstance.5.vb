' Sizes the stiffener plates and welds where a strut meets a waler, working in plan along the
' waler's start-to-end line. Both stiffener routines find how far along the waler the strut lands
' and how far it is skewed from square. They turn the strut's section into one or more stiffener
' positions, trim surplus stiffener pairs, then move the existing top/bottom pairs or append new
' ones. SetFromWalerAndStrut also derives the plate thickness, drops or regenerates welds and lays
' out the weld drawing paths, calling AdjustWeldLength for each weld when welds are kept. The two
' AdjustWeldLength overloads set a weld's length from the strut or waler section, the skew and the
' connection depth limit.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Drawing.Text
Imports DEEPEX2014.MOD_GEO3D
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelConnectionData
Imports DEEPEX2014.MOD_SteelSci


Namespace DEEPEX2014
Partial Module MOD_SteelConnectionInstance

    Partial Public Class SteelConnectionGenerator

        ''' <summary>
        ''' SETS STIFFENERS AND WELDS FROM STRUT AND WALER WHEN CREATED BY RIGHT CLICKING ON AN INTERSECTION
        ''' </summary>
        Public Shared Sub SetFromWalerAndStrut(ByRef v As SteelConnectionInstance, ByRef W As WaleSegment, ByRef S3 As Strut3DD, ByRef WP As List(Of WallPerimeter), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef IsStart As Boolean, ByVal OptResetWelds As Boolean, ByRef WLS As List(Of WaleSegment), ByRef MyI As ProjectInformation, ByVal OptRegenWelds As Boolean, ByRef P3 As Project3D_Deep)


            Dim BETA As Double
            Dim thetaStr As Double
            Dim thetaW As Double
            Dim dANG As Double
            Dim W1 As MOD_SteelBeams.SteelBeam
            Dim hw As Double
            Dim T As Double
            Dim Hs As Double
            Dim tP As Double
            Dim lEdge As Double
            Dim Z As Double
            Dim ZWebSTIFF As Double
            Dim ZWebWELD As Double
            Dim ABH As Double
            Dim dX As Double
            Dim hStr As Double

            Dim bPULLED As Boolean

            Dim DLMTS As List(Of Double)
            Dim dLimit As Double

            Dim Iw, isx, isy, istf As Integer

            Dim dx1, dy1, dx2, dy2, dz As Double

            Dim pBEAM As SteelBeam

            ' NS holds the waler's start and end nodes; every position in DLMTS is a distance
            ' measured along this line from NS(0).
            Dim NS = W.GetStartEndNodes(NN, NV, WP, WLS, True)

            ' A default name is filled in only when none exists, so a name already set survives
            ' regeneration.
            If v.NAME = "" Then
                v.NAME = "WALE: " & W.Name & "-STRUT: " & S3.Name
            End If

            ' BETA is the distance along the waler to the strut's line; every stiffener position
            ' below is BETA plus or minus an offset.
            BETA = S3.DistanceFromStartWaleNode(W, IsStart, NN, NV, WP, WLS, True)


            Dim NSTR = S3.GetStartEndNodes(0, NN, Project3D.GeneralInfo, WLS, False, P3, False, False)

            ' For general type 3 the reference line comes from the strut found by
            ' StartConnectionItemTag instead of the waler; if no strut carries that tag, the waler
            ' nodes are kept.
            If S3.GENERALTYPE = 3 Then
                Dim pStr = Strut3DD.ReturnFromTag(P3.Struts3D, S3.StartConnectionItemTag)
                If pStr IsNot Nothing Then
                    NS = pStr.GetStartEndNodes(0, NN, MyI, WLS, False, P3, False, False)
                End If
            End If


            ' hw is the direction square to the waler, the direction a strut with no skew would
            ' run.
            thetaW = FindAnglefromX(NS(0), NS(1))
            hw = thetaW + PI / 2


            ' thetaStr is taken pointing toward the end of the strut that meets this waler, so the
            ' direction is reversed for a start connection.
            If IsStart = True Then
                thetaStr = FindAnglefromX(NSTR(1), NSTR(0))
            Else
                thetaStr = FindAnglefromX(NSTR(0), NSTR(1))
            End If

            ' dANG is the strut's skew from square. Example: thetaW = 0 gives hw = 90°, so a strut
            ' running at 120° gives dANG = -30°, and one at 90° gives 0.
            dANG = -(hw - thetaStr)
            v.AngHOR = dANG * 180 / PI
            ' Degrees are folded as coded: below -180 they gain 360, so -200 becomes 160, and
            ' above 180 they lose 180.
            If v.AngHOR < -180 Then
                v.AngHOR = 360 + v.AngHOR
            ElseIf v.AngHOR > 180 Then
                v.AngHOR = v.AngHOR - 180
            End If
            Hs = W.Return_MyPlanWidth(P3.WaleSections, P3.HydraulicWalers, W.WL_Index, P3, True)
            W1 = W.Return_SteelBeam(P3.WaleSections, P3.HydraulicWalers, W.WL_Index)
            Z = W.Z

            ' hStr is the clear web depth between the waler flanges and becomes each stiffener's
            ' width.
            hStr = W1.D - 2 * W1.tf

            ' dX is the flange outstand on one side of the web, for example (12 - 0.5) / 2 = 5.75.
            ' It is the stiffener height and lifts the top stiffener level above Z.
            dX = 0.5 * (W1.bf - W1.tw)
            ' T starts at the waler flange thickness and only grows through the Math.Max calls
            ' below.
            T = W1.tf
            ZWebSTIFF = Z + dX * MyI.ConvDX
            ZWebWELD = Z - W1.tw / 2 * MyI.ConvDX
            lEdge = v.StiffenerWeld

            DLMTS = New List(Of Double)

            ' dLimit is the strut's plan width in length units, the size a specified connector
            ' beam must exceed.
            dLimit = S3.PlanWidth(P3) * MyI.ConvLD


            Select Case S3.StrutSectionType

                Case SteelConnectionInstance.EnumStrutSectionType.Beam

                    ' Chooses the beam whose size sets the stiffener spacing. The flat variants
                    ' set IsFlat on ConnectorBeam itself, so the flag stays on the instance and
                    ' steers the branches below.
                    Select Case v.ConnectionBeamType
                        Case EnumConnectionBeamType.SAMEASSTRUT
                            pBEAM = P3.Struts(S3.SP_Index).BM
                        Case EnumConnectionBeamType.SPECIFIED
                            ' Example: with dLimit = 10 and ConnectorWeld = 0.25, any depth up to
                            ' 12.5 is raised to 12.5, rounded to one decimal fewer than RoundDX.
                            If v.ConnectorBeam.D <= dLimit + v.ConnectorWeld * 10 Then
                                v.ConnectorBeam.D = Math.Round(dLimit + v.ConnectorWeld * 10, MyI.RoundDX - 1)
                            End If
                            pBEAM = v.ConnectorBeam
                            pBEAM.IsFlat = True
                        Case EnumConnectionBeamType.SPECIFIEDISFLAT, EnumConnectionBeamType.SAMEASSTRUTBUTISFLAT
                            pBEAM = v.ConnectorBeam
                            pBEAM.IsFlat = True
                    End Select

                    ' Each branch places stiffeners at half the section's width across the waler
                    ' on each side of BETA. That half-width is divided by |cos dANG| because a
                    ' skewed strut covers a longer stretch of waler.
                    Select Case pBEAM.Type
                        Case 1
                            ' Example: D = 12 and dANG = 0 give 0.9 × 12 / 2 = 5.4, so stiffeners
                            ' sit at BETA ± 5.4 (times ConvDX). At 60° of skew the cosine is 0.5
                            ' and the offset doubles to 10.8.
                            Dim dINT = Math.Round(0.9 * pBEAM.D / 2 / Math.Abs(Math.Cos(dANG)), MyI.RoundDX) * MyI.ConvDX
                            DLMTS.Add(BETA - dINT)
                            DLMTS.Add(BETA + dINT)
                            T = Math.Max(T, pBEAM.tP)
                        Case 2
                            If pBEAM.IsFlat = False Then
                                Dim dINT = Math.Round((pBEAM.bf - pBEAM.tP) / 2 / Math.Abs(Math.Cos(dANG)), MyI.RoundDX) * MyI.ConvDX
                                DLMTS.Add(BETA - dINT)
                                DLMTS.Add(BETA + dINT)
                                T = Math.Max(T, pBEAM.tP)

                            Else
                                Dim dINT = Math.Round((pBEAM.D - pBEAM.tP) / 2 / Math.Abs(Math.Cos(dANG)), MyI.RoundDX) * MyI.ConvDX
                                DLMTS.Add(BETA - dINT)
                                DLMTS.Add(BETA + dINT)
                                T = Math.Max(T, pBEAM.tP)
                            End If
                        ' Any other beam type sets bPULLED, which later removes side-0 welds. A
                        ' flat one gets two stiffeners; otherwise a single stiffener sits at BETA
                        ' and T grows to the web thickness.
                        Case Else

                            bPULLED = True
                            If pBEAM.IsFlat = True Then
                                Dim dINT = Math.Round((pBEAM.D - pBEAM.tf) / 2 / Math.Abs(Math.Cos(dANG)), MyI.RoundDX) * MyI.ConvDX
                                DLMTS.Add(BETA - dINT)
                                DLMTS.Add(BETA + dINT)
                                T = Math.Max(T, pBEAM.tf)
                            Else
                                T = Math.Max(T, pBEAM.tw)
                                DLMTS.Add(BETA)
                            End If
                    End Select

                ' A pipe strut adds no positions, so DLMTS stays empty, the placement loop does
                ' not run and the trim below removes any existing stiffeners.
                Case SteelConnectionInstance.EnumStrutSectionType.Pipe

            End Select


            'END OF INDIVIDUAL STIFFS
            T = T * 0.75


            ' T, already cut to 75%, is rounded up to the next 1/8 step, or the next 1/400 ×
            ' ConvDX step in the other unit system. Example: 0.6 × 0.75 = 0.45 becomes 3 × 0.125 +
            ' 0.125 = 0.5; an exact multiple such as 0.375 still rises to 0.5.
            If MyI.UnitSystem = 1 Then
                T = Int(T / (1 / 8)) * (1 / 8) + (1 / 8)
            Else
                Dim VL = 1 / 400 * MyI.ConvDX
                T = Int(T / VL) * VL + VL
            End If


            ' Walks the list backwards so RemoveAt does not shift the entries still to be checked.
            If bPULLED = True Then

                If v.IncludesWeldOnSide(0) = True Then
                    Dim hi As Integer
                    For hi = v.StrutWelds.Count - 1 To 0 Step -1
                        If v.StrutWelds(hi).SideIndex = 0 Then
                            v.StrutWelds.RemoveAt(hi)
                        End If
                    Next
                End If

            End If

            ' Either replaces the welds with the recommended set for this skew, or keeps the
            ' user's welds and only recomputes their lengths.
            If OptRegenWelds = True Then
                SetRecommendedWelds(v, S3, dANG, P3)
            Else
                For Each rWELD In v.StrutWelds
                    AdjustWeldLength(S3, rWELD, dANG, v, P3)
                Next
            End If


            ' TempN keeps the strut end node before any shift. When a bearing plate is attached,
            ' the end node is moved square to the waler by the plate thickness t1 before the weld
            ' paths are drawn. A tag of two characters or fewer counts as no plate.
            Dim TempN As NODE
            If IsStart = True Then

                TempN = NSTR.Item(0).Clone(False)
                If S3.AttachedStartPlateTag.Length > 2 Then
                    Dim BP = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, S3.AttachedStartPlateTag)
                    If BP IsNot Nothing Then
                        Dim dOff As Double = BP.t1 * Project3D.GeneralInfo.ConvDX
                        NSTR.Item(0) = OffSetNodeObj(NSTR.Item(0), dOff, thetaW - PI / 2, 0.0#)
                    End If
                End If

                SetWeldDrawingPathsPlan(v, S3, dANG, IsStart, MyI, thetaW, NSTR.Item(0), W, TempN, P3)

            Else

                TempN = NSTR.Item(1).Clone(False)
                If S3.AttachedEndPlateTag.Length > 2 Then
                    Dim BP = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, S3.AttachedEndPlateTag)
                    If BP IsNot Nothing Then
                        Dim dOff As Double = BP.t1 * Project3D.GeneralInfo.ConvDX
                        NSTR.Item(1) = OffSetNodeObj(NSTR.Item(1), dOff, thetaW - PI / 2, 0.0#)
                    End If
                End If

                SetWeldDrawingPathsPlan(v, S3, dANG, IsStart, MyI, thetaW, NSTR.Item(1), W, TempN, P3)


            End If


            ' Stiffeners are stored in pairs (top, then bottom), so Count / 2 - 1 is the last pair
            ' index. Example: 6 stiffeners and 2 positions give isy = 2 > isx = 1, so
            ' RemoveRange(4, 2) drops the third pair.
            isy = v.Stiffeners.Count / 2 - 1
            isx = DLMTS.Count - 1
            Iw = DLMTS.Count * 2 - 1


            If isy > isx Then
                isy = v.Stiffeners.Count - 1
                v.Stiffeners.RemoveRange(Iw + 1, isy - Iw)
            End If

            isy = v.Stiffeners.Count - 1
            ' ABH and tP are reused as the offsets of each stiffener's two ends, the flange
            ' thickness and the depth less one flange, so every plate spans the clear web.
            hw = hw - PI / 2
            ABH = W1.tf * MyI.ConvDX
            tP = (W1.D - W1.tf) * MyI.ConvDX

            ' Plate sizes are reset before the stiffeners are placed.
            v.ResetPlateSizes(P3)

            For istf = 0 To isx


                ' Both ends of a stiffener come from the same distance along the waler line and
                ' differ only in the offset passed in.
                Dim P11 = ProjectionNode(NS(0), NS(1), DLMTS(istf), ABH)
                Dim P12 = ProjectionNode(NS(0), NS(1), DLMTS(istf), tP)

                ' The top plate sits at ZWebSTIFF; the bottom plate uses ZWebWELD, half a web
                ' thickness below Z.
                P11.Z = ZWebSTIFF
                P12.Z = ZWebSTIFF

                Dim pP11 = P11.Clone(False)
                Dim pP12 = P12.Clone(False)

                pP11.Z = ZWebWELD
                pP12.Z = ZWebWELD

                ' Appends a new pair when none exists at this index, otherwise reuses one.
                ' Example: with 2 stored stiffeners isy = 1, so istf = 0 reuses indexes 0 and 1
                ' while istf = 1 (2 > 1) appends PL2_T and PL2_B.
                If istf * 2 > isy Then

                    ' New plates take the thickness T rounded above, the edge weld from
                    ' StiffenerWeld, hStr as width and dX as height.
                    Dim S1 As New SteelStiffener With {.T = T, .Weld = lEdge, .Width = hStr, .Height = dX}
                    S1.Name = "PL" & istf + 1 & "_T"
                    S1.N1.X = P11.X
                    S1.N1.Y = P11.Y
                    S1.N1.Z = P11.Z
                    S1.N2.X = P12.X
                    S1.N2.Y = P12.Y
                    S1.N2.Z = P12.Z


                    Dim S2 As New SteelStiffener With {.T = T, .Weld = lEdge, .Width = hStr, .Height = dX}
                    S2.Name = "PL" & istf + 1 & "_B"
                    S2.N1.X = P11.X
                    S2.N1.Y = P11.Y
                    S2.N1.Z = ZWebWELD
                    S2.N2.X = P12.X
                    S2.N2.Y = P12.Y
                    S2.N2.Z = ZWebWELD
                    S2.LocationType = SteelStiffener.EnumStiffenerLocationType.OnWelds

                    S1.SetPath(MyI)
                    S2.SetPath(MyI)

                    v.Stiffeners.Add(S1)
                    v.Stiffeners.Add(S2)
                Else

                    'STIFFENERS

                    Dim S1 As SteelStiffener = v.Stiffeners(istf * 2)
                    ' A reused pair only has its nodes and location type updated; its thickness,
                    ' weld and sizes are left as stored.
                    S1.N1.X = P11.X
                    S1.N1.Y = P11.Y
                    S1.N1.Z = P11.Z
                    S1.N2.X = P12.X
                    S1.N2.Y = P12.Y
                    S1.N2.Z = P12.Z

                    Dim S2 As SteelStiffener = v.Stiffeners(istf * 2 + 1)
                    S2.LocationType = SteelStiffener.EnumStiffenerLocationType.OnWelds
                    S2.N1.X = P11.X
                    S2.N1.Y = P11.Y
                    S2.N1.Z = ZWebWELD
                    S2.N2.X = P12.X
                    S2.N2.Y = P12.Y
                    S2.N2.Z = ZWebWELD


                    ' SetPath runs after the nodes change so each plate's path follows the new
                    ' corners.
                    S1.SetPath(MyI)
                    S2.SetPath(MyI)

                End If

            Next

        End Sub

        ''' <summary>
        ''' SET STIFFENERS USED WHEN IN a grid of walls and strut generator
        ''' </summary>
        Public Shared Sub SetStiffeners(ByRef v As SteelConnectionInstance, ByRef W As WaleSegment, ByRef S3 As Strut3DD, ByRef WP As List(Of WallPerimeter), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef IsStart As Boolean, ByRef WLS As List(Of WaleSegment), ByRef MyI As ProjectInformation, ByRef tStiff As Double, ByRef tWeld As Double, ByRef Hstiff As Double, ByRef P3 As Project3D_Deep)


            Dim BETA As Double
            Dim thetaStr As Double
            Dim thetaW As Double
            Dim dANG As Double
            Dim W1 As MOD_SteelBeams.SteelBeam
            Dim hw As Double
            Dim Hs As Double

            Dim lEdge As Double
            Dim Z As Double
            Dim ZWebSTIFF As Double
            Dim ZWebWELD As Double
            Dim ABH As Double
            Dim dX As Double
            Dim hStr As Double


            Dim DLMTS As List(Of Double)


            Dim Iw, isx, isy, istf As Integer

            Dim dx1, dy1, dx2, dy2, dz As Double

            Dim NS = W.GetStartEndNodes(NN, NV, WP, WLS, True)

            DLMTS = New List(Of Double)
            ' The skew comes from the stored AngHOR in degrees rather than being recomputed from
            ' node directions.
            Dim dANG_ = RAD(v.AngHOR)

            If v.NAME = "" Then
                v.NAME = "WALE: " & W.Name & "-STRUT: " & S3.Name
            End If

            ' BETA is found the same way as in SetFromWalerAndStrut and is the centre of all
            ' stiffener offsets.
            BETA = S3.DistanceFromStartWaleNode(W, IsStart, NN, NV, WP, WLS, True)

            W1 = W.Return_SteelBeam(P3.WaleSections, P3.HydraulicWalers, W.WL_Index)

            Dim NSTR = S3.GetStartEndNodes(0, NN, Project3D.GeneralInfo, WLS, False, P3, False, False)
            thetaW = FindAnglefromX(NS(0), NS(1))
            hw = thetaW + PI / 2

            hStr = W1.D - 2 * W1.tf

            If IsStart = True Then
                thetaStr = FindAnglefromX(NSTR(1), NSTR(0))
            Else
                thetaStr = FindAnglefromX(NSTR(0), NSTR(1))
            End If


            Z = W.Z
            ' The top plate is lifted by the caller's Hstiff instead of the flange outstand.
            ZWebSTIFF = Z + Hstiff * MyI.ConvDX
            ZWebWELD = Z - W1.tw / 2 * MyI.ConvDX

            Select Case S3.StrutSectionType

                Case SteelConnectionInstance.EnumStrutSectionType.Beam
                    Dim pBM As SteelBeam
                    ' Any connection beam type other than SAMEASSTRUT uses ConnectorBeam and marks
                    ' it flat, which persists on the instance.
                    If v.ConnectionBeamType = EnumConnectionBeamType.SAMEASSTRUT Then
                        pBM = P3.Struts(S3.SP_Index).BM
                    Else
                        pBM = v.ConnectorBeam
                        pBM.IsFlat = True
                    End If

                    ' Positions follow the same rules as SetFromWalerAndStrut. tStiff, passed
                    ' ByRef, is raised only for a non-flat type 2 beam and a non-flat other type,
                    ' so the caller sees the larger thickness, with no 75% cut or rounding.
                    Select Case pBM.Type
                        Case 1
                            Dim dINT = Math.Round(0.9 * pBM.D / 2 / Math.Abs(Math.Cos(dANG_)), MyI.RoundDX) * MyI.ConvDX
                            DLMTS.Add(BETA - dINT)
                            DLMTS.Add(BETA + dINT)
                        Case 2
                            If pBM.IsFlat = False Then
                                Dim dINT = Math.Round((pBM.bf - pBM.tP) / 2 / Math.Abs(Math.Cos(dANG_)), MyI.RoundDX) * MyI.ConvDX
                                DLMTS.Add(BETA - dINT)
                                DLMTS.Add(BETA + dINT)
                                tStiff = Math.Max(tStiff, pBM.tP)
                            Else
                                Dim dINT = Math.Round((pBM.D - pBM.tP) / 2 / Math.Abs(Math.Cos(dANG_)), MyI.RoundDX) * MyI.ConvDX
                                DLMTS.Add(BETA - dINT)
                                DLMTS.Add(BETA + dINT)
                            End If
                        Case Else
                            If pBM.IsFlat = True Then
                                Dim dINT = Math.Round((pBM.D - pBM.tf) / 2 / Math.Abs(Math.Cos(dANG_)), MyI.RoundDX) * MyI.ConvDX
                                DLMTS.Add(BETA - dINT)
                                DLMTS.Add(BETA + dINT)
                            Else
                                tStiff = Math.Max(tStiff, pBM.tw)
                                DLMTS.Add(BETA)
                            End If
                    End Select

                Case SteelConnectionInstance.EnumStrutSectionType.Pipe

            End Select

            ' The same pair trimming as in SetFromWalerAndStrut: pairs beyond twice the number of
            ' positions are removed.
            isy = v.Stiffeners.Count / 2 - 1
            isx = DLMTS.Count - 1
            Iw = DLMTS.Count * 2 - 1


            If isy > isx Then
                isy = v.Stiffeners.Count - 1

                v.Stiffeners.RemoveRange(Iw + 1, isy - Iw)

            End If

            isy = v.Stiffeners.Count - 1
            hw = hw - PI / 2
            ABH = W1.tf * MyI.ConvDX
            ' Hs is reused as the far-end offset, the depth less one flange, so each plate spans
            ' from the inner face of one flange to the other.
            Hs = (W1.D - W1.tf) * MyI.ConvDX

            For istf = 0 To isx


                Dim P11 = ProjectionNode(NS(0), NS(1), DLMTS(istf), ABH)
                Dim P12 = ProjectionNode(NS(0), NS(1), DLMTS(istf), Hs)

                P11.Z = ZWebSTIFF
                P12.Z = ZWebSTIFF

                Dim pP11 = P11.Clone(False)
                Dim pP12 = P12.Clone(False)

                pP11.Z = ZWebWELD
                pP12.Z = ZWebWELD

                ' Appends a new pair when none exists at this index, otherwise overwrites the pair
                ' already stored there.
                If istf * 2 > isy Then

                    Dim S1 As New SteelStiffener With {.T = tStiff, .Weld = tWeld, .Width = hStr, .Height = Hstiff}
                    S1.Name = "PL" & istf + 1 & "_T"
                    S1.N1.X = P11.X
                    S1.N1.Y = P11.Y
                    S1.N1.Z = P11.Z
                    S1.N2.X = P12.X
                    S1.N2.Y = P12.Y
                    S1.N2.Z = P12.Z


                    Dim S2 As New SteelStiffener With {.T = tStiff, .Weld = tWeld, .Width = hStr, .Height = Hstiff}
                    S2.Name = "PL" & istf + 1 & "_B"
                    S2.N1.X = P11.X
                    S2.N1.Y = P11.Y
                    S2.N1.Z = ZWebWELD
                    S2.N2.X = P12.X
                    S2.N2.Y = P12.Y
                    S2.N2.Z = ZWebWELD
                    S2.LocationType = SteelStiffener.EnumStiffenerLocationType.OnWelds

                    S1.SetPath(MyI)
                    S2.SetPath(MyI)

                    v.Stiffeners.Add(S1)
                    v.Stiffeners.Add(S2)
                Else

                    'STIFFENERS

                    Dim Si As Integer = istf * 2

                    Dim S1 As SteelStiffener = v.Stiffeners(Si)
                    ' Unlike SetFromWalerAndStrut, reused plates here get thickness, weld, height
                    ' and width overwritten as well as their nodes.
                    S1.T = tStiff
                    S1.Weld = tWeld
                    S1.Height = Hstiff
                    S1.Width = hStr
                    S1.N1.X = P11.X
                    S1.N1.Y = P11.Y
                    S1.N1.Z = P11.Z
                    S1.N2.X = P12.X
                    S1.N2.Y = P12.Y
                    S1.N2.Z = P12.Z

                    Dim S2 As SteelStiffener = v.Stiffeners(Si + 1)
                    S2.LocationType = SteelStiffener.EnumStiffenerLocationType.OnWelds
                    S2.T = tStiff
                    S2.Weld = tWeld
                    S2.Height = Hstiff
                    S2.Width = hStr
                    S2.N1.X = P11.X
                    S2.N1.Y = P11.Y
                    S2.N1.Z = ZWebWELD
                    S2.N2.X = P12.X
                    S2.N2.Y = P12.Y
                    S2.N2.Z = ZWebWELD

                    S1.SetPath(MyI)
                    S2.SetPath(MyI)

                End If

            Next

        End Sub

        ''' <summary>
        ''' adjust the weld length 
        ''' </summary>
        Public Shared Sub AdjustWeldLength(ByRef S3 As Strut3DD, ByRef v As Weld, ByRef angDIF As Double, ByRef CI As SteelConnectionInstance, ByRef P3 As Project3D_Deep)

            'CALCULATE THE THEORITICAL WELD LENGTH TO MINIMUM THE WIDTH WHERE THE WELD IS PERPENDICULAR TO THE BEAM

            'MAXIMUM WELD LENGTH WILL BE CONNECTION DEPTH

            Dim LMT As Double
            ' dLMTONeither is the connection depth limit that caps the skewed lengths of the side
            ' 1 and side 7 welds.
            Dim dLMTONeither As Double = CI.ConnectionDepthLimit(P3.WaleSegments, P3.WaleSections, P3)
            Dim pBM As MOD_SteelBeams.SteelBeam

            Select Case S3.StrutSectionType

                Case SteelConnectionInstance.EnumStrutSectionType.Beam

                    Select Case CI.ConnectionBeamType
                        Case EnumConnectionBeamType.SAMEASSTRUT
                            pBM = P3.Struts(S3.SP_Index).BM

                            Select Case pBM.Type
                                Case 1
                                    ' For type 1 the side-0 weld runs the perimeter π × D,
                                    ' lengthened by skew. Example: D = 12 gives 37.7 square-on and
                                    ' 75.4 at 60°.
                                    LMT = Math.PI * pBM.D / Math.Abs(Math.Cos(angDIF))
                                    If v.SideIndex = 0 Then
                                        v.L = LMT
                                    End If


                                    ' The plate is looked up on whichever strut end this
                                    ' connection sits at; when a plate is found the length above
                                    ' stands.
                                    Dim BP As BearingPlate
                                    If CI.IsAtStartOfStrut(S3, P3.WaleSegments) Then
                                        BP = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, S3.AttachedStartPlateTag)
                                    Else
                                        BP = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, S3.AttachedEndPlateTag)
                                    End If

                                    If BP Is Nothing Then


                                        ' With no plate, the waler is found by WALER_TAG; if none
                                        ' matches, the routine ends with the length set above.
                                        Dim ftW = WaleSegment.ReturnFromTag(P3.WaleSegments, CI.WALER_TAG)

                                        If ftW Is Nothing Then 'if it is a wale beam, dont worry about measuring to the wall
                                            Exit Sub
                                        End If
                                        Dim ws As WaleSection = P3.WaleSections.Item(ftW.WL_Index)


                                        ' fWD is the waler's width in plan; for multiple beams it
                                        ' is nBeams × bf plus the clear gaps, for example 2 × 12 +
                                        ' 2 = 26.
                                        Dim fWD As Double = ws.BM.bf
                                        If ws.UseMultipleBeams = True Then
                                            fWD = ws.BM.bf * ws.nBeams + ws.Cclear * (ws.nBeams - 1)
                                        End If


                                        ' When the waler is narrower than D, the weld length on
                                        ' any side becomes the arc of angle 4 × atan(fWD / D) on
                                        ' radius D / 2. Example: D = 24 and fWD = 12 give 0.4636 ×
                                        ' 4 × 12 = 22.25 with no skew.
                                        If fWD < pBM.D Then
                                            Dim dX As Double = Math.Abs(Math.Atan(fWD / pBM.D))
                                            Dim WC2 As Double
                                            WC2 = dX * 4 * pBM.D / 2 / Math.Abs(Math.Cos(angDIF))
                                            v.L = WC2
                                        End If

                                    End If


                                Case 2
                                    ' Sides 7 and 1 use bf less six plate thicknesses, stretched
                                    ' by skew and capped; sides 4 and 10 use D less six
                                    ' thicknesses with no skew. Example: bf = 10 and tP = 0.5 give
                                    ' 7, or 14 at 60° before the cap. Any other side gets length
                                    ' 0.
                                    Select Case v.SideIndex
                                        Case 7
                                            LMT = (pBM.bf - 6 * pBM.tP) / Math.Abs(Math.Cos(angDIF))
                                            LMT = Math.Min(LMT, dLMTONeither)
                                        Case 1 'BOTTOM WELD
                                            LMT = (pBM.bf - 6 * pBM.tP) / Math.Abs(Math.Cos(angDIF))
                                            LMT = Math.Min(LMT, dLMTONeither)
                                        Case 4 'BOTTOM WELD
                                            LMT = pBM.D - 6 * pBM.tP
                                        Case 10 'TOP WELD
                                            LMT = pBM.D - 6 * pBM.tP
                                    End Select
                                    v.L = LMT
                                Case Else
                                    ' Other strut beam types take their length from
                                    ' GetWeldLengthHbeam with the same skew and cap.
                                    v.L = GetWeldLengthHbeam(pBM, v.SideIndex, angDIF, dLMTONeither)
                            End Select

                        Case EnumConnectionBeamType.SPECIFIED

                            Dim pBeam = CI.ConnectorBeam

                            ' For a specified connector only sides 4 and 10 get a length, D / |cos
                            ' dANG|; any other side is set to 0.
                            Select Case v.SideIndex
                                Case 4 'BOTTOM WELD
                                    LMT = pBeam.D / Math.Abs(Math.Cos(angDIF))
                                Case 10 'TOP WELD
                                    LMT = pBeam.D / Math.Abs(Math.Cos(angDIF))
                            End Select

                            v.L = LMT
                        Case EnumConnectionBeamType.SPECIFIEDISFLAT, EnumConnectionBeamType.SAMEASSTRUTBUTISFLAT
                            Dim pBeam = CI.ConnectorBeam
                            ' The connector beam is marked flat before its length is computed, and
                            ' the flag stays on the connection's beam.
                            pBeam.IsFlat = True
                            v.L = GetWeldLengthHbeam(pBeam, v.SideIndex, angDIF, dLMTONeither)
                    End Select
                ' Pipe struts leave the weld length unchanged.
                Case SteelConnectionInstance.EnumStrutSectionType.Pipe
            End Select

        End Sub

        ''' <summary>
        ''' adjust the weld length 
        ''' </summary>
        Public Shared Sub AdjustWeldLength(ByRef S3 As WaleSegment, ByRef v As Weld, ByRef angDIF As Double, ByRef CI As SteelConnectionInstance, ByRef P3 As Project3D_Deep)

            'CALCULATE THE THEORITICAL WELD LENGTH TO MINIMUM THE WIDTH WHERE THE WELD IS PERPENDICULAR TO THE BEAM

            'MAXIMUM WELD LENGTH WILL BE CONNECTION DEPTH

            Dim LMT As Double
            Dim dLMTONeither As Double = CI.ConnectionDepthLimit(P3.WaleSegments, P3.WaleSections, P3)
            Dim pBM As MOD_SteelBeams.SteelBeam

            ' The same length rules are applied to a weld on the waler's own beam section.
            Select Case S3.WalerSectionType

                Case WaleSegment.EnumWalerSectionType.Beam
                    pBM = P3.WaleSections(S3.WL_Index).BM

                    Select Case pBM.Type
                        ' Type 1 waler beams leave the weld length unchanged.
                        Case 1
                        Case 2
                            ' Sides 7 and 1 are stretched by skew and capped by the depth limit;
                            ' sides 4 and 10 are not, and any other side gets 0.
                            Select Case v.SideIndex
                                Case 7
                                    LMT = (pBM.bf - 6 * pBM.tP) / Math.Abs(Math.Cos(angDIF))
                                    LMT = Math.Min(LMT, dLMTONeither)
                                Case 1 'BOTTOM WELD
                                    LMT = (pBM.bf - 6 * pBM.tP) / Math.Abs(Math.Cos(angDIF))
                                    LMT = Math.Min(LMT, dLMTONeither)
                                Case 4 'BOTTOM WELD
                                    LMT = pBM.D - 6 * pBM.tP
                                Case 10 'TOP WELD
                                    LMT = pBM.D - 6 * pBM.tP
                            End Select
                            v.L = LMT
                        Case Else
                            v.L = GetWeldLengthHbeam(pBM, v.SideIndex, angDIF, dLMTONeither)
                    End Select
                ' Pipe walers leave the weld length unchanged.
                Case WaleSegment.EnumWalerSectionType.Pipe
            End Select

        End Sub

    End Class

End Module
End Namespace
