' Estimates tieback loads for a design section and turns them into prestress and tieback
' properties, finds or creates ring waler and cap beam sections from the wizard inputs, and swaps
' the ground and water levels between the two sides of the excavation. The routines change the
' DesignSection, stage list, waler and section lists and wall-section array passed ByRef, so every
' result lands in the caller's objects. The prestress routine reads each support's Index into
' P3.Tiebacks and its per-stage IsActive flags, so both must be set before it runs. For a right
' wall, it then copies the left wall's results across.
Option Explicit On

Imports DevExpress.Utils.Win
Imports DEEPEX2014.MOD_3D_DeepExMath
Imports DEEPEX2014.MOD_Abaqus
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_USERDEFINED
Imports DeepExLink_csharp
Imports DeepExScript
Imports DeepExLinkCsharp_Namespace
Imports Elegant.Ui
Imports ImageMagick
Imports Networker
Imports TopoMark.ProjectionTransforms

Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    '****************************************************************
    '*************************** SUPPORTS ***************************
    '****************************************************************
    Private Sub Wizard_GenerateTiebackProperties_Prestress( _
        ByRef ULT1 As Double, _
        ByRef PR1 As Double, _
        ByRef DS As DesignSection, _
        ByRef MyN As Integer, _
        ByRef MyB As Boring, _
        ByRef OptTiebackAreaB As Boolean, _
        ByRef OptApplyPrestressB As Boolean, _
        ByRef MyST As List(Of Stage), _
        ByRef P3 As Project3D_Deep _
        )

        ' Shared loop counters: j first counts the collected left-wall supports and is later
        ' reused for the right-wall matching loop.
        Dim i As Integer, k As Integer, j As Integer, m As Integer, W As Integer, nSup As Integer

        Dim MyCurrentEL As Double
        Dim MyCurrentElLeft As Double
        Dim MyCurrentElRight As Double
        Dim MyLoad() As Double
        Dim Spacing() As Double
        Dim Ang() As Integer
        Dim Load() As Double
        Dim Ptb() As Double
        Dim n() As Integer

        Dim YS As Double
        Dim YG As Double
        Dim QH As Double
        Dim QV As Double
        Dim ESF As Double
        Dim QVv As Double
        Dim PsiZ As Double
        Dim Y01 As Double
        Dim Y02 As Double

        Dim TiebackSumLoads() As Double
        Dim TiebackNumberOfIterations() As Integer
        Dim TiebackAreaMinimum_Prestressed() As Double
        Dim TiebackAreaMinimum As Double

        Dim MyFailLevel As Double
        Dim MyUplift As Double

        Dim MyDI As Integer

        Try
            ' With no supports the routine returns before the right-wall mirroring further down.
            nSup = DS.Supports.Count - 1
            If nSup < 0 Then Exit Sub

            'BALLPARK BASED ON ACTIVE AND PASSIVE EARTH PRESSURE UP TO DREDGE LEVEL
            MyCurrentElLeft = Math.Min(MyST(MyN).SurfaceL(MyST(MyN).SurfaceL.GetUpperBound(0)).Y, MyST(MyN).SurfaceR(0).Y)
            ' The left and right elevations are the lower and higher of the end point of SurfaceL
            ' and the start point of SurfaceR, both for stage MyN.
            MyCurrentElRight = Math.Max(MyST(MyN).SurfaceL(MyST(MyN).SurfaceL.GetUpperBound(0)).Y, MyST(MyN).SurfaceR(0).Y)

            ' The water elevation used for pressures is the higher of the two stage water levels.
            MyCurrentEL = Math.Max(DS.Staging(0).S(MyN).Water.Z, DS.Staging(0).S(MyN).Water.Zexc)

            YS = Math.Max(MyCurrentEL - MyCurrentElLeft, 0)
            YG = DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
            ' ESF is the water pressure at the lower ground surface, for example 3 m of water
            ' above it times YG.
            ESF = YS * YG

            MyFailLevel = SVE(P3.Slabs, MyN, DS.Staging(0).MyWall.X, MyCurrentElLeft, MyCurrentEL, ESF, _
                              DS.Staging(0).S(MyN), MyB, DS.Staging(0).MyWall, False, DS.ProjectInfo.UnitSystem, _
                              P3.Soils, DS, False, DS.UseCustomLineMode, _
                              MOD_SoilCodes.SoilCodes(0), False, P3)


            ' MyUplift is the load per unit height that is later multiplied by each support's
            ' tributary span.
            MyUplift = MyFailLevel * ULT1
            j = -1
            ' Only supports on wall 0 are collected, in list order; Ang keeps each one's position
            ' in DS.Supports.
            For W = 0 To nSup
                If DS.Supports(W).WallIndex = 0 Then
                    j += 1
                    ReDim Preserve Ang(j)
                    ReDim Preserve Ptb(j)
                    ReDim Preserve Load(j)
                    ReDim Preserve n(j)
                    ReDim Preserve MyLoad(j)
                    ReDim Preserve Spacing(j)
                    Ang(j) = W
                    Ptb(j) = DS.Supports(W).Z
                    n(j) = DS.Supports(W).Type
                    MyLoad(j) = DS.Supports(W).S

                    ' Despite its name, Spacing holds the support angle converted from degrees to
                    ' radians, used for the 1/|cos| factor below.
                    Spacing(j) = Math.PI * DS.Supports(W).Angle / 180
                End If
            Next
            If j < 0 Then Exit Sub


            ' A sentinel entry at the lower ground elevation is appended so the last real support
            ' has a next level for its half-span below. MyLoad and Spacing are not extended, so
            ' they are never read at index j.
            j = j + 1
            ReDim Preserve Ang(j)
            ReDim Preserve Ptb(j)
            ReDim Preserve Load(j)
            ReDim Preserve n(j)
            ' Load is cleared to j+1 zeros here, before any load is written.
            ReDim Load(j)


            Ang(j) = -1
            Ptb(j) = MyCurrentElLeft
            n(j) = -1

            m = 0

            ' For the top support, the span above it reaches up to the higher ground surface, and
            ' three quarters of that height is counted.
            QVv = Math.Max(MyCurrentElRight - Ptb(m), 0)
            ' Half the gap to the next support (or to the sentinel) is taken below. Example:
            ' supports at 10 and 6 give Y01 = 2.
            Y01 = 0.5 * (Ptb(m) - Ptb(m + 1))
            Load(m) = (((Y01 + QVv * 0.5) + QVv * 0.25) * MyUplift)
            ' Y02 and PsiZ are the top and bottom of the tributary band, both capped at the water
            ' level, so the band is dry when it lies above the water.
            Y02 = Math.Min(Ptb(m) + QVv, MyCurrentEL)
            PsiZ = Math.Min(Ptb(m) - Y01, MyCurrentEL)

            QH = (MyCurrentEL - Y02) * YG
            QV = (MyCurrentEL - PsiZ) * YG

            ' Adds the water pressures at the band's top and bottom, summed and multiplied by the
            ' wet height of the band; this is zero when the band lies entirely above water.
            Load(m) += 2 * (QH + QV) * Math.Max(Y02 - PsiZ, 0) / 2

            ' Unlike the intermediate supports, the top support's load is not divided by the
            ' cosine of its angle.
            Load(m) *= MyLoad(m)
            If j > 1 Then
                ' Each intermediate support takes half the gap above and half the gap below.
                ' Example: levels 10, 6 and sentinel 2 give 2 + 2 = 4 times MyUplift at the
                ' support at 6.
                For m = 1 To j - 1
                    'in between
                    QVv = 0.5 * (Ptb(m - 1) - Ptb(m))
                    Y01 = 0.5 * (Ptb(m) - Ptb(m + 1))
                    Load(m) = ((Y01 + QVv)) * MyUplift
                    Y02 = Math.Min(Ptb(m) + QVv, MyCurrentEL)
                    PsiZ = Math.Min(Ptb(m) - Y01, MyCurrentEL)

                    QH = (MyCurrentEL - Y02) * YG
                    QV = (MyCurrentEL - PsiZ) * YG

                    Load(m) += 2 * (QH + QV) * Math.Max(Y02 - PsiZ, 0) / 2

                    Load(m) *= MyLoad(m)
                    ' Dividing by |cos(angle)| turns the horizontal load into a load along the
                    ' inclined tieback. At 30 degrees the factor is about 1.155.
                    Load(m) *= (1 / Math.Abs(Math.Cos(Spacing(m))))

                Next
            End If


            ReDim TiebackSumLoads(P3.Tiebacks.GetUpperBound(0))
            ReDim TiebackNumberOfIterations(P3.Tiebacks.GetUpperBound(0))
            ReDim TiebackAreaMinimum_Prestressed(P3.Tiebacks.GetUpperBound(0))
            ' A value of -1 marks tieback sections that no support uses; only sections marked 1
            ' below get properties.
            For W = 0 To TiebackNumberOfIterations.GetUpperBound(0)
                TiebackNumberOfIterations(W) = -1
            Next


            For W = 0 To j - 1
                If n(W) = 0 Then

                    k = DS.Supports(Ang(W)).Index


                    ' Several supports can share one tieback section through Index; the section
                    ' keeps the largest load, not the sum.
                    TiebackSumLoads(k) = Math.Max(Load(W), TiebackSumLoads(k))
                    TiebackNumberOfIterations(k) = 1
                End If
            Next

            Dim ST As Integer

            Dim MyTieEff As Double
            MyTieEff = 1.1111111111111112
            For W = 0 To TiebackNumberOfIterations.GetUpperBound(0)
                If TiebackNumberOfIterations(W) > 0 Then
                    TiebackAreaMinimum = Tieback_Amin(P3.Tiebacks(W), Math.Abs(TiebackSumLoads(W)), OptTiebackAreaB, DS.ProjectInfo, OptTiebackAreaB, OptTiebackAreaB, True, MyTieEff, DS.SizeStandard, DS.MySupportSteelCodeULT)
                    ' Every used tieback section is renamed by its array position, for example
                    ' "Section-2".
                    P3.Tiebacks(W).Name = "Section-" & W

                    If OptTiebackAreaB = True Then
                        ' Fmax is derived from the ULT steel code of the first design section,
                        ' while Fall is derived from the tieback's own AllSTR. Both are rounded to
                        ' two decimals.
                        P3.Tiebacks(W).Fmax = Math.Round(TiebackFmax(P3.Tiebacks(W), DS.ProjectInfo, SteelCodes(P3.DesignSections(0).MySupportSteelCodeULT).Rtb), 2)
                        P3.Tiebacks(W).Fall = Math.Round(TiebackFmax(P3.Tiebacks(W), DS.ProjectInfo, P3.Tiebacks(W).AllSTR), 2)
                    End If

                    TiebackAreaMinimum_Prestressed(W) = Math.Round(TiebackSumLoads(W) * PR1 / ULT1, 0)
                End If
            Next


            ST = DS.GetNumberOfStages


            ' The upper bound minus one skips the sentinel entry, whose Ang of -1 would not index
            ' a support.
            For W = 0 To Ang.GetUpperBound(0) - 1
                If DS.Supports(Ang(W)).Type = 0 Then
                    MyDI = DS.Supports(Ang(W)).Index

                    If TiebackNumberOfIterations(MyDI) > 0 Then
                        For k = 0 To ST
                            If DS.Supports(Ang(W)).IsActive(k) = True Then
                                DS.Supports(Ang(W)).IsPrestressed(k) = OptApplyPrestressB
                                ' Prestress is the support load scaled by PR1/ULT1 and rounded to
                                ' a whole number. For example, a load of 100 with PR1 0.6 and ULT1
                                ' 1.5 gives 40.
                                DS.Supports(Ang(W)).Prestress(k) = Math.Round(Load(W) * PR1 / ULT1, 0)

                                ' Only the first stage in which the support is active gets the
                                ' prestress.
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next

        Catch ex As Exception
            ' Any exception during load estimation is swallowed, and execution still falls through
            ' to the right-wall copy below.
            nSup = -1
        End Try
        'assign prestress to all tieback and conncetion levels
        If DS.UseRightWall = False Then Exit Sub
        If MyProblemType = 6 Then Exit Sub

        For i = 0 To DS.Supports.Count - 1
            ' Each right-wall support takes its values from the first left-wall tieback at exactly
            ' the same elevation Z. Supports whose elevations differ by any amount are left
            ' unchanged.
            If DS.Supports(i).WallIndex = 1 And DS.Supports(i).WallIndexEnd = -1 Then
                For j = 0 To DS.Supports.Count - 1
                    If DS.Supports(j).WallIndex = 0 And DS.Supports(j).WallIndexEnd = -1 Then
                        If DS.Supports(j).Type = 0 And DS.Supports(j).Z = DS.Supports(i).Z Then
                            DS.Supports(i).Index = DS.Supports(j).Index
                            For k = 0 To DS.Supports(0).IsActive.GetUpperBound(0)

                                DS.Supports(i).Prestress(k) = DS.Supports(j).Prestress(k)
                                ' On the right wall, a stage counts as prestressed wherever the
                                ' copied prestress is nonzero, independent of OptApplyPrestressB.
                                DS.Supports(i).IsPrestressed(k) = Not (DS.Supports(j).Prestress(k) = 0)

                            Next

                            Exit For
                        End If
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Finds a ring waler support that uses a section matching the wizard's steel or concrete ring
    ''' input, or creates the section and support, and returns its index in W through iWalerSupport.
    ''' On exit the index is never -1, because a missing match always ends in a new entry. Creating
    ''' a support reads the last existing entry of W, so W must not be empty.
    ''' </summary>
    Private Sub Wizard_GenerateRingWalerSection(ByRef FRM As FRM_Wizard, ByRef W As List(Of WaleSupport), ByRef SEC As List(Of WaleSection), ByRef iWalerSupport As Integer, ByRef DS As DesignSection, Optional WalerRingType As Integer = 1)

        Dim i As Integer, k As Integer, iWaleType As Integer
        Dim EXI As Boolean
        Dim iSupport As Integer

        iWaleType = W.Count - 1
        k = -1
        If FRM.RB_CircWaler_Steel.Checked = True Then
            For i = 0 To SEC.Count - 1
                ' A steel match needs a plain, single, non-channel beam whose section name equals
                ' the combo text exactly.
                If SEC(i).Type = 0 And SEC(i).IsChannel = False And SEC(i).UseMultipleBeams = False Then
                    If FRM.CBX_RING_SteelSection.Text = SEC(i).BM.Section Then

                        k = i

                        Exit For

                    End If
                End If
            Next i
        Else

            ' TXT_RING_H is matched against the concrete width Bf and TXT_RING_Thick against the
            ' height H, using exact Double equality.
            Dim TXTOutterBF As Double = CDbl(FRM.TXT_RING_H.Text)
            Dim TXTOutterH As Double = CDbl(FRM.TXT_RING_Thick.Text)
            For i = 0 To SEC.Count - 1
                If SEC(i).Type = 1 Then
                    ' Concrete sections without an SL object get an empty one here, so the list is
                    ' changed even when nothing matches.
                    If IsNothing(SEC(i).SL) Then SEC(i).SL = New ConcreteSection(0)

                    If TXTOutterBF = SEC(i).SL.Bf And TXTOutterH = SEC(i).SL.H Then
                        k = i
                        Exit For
                    End If
                End If
            Next i
        End If


        EXI = False
        iSupport = -1
        If k < 0 = False Then

            For i = 0 To W.Count - 1
                ' A reused support must have the requested ring type, RadiusType 0 and the matched
                ' section index.
                If W(i).Type = WalerRingType And W(i).RadiusType = 0 Then
                    If W(i).SectionIndex = k Then
                        iSupport = i
                        EXI = True

                        GoTo JUMP01
                    End If
                End If
            Next i
        End If
        If EXI = False Then

            k = SEC.Count - 1
            k = k + 1
            Dim s10 As String = " "
            SEC.Add(New WaleSection)

            ' k ends up as the index of the section just added.
            k = SEC.Count - 1
            SEC(k).SL = New ConcreteSection(0)

            If FRM.RB_CircWaler_Steel.Checked = True Then

                SEC(k).Type = 0
                s10 = CBX_RING_SteelSection.Text
                GetSteelBeamFromDataBaseNew(s10, SEC(k).BM, ReadMetricSteelMemberDatabase, DS.ProjectInfo.UnitSystem, True)
                SEC(k).Name = s10
            Else
                SEC(k).Type = 1
                SEC(k).SL.H = CDbl(FRM.TXT_RING_Thick.Text)
                SEC(k).SL.Bf = CDbl(FRM.TXT_RING_H.Text)
                SEC(k).SL.Tw = SEC(k).SL.Bf
                SEC(k).SL.A = SEC(k).SL.H * SEC(k).SL.Bf
                SEC(k).Name = "RE" & FRM.TXT_RING_H.Text & "x" & FRM.TXT_RING_Thick.Text
                ' A new concrete ring gets default reinforcement: six Rebars(6) bars top and
                ' bottom, Rebars(1) stirrups, and cover and spacing of 2 and 8 base units
                ' converted to the project unit system.
                SEC(k).SL.RStop(0).N = 6
                SEC(k).SL.RStop(0).R = Rebars(6)
                SEC(k).SL.RStop(0).C = 2 * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                SEC(k).SL.RSbot(0).N = 6
                SEC(k).SL.RSbot(0).R = Rebars(6)
                SEC(k).SL.RSbot(0).C = SEC(k).SL.RStop(0).C
                SEC(k).SL.Rv = Rebars(1)
                SEC(k).SL.Sh = 8 * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                SEC(k).SL.Sv = SEC(k).SL.Sh
                ' A combo box with no selection (-1) falls back to steel material 0.
                SEC(k).SteelMatIndex = Math.Max(CBX_RingSteelMat.SelectedIndex, 0)
            End If


            iWaleType = W.Count
            W.Add(New WaleSupport)
            ' The new support is paired with the previously last entry before its ring-specific
            ' fields are set, so any field not set here comes from that entry.
            W(iWaleType - 1).Copy(W(iWaleType))
            W(iWaleType).Type = WalerRingType
            W(iWaleType).RadiusType = 0
            W(iWaleType).Name = "Ring " & SEC(k).Name
            W(iWaleType).SectionIndex = k

            iSupport = iWaleType
        End If
JUMP01:
        iWalerSupport = iSupport
    End Sub
    ''' <summary>
    ''' Reuses a cap-beam wall section (WallType 4) whose width matches TXT_CAP_B to three decimals,
    ''' or appends one built from W(0). It then adds a wall element of height TXT_CAP_H below the
    ''' wall top that uses this section in every stage. W is ByRef because ReDim Preserve replaces
    ''' the caller's array.
    ''' </summary>
    Private Sub Wizard_GenerateRingCapBeam(ByRef FRM As FRM_Wizard, ByRef DS As DesignSection, ByRef W() As Wall)
        Dim myI As Integer = -1, i As Integer
        Dim myType As Integer
        Dim myInputB As Double = CDbl(TXT_CAP_B.Text)
        Dim nStages As Integer
        Dim MyElevation As Double

        For i = 0 To W.GetUpperBound(0)
            If W(i).WallType = 4 Then
                If Math.Round(W(i).W, 3) = Math.Round(myInputB, 3) Then
                    myI = i
                    GoTo JUMP01
                End If
            End If
        Next i
        myType = W.GetUpperBound(0)
        myType += 1
        ReDim Preserve W(myType)
        CopyWallSection(W(0), W(myType), False, False, False)
        W(myType).Name = "CAP BEAM"
        W(myType).WallType = 4
        W(myType).WallTypeClassIndex = ProblemType_3D_ArbitaryPerimeter
        W(myType).W = myInputB
        ' The diaphragm height is the input width divided by ConvDX, and its area and Ixx =
        ' Bf*H^3/12 follow from it.
        W(myType).Diaphragm(0).H = myInputB / Project3D.GeneralInfo.ConvDX
        W(myType).Diaphragm(0).A = W(myType).Diaphragm(0).Bf * W(myType).Diaphragm(0).H
        W(myType).Diaphragm(0).Ixx = 1 / 12 * W(myType).Diaphragm(0).Bf * W(myType).Diaphragm(0).H ^ 3
        ' At least one top and one bottom bar are kept, even if W(0) had none.
        W(myType).Diaphragm(0).RStop(0).N = Math.Max(W(myType).Diaphragm(0).RStop(0).N, 1)
        W(myType).Diaphragm(0).RSbot(0).N = Math.Max(W(myType).Diaphragm(0).RSbot(0).N, 1)
        PassMultipleDiaphragmProperties(W(myType))
        myI = myType


JUMP01:

        'add the rigid element
        MyElevation = DS.Staging(0).MyWall.Top - CDbl(TXT_CAP_H.Text)

        AddNewWallElement(DS, 0, 1, 0, DS.Staging(0).MyWall.Top, MyElevation)
        myType = DS.WallElements.Count - 1
        nStages = DS.GetNumberOfStages
        For i = 0 To nStages
            DS.WallElements(myType).WallProperty(i) = myI
            ' The wall top moves down to the bottom of the cap beam. This is reassigned on each
            ' pass but gives the same value.
            DS.Staging(0).MyWall.Top = MyElevation
        Next
    End Sub
    ''' <summary>
    ''' Swaps ground and water levels between the two sides for every stage of both stagings,
    ''' counting stages from 0 to GetNumberOfStages inclusive.
    ''' </summary>
    Private Sub Wizard_ReverseExcavationSides(ByRef DS As DesignSection)
        Dim i As Integer
        Dim ns As Integer
        ns = DS.GetNumberOfStages
        For i = 0 To ns
            Wizard_ReverseStageSurfaceELs(DS.Staging(0).S(i))
            Wizard_ReverseStageSurfaceELs(DS.Staging(1).S(i))
        Next i
        Wizard_ReverseWaterLevels(DS.Staging(0).S)
        Wizard_ReverseWaterLevels(DS.Staging(1).S)
    End Sub

    Private Sub Wizard_ReverseStageSurfaceELs(ByRef S As Stage)
        Dim i As Integer, OldLeft As Double, OldRight As Double
        ' The first point of each side is saved before either loop runs; the second loop would
        ' otherwise read values the first loop has just overwritten.
        OldLeft = S.SurfaceL(0).Y
        OldRight = S.SurfaceR(0).Y
        For i = 0 To S.SurfaceL.GetUpperBound(0)
            ' Each side becomes flat at the other side's first elevation. Example: L = [5,4] and R
            ' = [0,1] become L = [0,0] and R = [5,5].
            S.SurfaceL(i).Y = OldRight
        Next i
        For i = 0 To S.SurfaceR.GetUpperBound(0)
            S.SurfaceR(i).Y = OldLeft
        Next i
    End Sub
    Private Sub Wizard_ReverseWaterLevels(ByRef ST As List(Of Stage))
        Dim i As Integer
        For i = 0 To ST.Count - 1
            SwapValues(ST(i).Water.Z, ST(i).Water.Zexc)
            ' After the swap, every stage's water type is set to 2.
            ST(i).Water.Type = 2
        Next i
    End Sub


End Class
End Namespace
