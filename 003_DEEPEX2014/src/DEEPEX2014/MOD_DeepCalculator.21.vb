' Works out how one strip surcharge loads one wall for the load case selected by MyN, and adds the
' result into the wall's stress and pressure arrays. It first checks that the surcharge is active,
' belongs to this wall and does not sit above the ground surface. It then gets a load factor and
' decides whether the strip lies left or right of the wall. From there it takes one of three
' paths: a surface field surcharge raises the vertical stresses on one side, a distribution
' approach is handed to a helper routine, or an elastic strip solution is summed node by node into
' QpresI and QpresJ. MyXML, MyScratch and EchoString collect the calculation record as the routine
' runs.
Imports Clipper2Lib
Imports dxSectionTriangulator.Classes
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips
Imports MathNet.Numerics
Imports Newtonsoft.Json
Imports System.Drawing.Drawing2D
Imports System.Text.Json
Imports TopoMark.NumericalTools

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' MyN is the second index of every per-case array used here (MyS.z, MyS.Qz, MyW.SvL,
    ''' MyW.QpresI and the rest). Results are added onto MyW rather than assigned, so repeated calls
    ''' for several surcharges build up the total.
    ''' </summary>
    Sub Calculate_StripSurcharge(ByVal MyN As Integer,
                                 ByRef MyW As WallResults,
                                 ByRef MyST As Stage,
                                 ByVal Windex As Integer,
                                 ByRef DS As DesignSection,
                                 ByRef TempUserCode As General_SoilCode,
                                 ByRef SoilCase1 As Integer, ByRef EchoString As String,
                                 ByRef DR_Side As Integer,
                                 ByRef UseStandardFactorB As Boolean,
                                 ByRef StandardFactor As Double,
                                 ByVal AddFieldSurchargesAsVerticalToWallB As Boolean,
                                 ByVal IgnoreFieldSurcargesB As Boolean,
                                 ByRef UseRigidityEquationsB As Boolean,
                                 ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef OptUseDistributionApproach As Integer,
                                 ByRef MyB As Boring, ByRef MySoils As List(Of Soil),
                                 ByRef MyWinst As WallInstance,
                                 ByRef MyS As Surcharge, ByRef iSur As Integer, ByRef mElasticLoads As Double, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)


        Dim a As Integer
        Dim dPI As Double
        Dim dPJ As Double
        Dim QVoptional As Double
        Dim LoadFactor As Double
        Dim b As Integer
        Dim ZSurface As Double
        Dim XSurface As Double
        Dim DistanceFromLeftSide As Double
        Dim Dpoint As Dpoint
        Dim QV As Double
        ' This default is never used for a load, because the elastic loop replaces it with the
        ' node's own ratio before each SH_StripLoad call.
        Dim POISSON As Double = 0.35
        Dim LoadFactorElastic As Double
        Dim LCphrase As String
        Dim ELS1 As Double
        ' The routine works on a local copy, so nothing here changes the caller's flag.
        Dim UseRigidityEquations As Boolean = UseRigidityEquationsB
        Dim DrivingFactor As Double = 1.0
        ' An inactive surcharge returns before anything is recorded or written.
        Dim SurchargeIsOnWall As Boolean = MyS.IsActive(MyN)

        If Not SurchargeIsOnWall Then Exit Sub


        ' The higher of the two end elevations sets the upper limit for the elastic loop; for end
        ' elevations 5.0 and 3.0, nodes above 5.0 get no lateral load.
        Dim CritElv As Double = Math.Max(MyS.z(0, MyN), MyS.z(1, MyN))
        Dim Windex_MyS As Integer = -1

        Dim eTab As String = vbTab & vbTab
        ' Wall membership is tested here only when the surcharge is not flagged as on a wall;
        ' surcharges that are on a wall are tested again further down.
        If Not MyS.IsOnWall Then
            If Not MyS.WallIndexList.Contains(Windex) Then
                MyXML.Add_SimpleText("Strip surcharge " & iSur & ": " & MyS.Name & " is not included in wall: " & Windex)

                Exit Sub
            End If
        End If


        'add to factored loads and record stage calculations
        If OptRecordXML Then
            MyXML.Add_SimpleText(" ")
            MyXML.Add_SimpleText("Examine strip surcharge " & iSur & ": " & MyS.Name)
            ' Rounding to 3 decimals affects only the report; the calculations below use the
            ' unrounded values.
            MyXML.Add_SimpleEqual("X", "1", Math.Round(MyS.x(0), 3), P3.GeneralInfo.UnitL)
            MyXML.Add_SimpleEqual("X", "2", Math.Round(MyS.x(1), 3), P3.GeneralInfo.UnitL)
            MyXML.Add_SimpleEqual("El.", "1", Math.Round(MyS.z(0, MyN), 3), P3.GeneralInfo.UnitL)
            MyXML.Add_SimpleEqual("El.", "2", Math.Round(MyS.z(1, MyN), 3), P3.GeneralInfo.UnitL)
            MyXML.Add_SimpleEqual("q", "z.1", Math.Round(MyS.Qz(0, MyN), 3), P3.GeneralInfo.UnitS & " (unfactored vertical surcharge on left point)")
            MyXML.Add_SimpleEqual("q", "z.2", Math.Round(MyS.Qz(1, MyN), 3), P3.GeneralInfo.UnitS & " (unfactored vertical surcharge on right point)")
        End If

        ' LoadFactor_StripSurcharge also fills LCphrase, which is then added to EchoString and the
        ' scratch output.
        LoadFactor = LoadFactor_StripSurcharge(MyN, MyS, iSur, DS, MyST, TempUserCode, SoilCase1, LCphrase, DR_Side, UseStandardFactorB, StandardFactor, eTab, OptRecordXML, MyXML)
        ' The elastic factor starts at the caller's value and can be reset to 1 by the rigidity
        ' branch further down.
        LoadFactorElastic = mElasticLoads
        EchoString &= LCphrase
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(eTab & LCphrase)
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(eTab & "Load Factor: LF= " & LoadFactor)
        ' The label "load." & iSur is the name the later standardized-factor fraction and
        ' applied-load lines refer back to.
        If OptRecordXML Then MyXML.Add_SimpleEqual("LF", "load." & iSur, Math.Round(LoadFactor, 3), " load factor")


        '############################## SHALLOW WALL ALONG STRIP ################################


        If MyS.WallIndexList.Contains(Windex) Then
            ' Surcharges that are not on the surface are checked at both end points against the
            ' ground elevation from Y_Surface. A 0.01 tolerance applies, so with ground at 10.00
            ' an end at 10.005 is kept and an end at 10.02 causes the whole surcharge to be
            ' dropped.
            If Not MyS.IsSurface Then
                ZSurface = Y_Surface(MyN, MyS.x(0), MyST, MyWinst, P3) 'find the z elevation of the ground surface at that point
                If MyS.z(0, MyN) > ZSurface + 0.01 Then
                    If OptRecordXML Then MyXML.Add_SimpleText("Surcharge is above ground surface at " & Math.Round(ZSurface, 3) & P3.GeneralInfo.UnitL & ". Surcharge ignored.")
                    Exit Sub
                End If
            Else
                'it is on the ground surface
            End If
            If Not MyS.IsSurface Then
                ZSurface = Y_Surface(MyN, MyS.x(1), MyST, MyWinst, P3) 'find the z elevation of the ground surface at that point
                If MyS.z(1, MyN) > ZSurface + 0.01 Then
                    If OptRecordXML Then MyXML.Add_SimpleText("Surcharge is above ground surface at " & Math.Round(ZSurface, 3) & P3.GeneralInfo.UnitL & ". Surcharge ignored.")
                    Exit Sub
                End If
            Else
                'it is on the ground surface
            End If


            ' The side comes from the strip's first x. At or left of the wall's x it counts as
            ' left; from the wall x plus 0.75 of its width onward it counts as right. For RES.x=10
            ' and W=2, x(0)>=11.5 gives the right side.
            If MyS.x(0) <= MyW.RES.x Then 'old style surcharges (below wall)
                XSurface = MyW.RES.x
                ' On the left, the reference ground elevation is the last point of the left
                ' surface profile. On the right it is the first point of the right surface
                ' profile.
                a = MyST.SurfaceL.GetUpperBound(0) 'surcharge location is on the left side of the wall
                ZSurface = MyST.SurfaceL(a).Y
                DistanceFromLeftSide = 1.0
                Windex_MyS = -1
                If OptRecordXML Then MyXML.Add_SimpleText("Surcharge located on the left side of the wall.")
            ElseIf MyS.x(0) >= MyW.RES.x + MyWinst.W * 0.75 Then  'old style surcharges (below wall)
                XSurface = (MyW.RES.x + MyWinst.W)
                a = (0)
                ZSurface = MyST.SurfaceR(0).Y 'surcharge location is on the right side of the wall
                DistanceFromLeftSide = 1.0
                Windex_MyS = 1
                If OptRecordXML Then MyXML.Add_SimpleText("Surcharge located on the right side of the wall.")
            End If

            ' Only X is fixed here; the elastic loop sets Dpoint.Y for each node.
            Dpoint.X = XSurface

            ' When the caller asks to ignore field surcharges, a surface field surcharge is
            ' dropped before any stress is changed.
            If MyS.IsFieldSurcharge And MyS.IsSurface Then
                If IgnoreFieldSurcargesB Then
                    If OptRecordXML Then MyXML.Add_SimpleText("Surcharge defined as field surcharge (ignored in these calculations).")
                    Exit Sub
                End If
            End If
            '################################### 'ADD FIELD SURCHARGES to vertical stresses
            If AddFieldSurchargesAsVerticalToWallB Then
                If MyS.IsFieldSurcharge And MyS.IsSurface Then
                    If OptRecordXML Then MyXML.Add_SimpleText("Surcharge defined as field surcharge and applied to vertical soil stresses:")

                    ' When the code's driving-earth factor is not 1, the load factor is divided by
                    ' it so that the safety factor is not counted twice. For example, LF=1.5 with
                    ' F_DriveEarth=1.5 applies the surcharge at factor 1.0.
                    DrivingFactor = 1.0
                    If LoadFactor <> 0.0 Then
                        If TempUserCode.S(0).F_DriveEarth <> 1.0 Then
                            DrivingFactor = TempUserCode.S(0).F_DriveEarth
                            If OptRecordXML Then MyXML.Add_SimpleText("Standardize load factor as safety factor is to be included on driving earth pressures:")
                            ' Records the standardized factor LF/F_DriveEarth as a fraction,
                            ' before the applied surcharge is computed.
                            If OptRecordXML Then MyXML.Add_TwoParameterFractionExtended("LF", "stand", "LF", "load." & iSur, vbNullString, "LF", "drive.Earth", vbNullString, Math.Round(LoadFactor / DrivingFactor, 3), " (standardized load factor)", Math.Round(LoadFactor, 3), 1.0, 1.0, Math.Round(DrivingFactor, 3))
                        End If
                    End If

                    'MAP DEFINED SURCHARGE BY ELEV and DISTANCE onto the ELEVATION of the ground surface.

                    If Windex_MyS = -1 Then
                        ' The left-side case takes the intensity stored at index 1 of Qz, and the
                        ' right-side case takes index 0. For Qz=10, LF=1.35 and DrivingFactor=1.35
                        ' the applied value is 10.
                        QVoptional = MyS.Qz(1, MyN) * LoadFactor / DrivingFactor 'assign surcharge magnitude to left side
                        If OptRecordXML Then
                            If DrivingFactor <> 1.0 Then
                                ' The label refers to the standardized factor only when a driving
                                ' factor other than 1 was actually divided out.
                                MyXML.Add_TwoParameterMultiply("q", "applied", "LF", "stand", MyS.Qz(1, MyN), vbNullString, Math.Round(QVoptional, 3), P3.GeneralInfo.UnitS & " (applied surcharge to vertical stress)")
                            Else
                                MyXML.Add_TwoParameterMultiply("q", "applied", "LF", "load." & iSur, MyS.Qz(1, MyN), vbNullString, Math.Round(QVoptional, 3), P3.GeneralInfo.UnitS & " (applied surcharge to vertical stress)")
                            End If
                        End If
                        ' A positive surcharge is added to every node at or below the reference
                        ' ground elevation. A negative one is added only to nodes above it. Both
                        ' the effective and total vertical stress arrays on that side change
                        ' together.
                        If QVoptional > 0 Then
                            If OptRecordXML Then MyXML.Add_SimpleEqual("Apply surcharge on left side below elevation Z", "sur", Math.Round(ZSurface, 3), " ")
                            For b = 0 To MyW.Nd
                                If (MyW.RES.EL(b) <= ZSurface) Then
                                    MyW.SvL(b, MyN) += QVoptional
                                    MyW.SvTL(b, MyN) += QVoptional
                                End If
                            Next
                        ElseIf QVoptional < 0 Then 'add to left side
                            If OptRecordXML Then MyXML.Add_SimpleEqual("Apply surcharge on left side above elevation Z", "sur", Math.Round(ZSurface, 3), " ")
                            For b = 0 To MyW.Nd
                                If (MyW.RES.EL(b) > ZSurface) Then
                                    MyW.SvL(b, MyN) += QVoptional
                                    MyW.SvTL(b, MyN) += QVoptional
                                End If
                            Next
                        End If

                    ElseIf Windex_MyS = 1 Then
                        ' Mirrors the left-side case, using the intensity at index 0 and the
                        ' right-side stress arrays.
                        QVoptional = MyS.Qz(0, MyN) * LoadFactor / DrivingFactor 'assign surcharge magnitude to right side
                        If OptRecordXML Then
                            If DrivingFactor <> 1.0 Then
                                MyXML.Add_TwoParameterMultiply("q", "applied", "LF", "stand", MyS.Qz(0, MyN), vbNullString, Math.Round(QVoptional, 3), P3.GeneralInfo.UnitS & " (applied surcharge to vertical stress)")
                            Else
                                MyXML.Add_TwoParameterMultiply("q", "applied", "LF", "load." & iSur, MyS.Qz(0, MyN), vbNullString, Math.Round(QVoptional, 3), P3.GeneralInfo.UnitS & " (applied surcharge to vertical stress)")
                            End If
                        End If
                        ' Same sign rule as the left side: positive values go to nodes at or below
                        ' the ground elevation, negative values to nodes above it.
                        If QVoptional > 0 Then
                            If OptRecordXML Then MyXML.Add_SimpleEqual("Apply surcharge on right side below elevation Z", "sur", Math.Round(ZSurface, 3), " ") 'add to right side
                            For b = 0 To MyW.Nd
                                If (MyW.RES.EL(b) <= ZSurface) Then
                                    MyW.SvR(b, MyN) += QVoptional
                                    MyW.SvTR(b, MyN) += QVoptional
                                End If
                            Next
                        ElseIf QVoptional < 0 Then
                            If OptRecordXML Then MyXML.Add_SimpleEqual("Apply surcharge on right side above elevation Z", "sur", Math.Round(ZSurface, 3), " ") 'add to right side
                            For b = 0 To MyW.Nd
                                If (MyW.RES.EL(b) > ZSurface) Then
                                    MyW.SvR(b, MyN) += QVoptional
                                    MyW.SvTR(b, MyN) += QVoptional
                                End If
                            Next
                        End If
                    End If

                    ' A surface field surcharge acts through the vertical stresses only; any other
                    ' surcharge goes on to its lateral pressure below.
                    Exit Sub
                End If
            End If


            ' Approaches 1 to 5 share one helper and differ only in flags. 1 uses the lateral-only
            ' angle. 2 uses the one-way projection. 3 is like 2 with the standard factor. 4 adds
            ' the conical load. 5 clears the lateral-only flag after the other settings.
            If OptUseDistributionApproach > 0 And OptUseDistributionApproach <= 5 Then

                Dim OptUseOnlyALateralDistributionAngle As Boolean = True
                Dim UseConeLoadA As Boolean = False
                Dim UseDistributionAngleB As Boolean = True

                ' The flag set here decides whether the report says "two way" (true) or "one
                ' direction" (false).
                If OptUseDistributionApproach = 2 Or OptUseDistributionApproach = 3 Then
                    OptUseOnlyALateralDistributionAngle = False 'standard factor with one way horizontal projection
                End If
                If OptUseDistributionApproach = 4 Then
                    UseConeLoadA = True
                    OptUseOnlyALateralDistributionAngle = True 'standard factor with full conical load
                    'only Coon c(1977) says FD is area x qz.
                End If
                If OptRecordXML Then
                    If OptUseOnlyALateralDistributionAngle Then
                        MyXML.Add_SimpleText("Surcharge is applied with two way distribution angle approach as Ka x qV at each wall node.")
                    Else
                        MyXML.Add_SimpleText("Surcharge is applied with one direction distribution angle approach as Ka x qV at each wall node.")
                    End If
                End If

                Dim UseStandardFactor As Boolean = False
                ' Only approach 3 turns on the standard factor.
                If OptUseDistributionApproach = 3 Then UseStandardFactor = True
                If OptUseDistributionApproach = 5 Then
                    'ignore the horizontal projection placing load only on the wall
                    OptUseOnlyALateralDistributionAngle = False
                End If
                ' The helper receives the strip angle from the first stage's first entry and the
                ' module-level SoilCodes(0). Exiting afterwards skips both the elastic loop and
                ' the final scratch message.
                StripSurcharges_ApplyFromVerticalStressAndKa(MyS,
                                                             MyW, MyST, DS, MyN, DS.Staging(0).S(0).STRIP_BETA,
                                                             LoadFactor, OptUseOnlyALateralDistributionAngle, UseStandardFactor, SoilCodes(0), UseConeLoadA, MySoils, MyB, OptUseDistributionApproach, MyWinst, P3)


                Exit Sub
            ElseIf OptUseDistributionApproach = 6 Then
                'now uses WMATA methods for determining the strip surcharge
                If OptRecordXML Then MyXML.Add_SimpleText("Surcharge is applied with WMATA methods.")
                ' Approach 6 hands all the lateral loading to the WMATA routine, passing the load
                ' factor computed above.
                MOD_WMATA.WMATA_METHODS.CalculateStripSurcharge(MyS, MyN, DR_Side, MyST, MyW, DS, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, LoadFactor, MyWinst, P3)
                Exit Sub
            ElseIf OptUseDistributionApproach = 7 Then 'NY DEP approach
                ' Approach 7 uses the same helper with the lateral-only angle and cone load both
                ' turned off.
                If OptRecordXML Then MyXML.Add_SimpleText("Surcharge with one way distribution angle approach as Ka x qV at each wall node according to NYC DEP chart")
                'trigg.dist. over width B
                StripSurcharges_ApplyFromVerticalStressAndKa(MyS, MyW, MyST, DS, MyN, DS.Staging(0).S(0).STRIP_BETA, LoadFactor, False, -1, SoilCodes(0), False, MySoils, MyB, OptUseDistributionApproach, MyWinst, P3)
                Exit Sub
            Else

                '########################################### INCLUDE ONLY LATERAL STRESS ###################################################################
                QV = MyS.Qz(0, MyN) 'use left vertical magnitude

                'note if the surcharge load is not on the GS no SH solutions
                Dim OnSurface As Boolean = MyS.IsSurface

                ' A surface strip evaluated with rigidity equations has its elastic factor forced
                ' to 1, whatever the user gave.
                If MyS.IsSurface = True And UseRigidityEquations = True Then

                    LoadFactorElastic = 1.0
                    If OptRecordXML Then
                        MyXML.Add_SimpleText("Surcharge is located on ground surface and equations with wall rigidity are assumed.")
                        MyXML.Add_SimpleEqual("Factor for elastic loads m", "LF.elastic", mElasticLoads, " set to 1")
                    End If


                End If

                ' The record lists the user's elastic factor only when it was not overridden to 1,
                ' then gives the combined factor LF times m.
                If OptRecordXML Then
                    If LoadFactorElastic <> 1.0 Then
                        MyXML.Add_SimpleEqual("Factor for elastic loads m", "LF.elastic", mElasticLoads, " (by user to account for wall rigidity)")

                        mElasticLoads = LoadFactorElastic
                    End If
                    MyXML.Add_TwoParameterMultiply("m", "loads", "LF", vbNullString, "m", "LF.elastic", Math.Round(LoadFactor * LoadFactorElastic, 3), " (combined load factor for surcharge)")
                End If

                ' MaxLoad and its node elevation are tracked only so the report can state the peak
                ' factored pressure; XwallMax holds an elevation, not an x.
                Dim MaxLoad As Double = 0.0
                Dim XwallMax As Double = MyW.RES.EL(0)

                'from x = 0 to H, no surcharge
                For b = 0 To MyW.Nd

                    'FROM FOR- x  = 0 to H
                    Dpoint.Y = MyW.RES.EL(b)

                    'only include on surcharges above the surcharge elevations
                    If MyW.RES.EL(b) <= CritElv And MyW.RES.EL(b) <= ZSurface Then

                        'SH_TO_LOAD: assign loads for stages on the wall itself after surcharges are calculated
                        POISSON = MyW.nPoissonI(b)

                        ' Only nodes at or below both CritElv and the reference ground elevation
                        ' get a load. Each node is evaluated twice, once with the I-side Poisson
                        ' ratio and once with the J-side ratio, and the two results feed QpresI
                        ' and QpresJ.
                        ELS1 = SH_StripLoad(MyS, MyN, Dpoint, POISSON, OnSurface, MyST, MyWinst, DS, UseRigidityEquations, CritElv, P3)
                        ' ELS1 is the pressure of the strip's own intensities (as for
                        ' Calculate_SH_StripLoads_AtPoint), e.g. ELS1=3, LF=1.2, m=1 gives dPI=3.6.
                        dPI = ELS1 * LoadFactor * LoadFactorElastic

                        ' The second pass repeats the same strip solution with the J-side ratio;
                        ' only Poisson's ratio differs between the two passes.
                        POISSON = MyW.nPoissonJ(b)

                        ELS1 = SH_StripLoad(MyS, MyN, Dpoint, POISSON, OnSurface, MyST, MyWinst, DS, UseRigidityEquations, CritElv, P3)

                        dPJ = ELS1 * LoadFactor * LoadFactorElastic
                        ' The peak is compared by absolute value, so dPI=-4 and dPJ=3 records 4 at
                        ' that node's elevation.
                        If Math.Max(Math.Abs(dPJ), Math.Abs(dPI)) > MaxLoad Then
                            MaxLoad = Math.Max(Math.Abs(dPJ), Math.Abs(dPI))
                            XwallMax = MyW.RES.EL(b)
                        End If

                        ' The += sums this surcharge onto pressures already placed there by
                        ' earlier calls.
                        MyW.QpresI(b, MyN) += dPI
                        MyW.QpresJ(b, MyN) += dPJ

                    End If
                Next


                If OptRecordXML Then
                    ' The peak line is written only when at least one node received a nonzero
                    ' factored pressure.
                    If MaxLoad > 0.0 Then
                        MyXML.Add_SimpleText("Surcharge " & iSur & ":" & MyS.Name & " is divided into smaller segments where line load solutions is applied:")
                        MyXML.Add_SimpleEqual("q", "h" & iSur & ".max.EL(" & Math.Round(XwallMax, 3) & ")", Math.Round(MaxLoad, 3), P3.GeneralInfo.UnitS & " (maximum factored horizontal surcharge on wall)")
                    End If

                End If

            End If

        End If
        ' This message is reached only by the elastic path or when the wall is not in the
        ' surcharge's wall list. QV is set only on the elastic path, and Dpoint.Y then holds the
        ' last node's elevation.
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(eTab & "Load Position: X" & iSur & "= " & Dpoint.X & " , Z" & iSur & "= " & Dpoint.Y & " Load Magnitude: Qv" & iSur & " = " & QV & vbCrLf)
    End Sub

End Module
End Namespace
