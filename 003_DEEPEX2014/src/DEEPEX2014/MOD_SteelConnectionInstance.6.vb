' Computes weld lengths for steel connections between struts and wale segments, and prepares the
' plan-view points used to draw those welds. GetWeldLengthHbeam maps one of twelve numbered
' section edges to a length. SetRecommendedWelds stores lengths on a connection through
' AddOrAdjustMatchingWeld, using the same edge numbers, and stretches obliquely cut edges by
' 1/|cos AngDIF|. SetWeldDrawingPathsPlan finds the connection's wale segment and strut from their
' tags, picks the strut end at that wale, shifts it off any bearing plate, and passes everything
' to its longer overload.
Imports System.Security.Cryptography
Imports System.Windows
Imports System.Windows.Forms
Imports DEEPEX2014.MOD_Struts3D.Strut3DD
Imports DEEPEX2014.MOD_UserLoad.UserLoad
Imports GeometryLibrary.GEOMETRY
Namespace DEEPEX2014
Partial Module MOD_SteelConnectionInstance

    Partial Public Class SteelConnectionGenerator
        ''' <summary>
        ''' Returns the weld length of edge SideIndex (1 to 12) of an H-section; any other index
        ''' leaves 0. Sides 1 and 7 are flange widths, sides 3, 5, 9 and 11 are half-flange
        ''' outstands less k, sides 4 and 10 are the web, and sides 2, 6, 8 and 12 are flange
        ''' thicknesses. Flat beams cap widths at Hmax and stretch the thickness and web edges by
        ''' the angle; other beams stretch the width edges instead.
        ''' </summary>
        Public Shared Function GetWeldLengthHbeam(ByRef bms As SteelBeam, ByRef SideIndex As Integer, ByRef angDIF As Double, ByRef Hmax As Double) As Double
            Dim ResI As Double
            If bms.IsFlat = True Then
                Select Case SideIndex
                    Case 1
                        ResI = bms.bf
                        ResI = Math.Min(ResI, Hmax)
                    Case 2
                        ' For tf = 20 and angDIF = π/6, this gives 20 / 0.866 ≈ 23.1 (angDIF is in
                        ' radians).
                        ResI = bms.tf / Math.Abs(Math.Cos(angDIF))
                    Case 3
                        ' With bf = 300, Hmax = 250 and k = 30, this gives 250 / 2 − 30 = 95.
                        ResI = Math.Min(bms.bf, Hmax) / 2 - bms.k
                    Case 4
                        ResI = (bms.D - 2 * bms.k) / Math.Abs(Math.Cos(angDIF))
                    Case 5
                        ResI = Math.Min(bms.bf, Hmax) / 2 - bms.k
                    Case 6
                        ResI = bms.tf / Math.Abs(Math.Cos(angDIF))
                    Case 7
                        ResI = Math.Min(bms.bf, Hmax)
                    Case 8
                        ResI = bms.tf / Math.Abs(Math.Cos(angDIF))
                    Case 9
                        ResI = Math.Min(bms.bf, Hmax) / 2 - bms.k
                    Case 10
                        ResI = (bms.D - 2 * bms.k) / Math.Abs(Math.Cos(angDIF))
                    Case 11
                        ResI = Math.Min(bms.bf, Hmax) / 2 - bms.k
                    Case 12
                        ResI = bms.tf / Math.Abs(Math.Cos(angDIF))
                End Select

            Else
                Select Case SideIndex
                    Case 1
                        ResI = bms.bf / Math.Abs(Math.Cos(angDIF))
                    Case 2
                        ResI = bms.tf
                    Case 3
                        ResI = (bms.bf / 2 - bms.k) / Math.Abs(Math.Cos(angDIF))
                    Case 4
                        ' The web length comes from the stored T, so T must already hold it;
                        ' SetRecommendedWelds sets T to D − 2k for its own use.
                        ResI = bms.T
                    Case 5
                        ResI = (bms.bf / 2 - bms.k) / Math.Abs(Math.Cos(angDIF))
                    Case 6
                        ResI = bms.tf
                    Case 7
                        ResI = bms.bf / Math.Abs(Math.Cos(angDIF))
                    Case 8
                        ResI = bms.tf
                    Case 9
                        ResI = (bms.bf / 2 - bms.k) / Math.Abs(Math.Cos(angDIF))
                    Case 10
                        ResI = bms.T
                    Case 11
                        ResI = (bms.bf / 2 - bms.k) / Math.Abs(Math.Cos(angDIF))
                    Case 12
                        ResI = bms.tf

                End Select

            End If
            Return ResI
        End Function
        ''' <summary>
        ''' Returns the point at plan distance Lpos from N1 towards N2, then moves it sideways by
        ''' OFFSET in plan. Z follows the same plan fraction, so the point stays on the sloped line.
        ''' For example, N1 (0,0,0), N2 (10,0,5) and Lpos 4 give fraction 0.4 and (4, 0, 2) before
        ''' the offset.
        ''' </summary>
        Public Shared Function ProjectionNode(ByRef N1 As NODE, ByRef N2 As NODE, ByRef Lpos As Double, ByRef OFFSET As Double) As NODE
            Dim RES As NODE = New NODE(False)
            ' The sideways direction is the line's angle from X turned by −π/2; a negative OFFSET
            ' moves the point to the other side.
            Dim Ang As Double = FindAnglefromX(N1, N2) - Math.PI / 2
            Dim Ltot As Double = Node_DistancePlan(N1, N2)

            RES.X = N1.X + (N2.X - N1.X) * Lpos / Ltot
            RES.Y = N1.Y + (N2.Y - N1.Y) * Lpos / Ltot
            RES.Z = N1.Z + (N2.Z - N1.Z) * Lpos / Ltot
            RES.X += Math.Cos(Ang) * OFFSET
            RES.Y += Math.Sin(Ang) * OFFSET
            Return RES
        End Function
        ''' <summary>
        ''' Records recommended weld lengths on v for the strut's section. Edge numbers follow
        ''' GetWeldLengthHbeam, and 0 is used for the single round weld.
        ''' </summary>
        Public Shared Sub SetRecommendedWelds(ByRef v As SteelConnectionInstance, ByRef S3 As Strut3DD, ByRef AngDIF As Double, ByRef P3 As Project3D_Deep)
            Dim Ang As Double
            Dim SB As SteelBeam
            Select Case S3.StrutSectionType
                Case 0
                    ' ConnectionBeamType 0 welds the strut's own section; any other value uses the
                    ' connector beam, treated as flat.
                    If v.ConnectionBeamType = 0 Then
                        SB = P3.Struts(S3.SP_Index).BM
                    Else
                        SB = v.ConnectorBeam
                        SB.IsFlat = True
                    End If
                    Select Case SB.Type
                        Case 1
                            ' Round section: the full circumference π·D, stretched for an oblique
                            ' cut.
                            Ang = Math.PI * SB.D / Math.Abs(Math.Cos(AngDIF))
                            Dim LatPlate As BearingPlate
                            ' The plate is looked up at the strut end the connection sits on; if a
                            ' plate is found, the full circumference is kept.
                            If v.IsAtStartOfStrut(S3, P3.WaleSegments) Then
                                LatPlate = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, S3.AttachedStartPlateTag)
                            Else
                                LatPlate = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, S3.AttachedEndPlateTag)
                            End If
                            If LatPlate Is Nothing Then
                                Dim Wsg As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, v.WALER_TAG)
                                If Wsg Is Nothing Then
                                    ' With no plate and no matching wale segment, the method
                                    ' returns without recording any weld.
                                    Exit Sub
                                End If
                                Dim WaleSection = P3.WaleSections(Wsg.WL_Index)
                                Dim bf = WaleSection.BM.bf
                                If WaleSection.UseMultipleBeams Then
                                    ' For side-by-side beams, bf 200, 2 beams and Cclear 50 give
                                    ' 2·200 + 50 = 450 of total width.
                                    bf = WaleSection.BM.bf * WaleSection.nBeams + WaleSection.Cclear * (WaleSection.nBeams - 1)
                                End If
                                If bf < SB.D Then
                                    ' Where the wale flange is narrower than the pipe, only the
                                    ' arcs inside the flange width are welded. For example, bf =
                                    ' 300 and D = 600 give Tet = asin(0.5) ≈ 0.5236 and
                                    ' 4·0.5236·300 ≈ 628, against a full π·600 ≈ 1885.
                                    Dim Tet = Math.Abs(Math.Asin(bf / SB.D))
                                    Ang = 4 * Tet * SB.D / 2 / Math.Abs(Math.Cos(AngDIF))
                                End If
                            End If
                            v.AddOrAdjustMatchingWeld(Ang, 0, True)
                        Case 2
                            If SB.IsFlat Then
                                ' Each side is shortened by 6·tP; for example, bf 300 and tP 10
                                ' give 240. Flat sections stretch the depth sides 4 and 10, and
                                ' the others stretch the width sides 1 and 7.
                                Ang = SB.bf - 6 * SB.tP
                                v.AddOrAdjustMatchingWeld(Ang, 7, False)
                                v.AddOrAdjustMatchingWeld(Ang, 1, False)
                                Ang = (SB.D - 6 * SB.tP) / Math.Abs(Math.Cos(AngDIF))
                                v.AddOrAdjustMatchingWeld(Ang, 4, False)
                                v.AddOrAdjustMatchingWeld(Ang, 10, False)
                            Else
                                Ang = (SB.bf - 6 * SB.tP) / Math.Abs(Math.Cos(AngDIF))
                                v.AddOrAdjustMatchingWeld(Ang, 7, False)
                                v.AddOrAdjustMatchingWeld(Ang, 1, False)
                                Ang = SB.D - 6 * SB.tP
                                v.AddOrAdjustMatchingWeld(Ang, 4, False)
                                v.AddOrAdjustMatchingWeld(Ang, 10, False)
                            End If

                        Case Else
                            ' The web depth between fillets is written into SB.T for both
                            ' branches; for example, D 400 and k 30 give 340.
                            SB.T = SB.D - 2 * SB.k
                            If SB.IsFlat Then
                                ' Unlike GetWeldLengthHbeam, no Hmax cap applies here.
                                Ang = SB.bf
                                v.AddOrAdjustMatchingWeld(Ang, 7, False)
                                v.AddOrAdjustMatchingWeld(Ang, 1, False)
                                Ang = SB.T / Math.Abs(Math.Cos(AngDIF))
                                v.AddOrAdjustMatchingWeld(Ang, 10, False)
                                Ang = SB.bf / 2 - SB.k
                                v.AddOrAdjustMatchingWeld(Ang, 9, False)
                                v.AddOrAdjustMatchingWeld(Ang, 11, False)
                            Else
                                Ang = SB.bf / Math.Abs(Math.Cos(AngDIF))
                                v.AddOrAdjustMatchingWeld(Ang, 7, False)
                                ' The unstretched web length T is recorded on both sides 10 and 4.
                                Ang = SB.T
                                v.AddOrAdjustMatchingWeld(Ang, 10, False)

                                v.AddOrAdjustMatchingWeld(Ang, 4, False)
                                Ang = (SB.bf / 2 - SB.k) / Math.Abs(Math.Cos(AngDIF))
                                v.AddOrAdjustMatchingWeld(Ang, 3, False)
                                v.AddOrAdjustMatchingWeld(Ang, 5, False)
                            End If
                    End Select

                ' StrutSectionType 1 records no welds.
                Case 1
            End Select

        End Sub

        ''' <summary>
        ''' Works out the plan reference points for drawing the connection's welds. Any exception,
        ''' for example from a tag that finds nothing, is caught and ignored, and the remaining
        ''' steps are skipped without notice.
        ''' </summary>
        Public Shared Sub SetWeldDrawingPathsPlan(ByRef C As SteelConnectionInstance, ByRef P3 As Project3D_Deep)
            Try


                Dim lridge As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, C.WALER_TAG)
                Dim NWL As List(Of NODE) = New List(Of NODE)
                NWL = lridge.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)
                Dim S3 As Strut3DD = Strut3DD.ReturnFromTag(P3.Struts3D, C.STRUT_TAG)
                Dim AngS As Double = RAD(C.AngHOR)
                Dim NSF As List(Of NODE) = New List(Of NODE)

                Dim UseStart As Boolean = True
                NSF = S3.GetStartEndNodes(0, P3.NODES, Project3D.GeneralInfo, P3.WaleSegments, False, P3, False, False)
                Dim NSFP As NODE = New NODE(False)

                ' The end node is used only for a general-type-0 strut that uses a second wale,
                ' when that wale is this connection's; every other case uses the start node.
                If S3.GENERALTYPE = 0 Then
                    If S3.UseWaleN2 Then
                        If C.WALER_TAG = P3.WaleSegments(S3.WL2_Index).Tag Then
                            UseStart = False
                        End If
                    End If
                End If
                If UseStart Then
                    NSFP = NSF(0).Clone(False)
                Else
                    NSFP = NSF(1).Clone(False)
                End If

                Dim AngR As Double = FindAnglefromX(NWL(0), NWL(1))

                Dim AngP As Double = FindAnglefromX(NSF(0), NSF(1))

                ' MRZ keeps the end node before any plate shift, so the overload receives both the
                ' raw point and the shifted point.
                Dim MRZ As NODE = NSFP.Clone(False)
                If UseStart Then
                    ' A tag of two characters or fewer counts as no plate. Otherwise the node is
                    ' pushed perpendicular to the wale (AngR − π/2) by the plate thickness t1
                    ' scaled by ConvDX.
                    If S3.AttachedStartPlateTag.Length > 2 Then
                        Dim LatPlate As BearingPlate
                        LatPlate = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, S3.AttachedStartPlateTag)
                        If LatPlate IsNot Nothing Then
                            Dim Offset As Double = LatPlate.t1 * Project3D.GeneralInfo.ConvDX
                            NSFP = OffSetNodeObj(NSF(0), Offset, AngR - Math.PI / 2, 0)
                        End If
                    End If

                Else
                    If S3.AttachedEndPlateTag.Length > 2 Then
                        Dim LatPlate As BearingPlate
                        LatPlate = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, S3.AttachedEndPlateTag)
                        If LatPlate IsNot Nothing Then
                            Dim Offset As Double = LatPlate.t1 * Project3D.GeneralInfo.ConvDX
                            NSFP = OffSetNodeObj(NSF(1), Offset, AngR - Math.PI / 2, 0)
                        End If
                    End If

                End If

                SetWeldDrawingPathsPlan(C, S3, AngS, UseStart, Project3D.GeneralInfo, AngR, NSFP, lridge, MRZ, P3)

            Catch ex As Exception

            End Try

        End Sub



    End Class


End Module
End Namespace
