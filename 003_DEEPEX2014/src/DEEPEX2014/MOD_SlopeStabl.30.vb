' Adds to the sliding-surface class the force sums used in slope stability checks. Two routines
' integrate lateral pressure down a vertical end face with the trapezoid rule. One routine finds
' the lowest elevation to which a wall's passive resistance is credited, using a
' beam-on-elastic-foundation transfer length. Several routines sum per-slice base, side and
' driving quantities over the Slices array. IntergrateAndCalculateNormalReactions rewrites each
' slice's N, which IntegrateBaseFrictionalResistance reads, so it must run first if friction is to
' use current normals. Mobilized soil nail forces are written back onto the design section's
' nails, and a larger value replaces a stored one only when it exceeds it.
Option Strict Off
Imports System.Speech.Synthesis
Imports Clipper2Lib
Imports DeepEx2014
Imports DeepExCloud.DeepExCloud
Imports DeepExLinkCsharp.DateTimeCs
Imports GMap.NET
Imports Newtonsoft.Json
Imports TopoMarkMapProjections
Imports Triangle.Geometry
Imports Triangle.Topology
Imports Point2D = GeoLib.GeoPoint2d

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Class SlidingSurface

        ''' <summary>
        ''' calculates the SVE when V is vertical but H is not vertical
        ''' </summary>
        Public Function FLATvertical_EndSlice(ByRef TYPP As Integer, ByRef ST As Stage, ByVal MyN As Integer, ByRef xs As Double, ByRef ys As Double, ByRef yt As Double, ByRef VER_Ndiv As Integer, ByRef GWT As GroundWaterStageData, ByVal MyB As Boring, ByRef MyW As WallInstance, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef Wres As WallResults, ByRef P3 As Project3D_Deep) As Double
            ' Splits the vertical face from yt down to ys into VER_Ndiv strips. At each of the
            ' VER_Ndiv+1 nodes it takes the coefficient K times the vertical stress from SVE, plus
            ' the pore pressure, and integrates both with the trapezoid rule.
            Dim i As Integer, j As Integer
            Dim dy As Double, H0 As Double, temp As Double
            '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<>>>>>>>>>>>>>>>>>>>>>>>>>>>
            Dim YM(VER_Ndiv) As Double
            Dim FR(VER_Ndiv) As Double
            Dim C(VER_Ndiv) As Double
            Dim QVM(VER_Ndiv) As Double
            Dim KSLOPE As Integer
            Dim KOM(VER_Ndiv) As Double
            Dim UM(VER_Ndiv) As Double
            Dim convC As Double
            Dim MyS As Soil
            Dim UseSoilMassB As Boolean

            'check if subject matter is a CUSTOM LAYERing
            If UseCustomLineMode Then
                ' Runs before any soil or layer lookup below, with the boring passed in, whenever
                ' custom layer lines drive the section.
                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, xs, DS, MyB, MySoils, P3)

            End If

            '=================================================================
            convC = 1000.0#
            ' Cohesion is divided by convC. MyU of 1, and any MyU below 1, keep the default of
            ' 1000. MyU of 2 or more uses the reciprocal of the project ConvC. For example, c =
            ' 20000 with MyU = 1 gives 20.
            If MyU = 1 Then '"N, m, N/m3"
                convC = 1000.0#
            ElseIf MyU >= 2 Then  '"lb, ft, lb/ft3"
                convC = 1.0# / DS.ProjectInfo.ConvC
            End If

            'initialize variables***************************
            dy = (yt - ys) / VER_Ndiv
            ' The water elevation always comes from stage 0's data at this position, not from ST.
            ' It is passed to every SVE call below.
            H0 = Water_EL(MyN, GWT, xs, MyW.X, DS.Staging(0).S(MyN))

            YM(0) = yt
            ' Nodes run downward from yt. For example, yt = 10, ys = 4 and VER_Ndiv = 3 give dy =
            ' 2 and YM = 10, 8, 6, 4.
            For j = 0 To VER_Ndiv
                YM(j) = yt - dy * j
            Next
            ' Evaluated once at the base point (xs, ys) and applied to the soil lookup at every
            ' node.
            UseSoilMassB = UseSoilMassParameters(xs, ys)
            For j = 0 To VER_Ndiv
                '____________________ESTIMATE SHEAR PARAMETERS_______________________
                MyS = SoilAt_XYZ(MyN, xs, YM(j), ST, MyB, MyW, MySoils, tempUserCode, False, DS, False, UseSlopeCodeB, UseSoilMassB, P3.Slabs, P3, 0.0)
                ' Soil friction is stored in degrees and converted to radians here, because the K
                ' formulas below use Math.Sin.
                FR(j) = (MyS.FR * Math.PI / 180)
                C(j) = MyS.c / convC

                ' Pore pressure at the node, used both in SVE and as the water term in the
                ' integral.
                UM(j) = Water_UatXYZ(MyN, GWT, MyW, ST, ST, xs, YM(j), 0.0, MyU, DS.ProjectInfo, DS, Wres, P3)
                '____________________ESTIMATE ACTIVE FORCE______________________
                QVM(j) = SVE(P3.Slabs, MyN, xs, YM(j), H0, UM(j), ST, MyB, MyW, True, MyU, MySoils, DS, True, DS.UseCustomLineMode, SoilCodes(0), False, P3)

                ' TYPP selects K. A value of 0 takes the at-rest Ko of the layer found at the
                ' node. A value of 1 uses the Rankine active form and 2 the passive form. For phi
                ' = 30 degrees, sin = 0.5, which gives 1/3 and 3. If TYPP is 0 and no layer above
                ' index 0 is found, KOM stays 0, and that node adds no effective stress. Any other
                ' TYPP leaves every KOM at 0.
                Select Case TYPP
                    Case 0
                        KSLOPE = LayerAt_XYZ(MyN, xs, YM(j), ST, MyB, MyW, DS, False, P3.Soils, P3)
                        If KSLOPE > 0 Then
                            KOM(j) = MyB.MyLayers(KSLOPE).Ko
                        End If
                    Case 1
                        KOM(j) = ((1 - Math.Sin(FR(j))) / (1 + Math.Sin(FR(j))))
                    Case 2
                        KOM(j) = ((1 + Math.Sin(FR(j))) / (1 - Math.Sin(FR(j))))
                End Select
            Next

            temp = 0.0
            '--------------------NOW do the integration------------------------
            For j = 0 To VER_Ndiv - 1
                i = j + 1
                ' Each strip adds dy times the mean of K times stress at its two ends, plus dy
                ' times the mean pore pressure. For example, dy = 2, K times stress of 10 and 14,
                ' and pore pressures of 0 and 20 add 24 + 20 = 44.
                temp = temp + (dy * (KOM(j) * QVM(j) + KOM(i) * QVM(i)) / 2) + dy * (UM(j) + UM(i)) / 2
            Next

            FLATvertical_EndSlice = temp

        End Function
        ''' <summary>
        ''' calculates the SVE when V is vertical but H is not vertical
        ''' </summary>
        Public Function FLATvertical_EndSliceSoil(ByRef TYPP As Integer, ByRef ST As Stage, ByVal MyN As Integer, ByRef xs As Double, ByRef ys As Double, ByRef yt As Double, ByRef VER_Ndiv As Integer, ByRef GWT As GroundWaterStageData, ByVal MyB As Boring, ByRef MyW As WallInstance, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef Wres As WallResults, ByRef P3 As Project3D_Deep) As Double
            ' Same discretization as FLATvertical_EndSlice, but only the effective lateral term is
            ' integrated, with no pore pressure. SVE also gets tempUserCode and a final True
            ' instead of SoilCodes(0) and False.
            Dim i As Integer, j As Integer
            Dim dy As Double, H0 As Double, temp As Double
            '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<>>>>>>>>>>>>>>>>>>>>>>>>>>
            Dim YM(VER_Ndiv) As Double
            Dim FR(VER_Ndiv) As Double
            Dim C(VER_Ndiv) As Double
            Dim QVM(VER_Ndiv) As Double
            Dim KSLOPE As Integer
            Dim KOM(VER_Ndiv) As Double
            Dim UM(VER_Ndiv) As Double
            Dim convC As Double
            Dim MyS As Soil
            Dim UseSoilMassB As Boolean

            'check if subject matter is a CUSTOM LAYERing
            If UseCustomLineMode Then
                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, xs, DS, MyB, MySoils, P3)

            End If

            '=================================================================
            convC = 1000.0#
            If MyU = 1 Then '"N, m, N/m3"
                convC = 1000.0#
            ElseIf MyU >= 2 Then  '"lb, ft, lb/ft3"
                convC = 1.0# / DS.ProjectInfo.ConvC
            End If

            'initialize variables***************************
            dy = (yt - ys) / VER_Ndiv
            H0 = Water_EL(MyN, GWT, xs, MyW.X, DS.Staging(0).S(MyN))

            YM(0) = yt
            For j = 0 To VER_Ndiv
                YM(j) = yt - dy * j
            Next
            UseSoilMassB = UseSoilMassParameters(xs, ys)
            For j = 0 To VER_Ndiv
                '____________________ESTIMATE SHEAR PARAMETERS_______________________
                MyS = SoilAt_XYZ(MyN, xs, YM(j), ST, MyB, MyW, MySoils, tempUserCode, False, DS, False, UseSlopeCodeB, UseSoilMassB, P3.Slabs, P3, 0.0)
                FR(j) = (MyS.FR * Math.PI / 180)
                C(j) = MyS.c / convC

                UM(j) = Water_UatXYZ(MyN, GWT, MyW, ST, ST, xs, YM(j), 0.0, MyU, DS.ProjectInfo, DS, Wres, P3)
                '____________________ESTIMATE ACTIVE FORCE______________________
                QVM(j) = SVE(P3.Slabs, MyN, xs, YM(j), H0, UM(j), ST, MyB, MyW, True, MyU, MySoils, DS, True, DS.UseCustomLineMode, tempUserCode, True, P3)

                Select Case TYPP
                    Case 0
                        KSLOPE = LayerAt_XYZ(MyN, xs, YM(j), ST, MyB, MyW, DS, False, P3.Soils, P3)
                        If KSLOPE > 0 Then
                            KOM(j) = MyB.MyLayers(KSLOPE).Ko
                        End If
                    Case 1
                        KOM(j) = ((1 - Math.Sin(FR(j))) / (1 + Math.Sin(FR(j))))
                    Case 2
                        KOM(j) = ((1 + Math.Sin(FR(j))) / (1 - Math.Sin(FR(j))))
                End Select
            Next

            temp = 0.0
            '--------------------NOW do the integration------------------------
            For j = 0 To VER_Ndiv - 1
                i = j + 1
                ' No water term here, unlike FLATvertical_EndSlice. For dy = 2 and K times stress
                ' of 10 and 14, the strip adds 24.
                temp += (dy * (KOM(j) * QVM(j) + KOM(i) * QVM(i)) / 2)
            Next

            FLATvertical_EndSliceSoil = temp

        End Function

        ''' <summary>
        ''' Computes the element of the wall that experiences transfer length. The calculation is not included in YieldPoint
        ''' program. The calculation is for free wall and multiple sheet pile and l beam walls
        ''' </summary>
        Public Function WallTranferLength(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef iW As Integer, ByRef Zcut As Double, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef UseSlopeCodeB As Boolean, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef WallSections() As Wall, ByRef P3 As Project3D_Deep)

            'top and bottom extent of failure surface
            Dim TopZ As Double = DS.Staging(iW).S(MyN).WallTopActive
            Dim Bottom_Z As Double = DS.Staging(iW).S(MyN).WallBottomActive

            ' The active base top is the lower of the last left-surface point and the first
            ' right-surface point. Each transfer-length line below starts no higher than this.
            Dim Top_Base_Active As Double = Math.Min(DS.Staging(iW).S(MyN).SurfaceL(DS.Staging(iW).S(MyN).SurfaceL.GetUpperBound(0)).Y, DS.Staging(iW).S(MyN).SurfaceR(0).Y)

            Dim S As String, iE As Integer, j As Integer, TransferElevation As Double = Bottom_Z
            Dim Section As Wall = Nothing, convD As Double
            Dim MyI As Double, MyUnitWidth As Double, uWidth As Double
            Dim I1() As Double, TI1() As Double, EL1() As Double, KSV() As Double
            Dim ThisS As String
            Dim i As Integer
            Dim MyP As WallResults
            Dim LT1 As Double, DSTA As Double, DEL As Double, MySoil As Soil

            ' A cut at or below the wall's active bottom needs no search, so the bottom elevation
            ' is returned at once.
            If Zcut <= Bottom_Z Then
                TransferElevation = Bottom_Z
                Return TransferElevation
            End If

            MyP = New WallResults
            MyP = DS.Staging(iW).Wres

            Section = New Wall
            Section = DS.GetWallSection(iW, P3)

            ' Fills ThisS and uWidth by reference. uWidth is later divided into element inertias
            ' and passed as the E1 argument of CalcTransferLengthGeneral.
            WINPARA_SetDefaultWallMaterial(Section, iW, ThisS, uWidth, P3.Concrete, P3.Steel, 0, P3.Timber, P3.RebarSteel)

            convD = PAR_GEN_WALL_TH(DS.GetWallSection(iW, P3), uWidth, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, S, vbTab, False, 0, DS.Staging(iW).MyWall, P3, False)
            ' Rectangular inertia per unit width from the wall thickness. For example, a thickness
            ' of 0.6 gives 0.018.
            MyI = convD ^ 3 / 12
            MyUnitWidth = DS.Staging(iW).MyWall.S

            ' The search starts at the excavation index for stage MyN and runs to the top index of
            ' the results elevation array.
            Dim nxx As Integer = MyP.RES.iExc(MyN), TopElevn As Integer = MyP.RES.EL.GetUpperBound(0)

            ' When the cut lies between the wall bottom and the excavation elevation, the search
            ' starts instead at the index found for Zcut.
            If Zcut < MyP.RES.EL(nxx) And Zcut > Bottom_Z Then
                nxx = Find_iAtEL(MyP, Zcut)
            End If

            ReDim I1(TopElevn), EL1(TopElevn), TI1(TopElevn), KSV(TopElevn)

            ' Base wall inertia is set only at result elevations between RES.Top and the wall
            ' bottom (Top minus L). Elevations outside that range keep 0 unless a wall element
            ' adds to them.
            If DS.BaseWallIsActive(iW, MyN) Then
                LT1 = DS.Staging(iW).MyWall.Top - DS.Staging(iW).MyWall.L 'Bottom of wall
                For j = nxx To TopElevn
                    If MyP.RES.EL(j) <= MyP.RES.Top And MyP.RES.EL(j) >= LT1 Then
                        I1(j) = MyI
                    End If
                Next j
            End If

            Dim param As Double, WallD As Double

            ' param scales the subgrade modulus by wall type. Types 0, 2 and 3 use spacing over
            ' three times the width, capped at 1. For example, S = 2 and W = 1 give 0.667, while S
            ' = 6 and W = 1 give 1. All other listed types use 0.33 with WallD equal to the
            ' spacing. Type 0 without reinforcement takes its width from the beam depth.
            Select Case Section.WallType
                Case 0
                    WallD = Section.W
                    If Section.UseReinforcement = False Then
                        WallD = Section.Beam.D * DS.ProjectInfo.ConvDX
                    End If

                    param = Section.S / (3 * WallD)
                    param = Math.Min(param, 1.0#)
                Case 1, 4, 5, 6, 7, 8, 9
                    param = 0.33
                    WallD = Section.S
                Case 2, 3
                    WallD = Section.W
                    param = Section.S / (3 * WallD)
                    param = Math.Min(param, 1.0#)
            End Select

            ' Each wall element active in stage MyN and attached to wall iW adds U^3 times sV over
            ' (12 times uWidth) to the inertia. This applies at every result elevation between the
            ' element's Top and Bottom, so overlapping elements add up.
            If DS.WallElements.Count <> 0 Then
                Dim NmaxNail As Integer = DS.WallElements.Count - 1, U As Double(), A As Double()
                Dim sV(NmaxNail) As Double, SW(NmaxNail) As String
                ReDim U(NmaxNail), A(NmaxNail)
                Dim Ok(NmaxNail) As Boolean, ETopAct(NmaxNail) As Double, EBottomAct(NmaxNail) As Double

                For i = 0 To NmaxNail
                    If DS.WallElements(i).IsActive(MyN) And DS.WallElements(i).WallIndex = iW Then
                        Ok(i) = True
                        ETopAct(i) = DS.WallElements(i).Top
                        EBottomAct(i) = DS.WallElements(i).Bottom
                        WINPARA_SetDefaultWallMaterial(WallSections(DS.WallElements(i).WallProperty(MyN)), iW, SW(i), sV(i), P3.Concrete, P3.Steel, 0, P3.Timber, P3.RebarSteel)
                        U(i) = PAR_GEN_WALL_TH(WallSections(DS.WallElements(i).WallProperty(MyN)), sV(i), DS.ProjectInfo.UnitSystem, DS.ProjectInfo, S, vbTab, False, 0, DS.Staging(iW).MyWall, P3, False)
                        A(i) = U(i) ^ 3 * sV(i) / (12 * uWidth)
                        For j = nxx To TopElevn
                            If MyP.RES.EL(j) <= DS.WallElements(i).Top And MyP.RES.EL(j) >= DS.WallElements(i).Bottom Then
                                I1(j) += A(i)
                            End If
                        Next
                    End If

                Next
            End If

            ' iE of -1 records that no elevation has yet raised the transfer elevation above the
            ' wall bottom.
            iE = -1
            TransferElevation = Bottom_Z
            WallD = WallD * DS.ProjectInfo.ConvLD
            For j = nxx To TopElevn
                If MyP.RES.EL(j) > Bottom_Z Then
                    ' The soil at the wall's X and this elevation supplies the modulus. Ks_Nails
                    ' is used when it is positive; otherwise the soil's E is used.
                    MySoil = SoilAt_XYZ(MyN, DS.Staging(iW).MyWall.X, MyP.RES.EL(j), DS, MyB, MySoils, tempUserCode, True, DS.UseCustomLineMode, UseSlopeCodeB, False, P3.Slabs, P3, 0.0#)
                    KSV(j) = MySoil.Ks_Nails
                    If KSV(j) <= 0.0# Then
                        KSV(j) = MySoil.E
                    End If

                    ' The modulus is scaled by the wall-type factor and divided by the code safety
                    ' factor on Ks. The inertia is scaled by unit width and ConvLD^4 before the
                    ' transfer length is computed.
                    KSV(j) *= (param / tempUserCode.S(0).F_EksB)
                    I1(j) *= (MyUnitWidth)
                    I1(j) *= (DS.ProjectInfo.ConvLD ^ 4)
                    TI1(j) = CalcTransferLengthGeneral(I1(j), KSV(j), uWidth, WallD, DS.ProjectInfo)

                    ' Each elevation, capped at the active base top, is lowered by its transfer
                    ' length, and the highest result is kept with its index. For example, EL = 5,
                    ' Top_Base_Active = 4 and TI = 1.5 give 2.5.
                    EL1(j) = Math.Min(MyP.RES.EL(j), Top_Base_Active) - TI1(j) 'draw a line of this height
                    If EL1(j) > TransferElevation Then
                        TransferElevation = Math.Max(TransferElevation, EL1(j))
                        iE = j 'iE indicates the highest transfer length elevation
                    End If

                End If

            Next

            If iE >= 0 Then
                j = iE

                S = "Wall passive forces for wall " & iW & " limited to elevation " & Math.Round(TransferElevation, 3) & " " & DS.ProjectInfo.UnitL & vbCrLf

                S &= "Wall Inertia = " & Math.Round(I1(j), 4) & DS.ProjectInfo.UnitI & vbCrLf

                S &= "Subgrade modulus Ks = " & Math.Round(KSV(j), 2) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & "3" & vbCrLf

                S &= "   safety factor on Ks FS_Ks=" & tempUserCode.S(0).F_EksB & vbCrLf

                S &= "  Lu=" & Math.Round(TI1(j), 3) & DS.ProjectInfo.UnitL & vbCrLf
                ' The report is written only when a scratch writer is supplied.
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(S)

                ' DEL is the active base top minus the required toe, minus the transfer length at
                ' the chosen index. The result is held at or below DEL and at or above the wall
                ' bottom. For example, 4 - 1 - 1.5 gives 1.5, which lowers a found 2.5 to 1.5,
                ' unless Bottom_Z is higher.
                DSTA = Top_Base_Active - DS.Staging(iW).S(MyN).ReqToe
                DEL = DSTA - TI1(iE)

                'the transfer length could be shorter full length
                'but if it intersets at both top and bottom it could extend beyond your 
                'control points.
                'This shortcoming is checked here and corrected
                TransferElevation = Math.Min(TransferElevation, DEL)
                TransferElevation = Math.Max(TransferElevation, Bottom_Z)
            End If

            Return TransferElevation

        End Function
        Public Function CalcTransferLengthGeneral(ByRef Ixx1 As Double, ByRef MyKs As Double, ByRef E1 As Double, ByRef D As Double, ByRef MyI As ProjectInformation) As Double
            Dim LU As Double
            Dim D1 As Double
            Dim E2 As Double
            Dim I2 As Double

            D1 = D * MyI.ConvDX
            E2 = E1 * MyI.ConvE
            I2 = Ixx1 * (MyI.ConvDX ^ 4)

            LU = ((4 * E2 * I2 / (MyKs * D1)) ^ 0.25)

            CalcTransferLengthGeneral = LU

        End Function
        ''' <summary>
        ''' Sums each slice's side resistance. The cohesion and friction parts come back through Tc
        ''' and Tfriction, and all three are doubled when both sides are reported. An exception
        ''' stops the loop and returns the partial sums.
        ''' </summary>
        Public Function IntegrateSideResistance(ByRef UseSVmax As Boolean, ByRef SVmax As Double, ByRef Cred As Double, ByRef ReportTwoSides As Boolean, ByRef Tc As Double, ByRef Tfriction As Double) As Double
            Dim iSlice As Integer, Tsi As Double, MyTC As Double, MyTF As Double
            ' The outputs are reset first because they are accumulated across the slices.
            Tc = 0.0#
            Tfriction = 0.0#
            Dim i As Double
            Try
                For iSlice = 0 To Slices.GetUpperBound(0)
                    MyTC = 0.0#
                    MyTF = 0.0#
                    ' The slice routine takes the friction output before the cohesion output, so
                    ' MyTF precedes MyTC here.
                    i = Slices(iSlice).IntegrateSideResistance(UseSVmax, SVmax, Cred, MyTF, MyTC)
                    Tsi += i
                    Tc += MyTC
                    Tfriction += MyTF
                Next
                If ReportTwoSides Then
                    Tsi *= 2
                    Tc *= 2
                    Tfriction *= 2
                End If
            Catch ex As Exception

            End Try

            Return Tsi
        End Function

        Public Function IntegrateBaseCohesion(ByRef MyWidth As Double) As Double
            Dim Cu As Double = Nothing, iSlice As Integer
            Try
                For iSlice = 0 To Slices.GetUpperBound(0)
                    ' Base length of each slice is DX divided by the absolute cosine of its angle,
                    ' times cohesion. For example, DX = 2 at 60 degrees gives a length of 4, and C
                    ' = 10 gives 40. The total is multiplied by the width.
                    Cu += Slices(iSlice).DX / Math.Abs(Math.Cos(Slices(iSlice).an)) * Slices(iSlice).C
                Next
            Catch ex As Exception

            End Try

            Return Cu * MyWidth
        End Function
        Public Function IntegrateBaseFrictionalResistance(ByRef MyWidth As Double) As Double
            Dim TR As Double = Nothing, iSlice As Integer
            Try
                For iSlice = 0 To Slices.GetUpperBound(0)
                    ' Uses each slice's current N, so the normals must already be set by
                    ' IntergrateAndCalculateNormalReactions.
                    TR += Slices(iSlice).N * Math.Tan(Slices(iSlice).FR)
                Next
            Catch ex As Exception

            End Try

            Return TR * MyWidth
        End Function

        Public Function IntegrateDrivingForcesInSliceDirection(ByRef MyWidth As Double) As Double
            Dim MySUMs As Double = Nothing, iSlice As Integer
            Try
                For iSlice = 0 To Slices.GetUpperBound(0)
                    ' Vertical and horizontal slice forces are both projected with the absolute
                    ' sine of the base angle, and so add along the slice direction regardless of
                    ' its sign.
                    MySUMs += Slices(iSlice).SUM_FY * Math.Abs(Math.Sin(Slices(iSlice).AN)) + Slices(iSlice).SFX * Math.Abs(Math.Sin(Slices(iSlice).AN))
                Next

            Catch ex As Exception

            End Try

            Return MySUMs * MyWidth
        End Function

        Public Function IntergrateAndCalculateNormalReactions(ByRef MyWidth As Double) As Double
            Dim ThisQn As Double = Nothing, iSlice As Integer
            Try
                For iSlice = 0 To Slices.GetUpperBound(0)
                    ' N is recomputed and clamped at zero, so a slice with a negative normal, such
                    ' as -5, contributes 0 to this sum and to later base friction.
                    Slices(iSlice).N = Slices(iSlice).CalculateQn(Slices(iSlice))
                    Slices(iSlice).N = Math.Max(Slices(iSlice).N, 0.0#)
                    ThisQn += Slices(iSlice).N
                Next
            Catch ex As Exception

            End Try
            Return ThisQn * MyWidth
        End Function

        ''' <summary>
        ''' Stores each slice's side resistance in Tside3D as returned, without the two-side
        ''' doubling applied by IntegrateSideResistance. The friction and cohesion parts are
        ''' discarded.
        ''' </summary>
        Public Sub SideResistancesCalculate(ByRef UseSVmax As Boolean, ByRef SVmax As Double, ByRef Cred As Double, ByRef ReportTwoSides As Boolean)
            Dim Tc1 As Double, TF1 As Double, iSlice As Integer
            For iSlice = 0 To Slices.GetUpperBound(0)
                Slices(iSlice).Tside3D = Slices(iSlice).IntegrateSideResistance(UseSVmax, SVmax, Cred, TF1, Tc1)
            Next
        End Sub

        ''' <summary>
        ''' Calculates the nail plate bending moments
        ''' NOTE: MOST OF WHAT WAS HERE WAS MOVED TO NAIL ANALYSIS (STABILITY CASES ONLY)
        ''' </summary>
        ''' <param name="DS"></param>
        ''' <param name="MyN"></param>
        Public Sub CalculateSoilNailPlateMoments(ByRef DS As DesignSection, ByRef MyN As Integer)

            If DS.SoilNails.Count = 0 Then Exit Sub
            Try
                Dim [iN] As Integer

                For [iN] = 0 To DS.SoilNails.Count - 1
                    If DS.SoilNails([iN]).IsActive(MyN) Then 'so if sheets come off then the nail should apply
                    End If
                Next


            Catch ex As Exception

            End Try

        End Sub


        Public Sub CallSoilNailMobilization(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SS As SlopeSearch, ByRef SLP As SlopePoint, ByRef R As Double, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseCustomLineMode As Boolean, ByRef PwedgeL As Dpoint, ByRef PwedgeR As Dpoint, ByRef AngleAct As Double, ByRef AnglePas As Double, ByRef CustomFailureSurface As SurfaceLine, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef NailsAreInteresectedB As Boolean, ByRef RPTL As Dpoint, ByRef UseRPTL As Boolean, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep)

            ' Any runtime error jumps to the exit, so nails already updated in the loop keep their
            ' new values.
            On Error GoTo L0

            'NOTE STABILITY CALC SHOULD NOT INTEGRATE!!!! AS THIS IS DONE INSIDE THE SLIDING BLOCK PROCEDURE!

            'Only if you submit the slope stability calculation will the mobilization factor be determined. 
            'If from the search screen then no need for the expense of the calculations.
            Dim Mob As Double = 1.0#

            'slope specs for center this automatically goes to force balance procedures; otherwise in FE based calculations, this step would be a waste of time
            If DS.UseFE And DS.Staging(0).S(MyN).FEM_IsCalculated Then

                ' Nothing is recorded when finite-element results already exist for this stage.
                Exit Sub
            End If

            ' Mob stays 1 unless the search asks for it to be found by iteration.
            If SS.SoilNails_CalculateMobilizationFromIteration Then
                Mob = DetermineSoilNailMobilizationFactor(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SS, SLP, R, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, PwedgeL, PwedgeR, AngleAct, AnglePas, CustomFailureSurface, UseSlopeCodeB, y3Dmin, y3Dmax, NailsAreInteresectedB, RPTL, UseRPTL, MyScratch, OptRecordScratch, P3)
            End If


            'output the results onto the nails.
            'only record if forces are intersected... If not what's the point?
            If NailsAreInteresectedB Then
                Dim i As Integer
                For i = 0 To NailForces.GetUpperBound(0)
                    ' NailForcesMOB keeps the largest mobilized force seen for each nail across
                    ' calls. Index i must match the same nail in DS.SoilNails.
                    NailForcesMOB(i) = Math.Max(NailForcesMOB(i), NailForces(i) * Mob)
                    ' Only nails with a positive force and a non-negative intersection index are
                    ' stored. The stored force and its factor are replaced together, and only when
                    ' the new force exceeds the stored one.
                    If NailForces(i) > 0.0# And NailIint(i) >= 0.0# Then
                        If NailForcesMOB(i) > DS.SoilNails(i).FXmobilized(NailIint(i), MyN) Then
                            DS.SoilNails(i).FXmobilized(NailIint(i), MyN) = NailForcesMOB(i)
                            DS.SoilNails(i).MOB_Factor(NailIint(i), MyN) = Mob

                        End If
                    End If
                Next i
            End If

L0:
            Exit Sub
        End Sub
    End Class


End Module
End Namespace
