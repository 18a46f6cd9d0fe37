' Defines settlement-based acceptance criteria for axially loaded piles and turns each criterion
' into a straight load–settlement limit line. Each criterion stores an offset a and the
' multipliers bP and bS, which apply to a plate diameter and a shaft diameter; ReturnYatP adds the
' elastic shortening P/Kpile to that offset. The SetPYgraph overloads derive the diameters and the
' pile stiffness from helical or non-helical pile data, then pass them to the two-point overload.
' The preset routines set their values in inches and then rescale them to the project's
' displacement unit. The remaining members copy, add, delete and serialize arrays of criteria.
Imports DEEPEX2014.ModMain
Namespace DEEPEX2014
Public Module MOD_PileAcceptanceCriteria

    Public Class PileSettlementAcceptance
        Public Name As String = "Elastic"
        ''' <summary>
        ''' Constant settlement offset, converted from inches by ModifyStandarUnits; bP and bS below
        ''' are not converted because they multiply diameters that already carry the length unit.
        ''' </summary>
        Public a As Double = 0.0#
        Public bP As Double = 0.0#
        Public mEL As Double = 1.0#
        Public bS As Double
        ''' <summary>
        ''' Selects how SetPYgraph reduces several helix plates to one Dp: 0 averages them, 1 takes
        ''' the first plate, 2 takes the largest.
        ''' </summary>
        Public DplateType As Integer = 0
        Public DetermineLoad As Boolean = False
        Public IsUltimateCriterion As Boolean = False
        Public IsActive As Boolean = True
        Public IsVisible As Boolean = True
        ''' <summary>
        ''' When set, ReturnYatP caps the diameter-dependent offset at MaxNetSettlement before
        ''' adding the elastic shortening.
        ''' </summary>
        Public HasMaxNetSettlement As Boolean
        Public MaxNetSettlement As Double
        ''' <summary>
        ''' Selector codes accepted by SetCriteria; DplateType uses its own separate codes.
        ''' </summary>
        Public Const TYPE_ELASTIC = 0
        Public Const TYPE_ICC_AC358 = 1
        Public Const TYPE_DAVISSON = 2
        Public Const TYPE_NYC_Helical_2011_011 = 3
        Public Const TYPE_BUTLER_HOY = 4
        ''' <summary>
        ''' When set, ReturnYatP drops the whole offset and returns only P/Kpile.
        ''' </summary>
        Public DefineFromSlope As Boolean
        Public mSlope As Double
        Public MyColor As Color
        ''' <summary>
        ''' Replaces PS with a new two-element array holding an Elastic criterion at index 0 and an
        ''' ICC-AC358 criterion at index 1, because the loop index doubles as the TYPE_ code.
        ''' </summary>
        Public Sub SetDefaultCriteria(ByRef PS() As PileSettlementAcceptance, ByRef MyU As Integer)
            ReDim PS(1)
            For i = 0 To 1
                PS(i) = New PileSettlementAcceptance
                Call PS(i).SetCriteria(i, MyU)
            Next i
        End Sub
        ''' <summary>
        ''' Codes outside 0 to 4 leave the instance unchanged.
        ''' </summary>
        Public Sub SetCriteria(ByRef TYPE As Integer, ByRef MyU As Integer)
            Select Case TYPE
                Case TYPE_ELASTIC
                    Call SetFrom_Elastic()
                Case TYPE_ICC_AC358
                    Call SetFrom_ICC_AC358(MyU)
                Case TYPE_DAVISSON
                    Call SetFrom_Davisson(MyU)
                Case TYPE_NYC_Helical_2011_011
                    Call SetFrom_NYC_2011_011(MyU)
                Case TYPE_BUTLER_HOY
                    Call SetFrom_ButlerHoy(MyU)
            End Select
        End Sub
        ''' <summary>
        ''' Resets to a pure elastic line: every offset term is zero, so ReturnYatP gives just
        ''' P/Kpile.
        ''' </summary>
        Public Sub SetFrom_Elastic()
            bP = 0.0#
            mEL = 1.0#
            a = 0.0#
            bS = 0.0#
            Name = "Elastic"
            DplateType = 0
            DetermineLoad = False
            IsUltimateCriterion = False
            HasMaxNetSettlement = False
            MaxNetSettlement = 0.75
            DefineFromSlope = False
            IsActive = True
            IsVisible = True
            MyColor = Color.LightGray
        End Sub
        ''' <summary>
        ''' With bP = 0.1 and DplateType 1, the offset is 10% of the first plate diameter; for
        ''' example, a 10 in first plate gives 1.0 in plus elastic shortening.
        ''' </summary>
        Public Sub SetFrom_ICC_AC358(ByRef MyU As Integer)
            '58.6.2 in AC385 - 2000
            Name = "ICC-AC358"
            a = 0.0#
            bP = 0.1
            mEL = 1.0#                          'length correction factor
            DplateType = 1
            DetermineLoad = True
            IsUltimateCriterion = True
            HasMaxNetSettlement = False
            MaxNetSettlement = 0.75
            ' Must run after a, MaxNetSettlement and mSlope hold their inch values, since it
            ' scales whatever is currently stored; a second call would scale them again.
            ModifyStandarUnits(MyU)
            MyColor = Color.DarkGreen
            DefineFromSlope = False
        End Sub
        Public Sub SetFrom_Davisson(ByRef MyU As Integer)
            '58.6.3 in AC385 - 2000
            'Limiting net settlement, in inches (mm) = 0.15 + PD/120AE + DD/120
            Name = "Davisson"
            ' With a = 0.15 in and bS = 1/120, a 12 in shaft gives an offset of 0.15 + 0.1 = 0.25
            ' in before elastic shortening; because bP is 0, Dp has no effect.
            a = 0.15
            bP = 0.0#
            bS = 1 / 120
            mEL = 1.0#                          'length correction factor
            DplateType = 2
            DetermineLoad = True
            IsUltimateCriterion = True
            HasMaxNetSettlement = False
            MaxNetSettlement = 0.75
            ModifyStandarUnits(MyU)
            MyColor = Color.Green
            DefineFromSlope = False
        End Sub
        Public Sub SetFrom_NYC_2011_011(ByRef MyU As Integer)
            Name = "New York City 2011-011"
            a = 0.0#
            bP = 0.1  '10% of the tip
            mEL = 1.0#
            mEL = 1.0#                          'length correction factor
            DplateType = 0
            DetermineLoad = True
            IsUltimateCriterion = True
            ' Caps the 10%-of-plate offset at 0.75 in: an average plate of 10 in gives 1.0 in,
            ' which is limited to 0.75.
            HasMaxNetSettlement = True
            MaxNetSettlement = 0.75
            ModifyStandarUnits(MyU)
            MyColor = Color.Green
            DefineFromSlope = False
        End Sub
        Public Sub SetFrom_ButlerHoy(ByRef MyU As Integer)
            Name = "Butler-Hoy"
            a = 0.0#
            bP = 0.1
            mEL = 1.0#
            mEL = 1.0#                          'length correction factor
            DplateType = 0
            DetermineLoad = True
            IsUltimateCriterion = True
            HasMaxNetSettlement = False
            MaxNetSettlement = 0.75
            ' ReturnYatP then ignores a, bP and bS and returns the elastic line only; mSlope is
            ' scaled below by both the displacement ratio and the S ratio.
            DefineFromSlope = True
            mSlope = 0.025
            ModifyStandarUnits(MyU)
            MyColor = Color.Green
        End Sub
        Public Sub ModifyStandarUnits(ByRef MyU As Integer)
            'convert a displacement which is defined in inches to the MyU displacement unit
            If MyU > 1 Then
                ' The factor is the ratio of the Dx entries at index 0 and index MyU - 1; a MyU of
                ' 0 or 1 skips conversion and leaves the inch values.
                Dim FACTOR As Double = UnitConvert(0).Dx / UnitConvert(MyU - 1).Dx
                a *= FACTOR
                MaxNetSettlement *= FACTOR
                ' mSlope is a ratio of displacement to another quantity, so it takes the
                ' displacement factor times the matching ratio of the S entries.
                mSlope *= FACTOR * UnitConvert(0).S / UnitConvert(MyU - 1).S
            End If
        End Sub
        Public Sub ModifyUnits(ByRef Utemp As UnitConversion)
            ' Only a is scaled here; MaxNetSettlement and mSlope are left as they are.
            a *= Utemp.Dx
        End Sub
        ''' <summary>
        ''' Returns the settlement limit at load P. Example: a = 0, bP = 0.1, Dp = 10, P = 100 and
        ''' Kpile = 200 give 1.0 + 0.5 = 1.5. MyI is not read.
        ''' </summary>
        Public Function ReturnYatP(ByRef P As Double, ByRef Dp As Double, ByRef Ds As Double, ByRef Kpile As Double, ByRef MyI As ProjectInformation)
            'Dp the characteristic diameter of the plate
            'Ds the characteristic diameter of the shaft
            Dim Y As Double = a + bP * Dp + bS * Ds + P / Kpile
            If HasMaxNetSettlement Then
                'overriding the disp value
                Dim YY As Double = Math.Min(a + bP * Dp + bS * Ds, MaxNetSettlement) + P / Kpile
                ' Because YY never exceeds Y, the net effect is an offset limited to
                ' MaxNetSettlement; for example, an offset of 1.0 with a cap of 0.75 gives 0.75 +
                ' P/Kpile.
                Y = Math.Min(YY, Y)
            End If
            ' Checked last, so it also overrides the cap.
            If DefineFromSlope Then
                Y = P / Kpile
            End If
            Return Y
        End Function
        Public Sub SetPYgraphPYresponse(ByRef PY As PYresponse, ByRef Pult As Double, ByRef MyI As ProjectInformation, ByRef HP As Helical_Pile, ByRef H As Helical_Anchor, ByRef HA As Helical_Analysis_Settings, ByVal MyN As Integer, ByRef HRES As HelicalPileResults)
            ' Hands the curve arrays of PY to the helical overload, which replaces them.
            Call SetPYgraph(PY.Y, PY.P, Pult, MyI, HP, H, HA, MyN, HRES)
        End Sub
        Public Sub SetPYgraphPYresponseNH(ByRef PY As PYresponse, ByRef Pult As Double, ByRef MyI As ProjectInformation, ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByVal MyN As Integer, ByRef LoadType As Integer, ByRef HRES As HelicalPileResults, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial, ByRef NonHelicalSections As List(Of Object), ByRef Timber() As StructuralMaterial)
            Call SetPYgraphNH(PY.Y, PY.P, Pult, MyI, HP, HA, MyN, LoadType, HRES, Concrete, RebarSteel, NonHelicalSections, Timber)
        End Sub
        Public Sub SetPYgraph(ByRef Y() As Double, ByRef P() As Double, ByRef Pult As Double, ByRef MyI As ProjectInformation, ByRef HP As Helical_Pile, ByRef H As Helical_Anchor, ByRef HA As Helical_Analysis_Settings, ByVal MyN As Integer, ByRef HRES As HelicalPileResults)
            ' The old arrays are discarded so the two-point overload can reallocate them.
            Y = Nothing
            P = Nothing
            Dim Ds As Double = H.Dp
            ' Without grout, the shaft diameter comes from H.Dp; a grouted shaft uses the grout
            ' diameter instead, which feeds the bS term.
            If HP.ShaftIsGrouted Then
                Ds = HP.ShaftGroutDiameter
            End If
            ' Axial shaft stiffness over the fixed plus free length; the external length is passed
            ' increased by 1.0.
            Dim Kpile As Double = PileAnalysisCalculator.Kaxial_Shaft(MyN, H, HP.Lfix + HP.Lfree, HA, MyI, HA.Settlement_IncludeCorrosion, False, HP.Lexternal + 1.0#, HP, HRES)
            Dim Dp As Double
            Select Case DplateType
                Case 0
                    'average
                    For J = 0 To HP.MyPlates.GetUpperBound(0)
                        Dp += HP.MyPlates(J).D
                    Next
                    ' Example: plates of 8, 10 and 12 give 30 / 3 = 10, because GetUpperBound
                    ' returns the count minus one.
                    Dp /= 1 + (HP.MyPlates.GetUpperBound(0))
                Case 1
                    'first
                    Dp = HP.MyPlates(0).D
                Case 2
                    'biggest
                    For J = 0 To HP.MyPlates.GetUpperBound(0)
                        ' Dp starts at zero, so the largest positive plate diameter wins.
                        Dp = Math.Max(Dp, HP.MyPlates(J).D)
                    Next
            End Select
            ' Dp stays zero for any DplateType other than 0, 1 or 2.
            Call SetPYgraph(Y, P, Pult, MyI, Dp, Ds, Kpile)
        End Sub
        Public Sub SetPYgraph(ByRef Y() As Double, ByRef P() As Double, ByRef Pult As Double, ByRef MyI As ProjectInformation, ByRef Dp As Double, ByRef Ds As Double, ByRef Kpile As Double)
            'kpile stiffness kN/mm(unit)
            'Dp the characteristic diameter of the plate
            'Ds the characteristic diameter of the shaft
            ReDim Y(1), P(1)
            ' Point 0 is the settlement at zero load, which is the offset alone; point 1 is at
            ' Pult. Example: an offset of 0.25, Pult = 100 and Kpile = 200 give Y = {0.25, 0.75}
            ' and P = {0, 100}.
            Y(0) = ReturnYatP(0.0#, Dp, Ds, Kpile, MyI)
            Y(1) = ReturnYatP(Pult, Dp, Ds, Kpile, MyI)
            P(0) = 0.0#
            P(1) = Pult
        End Sub
        Public Sub SetPYgraphNH(ByRef Y() As Double, ByRef P() As Double, ByRef Pult As Double, ByRef MyI As ProjectInformation, ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByVal MyN As Integer, ByRef LoadType As Integer, ByRef HRES As HelicalPileResults, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial, ByRef NonHelicalSections As List(Of Object), ByRef Timber() As StructuralMaterial)
            Y = Nothing
            P = Nothing
            Dim Ds As Double
            ' Ds is the mean of the shaft diameters listed at StressPoints(0).
            For J = 0 To HRES.StressPoints(0).D_Shaft.GetUpperBound(0)
                Ds = Ds + HRES.StressPoints(0).D_Shaft(J)
            Next
            Ds = Ds / (1 + HRES.StressPoints(0).D_Shaft.GetUpperBound(0))
            Dim m As Integer = HRES.StressPoints(0).D_Shaft.GetUpperBound(0)
            Dim ReverseKp As Double
            Dim Dp As Double
            Dim Lsp As Double
            Dim Kp() As Double
            ' m+1 stress points bound m segments, so Kp holds one stiffness per segment.
            ReDim Kp(m - 1)
            For J = 0 To m - 1
                ' The segment length is the straight distance between consecutive stress points in
                ' the X-Z plane.
                Lsp = (Math.Sqrt((HRES.StressPoints(MyN).X(J) - HRES.StressPoints(MyN).X(J + 1)) ^ 2 + (HRES.StressPoints(MyN).Z(J) - HRES.StressPoints(MyN).Z(J + 1)) ^ 2))
                ' Sections flagged IsTampered pass an extra ratio: getD evaluated at the segment's
                ' percentageL, divided by getD with no arguments.
                If HP.Li(HRES.StressPoints(MyN).Lid(J)).IsTampered Then
                    Kp(J) = PileAnalysisCalculator.Kaxial_NH(Timber, Concrete, RebarSteel, NonHelicalSections(HRES.StressPoints(MyN).NHsectionID(J)), Lsp, MyI, LoadType, True, NonHelicalSections(HRES.StressPoints(MyN).NHsectionID(J)).getD(HRES.StressPoints(MyN).percentageL(J), HP.Li(HRES.StressPoints(MyN).Lid(J)).PreviousSection, True) / NonHelicalSections(HRES.StressPoints(MyN).NHsectionID(J)).getD())
                Else
                    Kp(J) = PileAnalysisCalculator.Kaxial_NH(Timber, Concrete, RebarSteel, NonHelicalSections(HRES.StressPoints(MyN).NHsectionID(J)), Lsp, MyI, LoadType, False)
                End If
                If Kp(J) > 0 Then
                    ' The segments act as springs in series, so their flexibilities add; segments
                    ' with non-positive stiffness are skipped.
                    ReverseKp += 1.0# / Kp(J) 'expressed in inches
                End If
            Next
            Dim Kpile As Double
            ' Example: segment stiffnesses of 100 and 300 give 1/100 + 1/300 = 0.01333, so Kpile =
            ' 75. If no segment has positive stiffness, the division yields infinity and P/Kpile
            ' becomes zero.
            Kpile = 1.0# / ReverseKp
            ' The tip plate diameter serves as Dp regardless of DplateType.
            Dp = HRES.MyTipPlate.D
            Call SetPYgraph(Y, P, Pult, MyI, Dp, Ds, Kpile)
        End Sub
        ''' <summary>
        ''' Copies every field into P2; when P2 is Nothing, a new instance is created and handed
        ''' back through ByRef.
        ''' </summary>
        Public Sub copy(ByRef P2 As PileSettlementAcceptance)
            If P2 Is Nothing Then
                P2 = New DEEPEX2014.PileSettlementAcceptance
            End If
            P2.Name = Name
            P2.a = a
            P2.bP = bP
            P2.bS = bS
            P2.DetermineLoad = DetermineLoad
            P2.DplateType = DplateType
            P2.IsActive = IsActive
            P2.IsVisible = IsVisible
            P2.IsUltimateCriterion = IsUltimateCriterion
            P2.mEL = mEL
            P2.MyColor = MyColor
            P2.HasMaxNetSettlement = HasMaxNetSettlement
            P2.MaxNetSettlement = MaxNetSettlement
            P2.DefineFromSlope = DefineFromSlope
            P2.mSlope = mSlope
        End Sub
        Public Sub copy(ByVal P1() As PileSettlementAcceptance, ByRef P2() As PileSettlementAcceptance)
            ' Deep copy: P2 is rebuilt with new instances, so changes to P2 leave P1 untouched; a
            ' Nothing P1 leaves P2 as Nothing.
            P2 = Nothing
            Dim U As Integer = -1
            If P1 IsNot Nothing Then
                U = P1.GetUpperBound(0)
                ReDim Preserve P2(U)
                For I = 0 To U
                    P1(I).copy(P2(I))
                Next I
            End If
        End Sub
        ''' <summary>
        ''' Appends a new Elastic criterion, creating a one-element array when P is Nothing.
        ''' </summary>
        Public Sub Add(ByRef P() As PileSettlementAcceptance)
            Dim U As Integer = -1
            If P IsNot Nothing Then U = P.GetUpperBound(0)
            U += 1
            ReDim Preserve P(U)
            P(U) = New PileSettlementAcceptance
            P(U).SetFrom_Elastic()
        End Sub
        Public Sub Delete(ByRef P() As PileSettlementAcceptance, ByRef Ni As Integer)
            If P Is Nothing Then Exit Sub
            Dim U As Integer = P.GetUpperBound(0)
            ' A single-element array becomes Nothing whatever Ni is.
            If U = 0 Then
                P = Nothing
            Else
                For I = Ni To U - 1
                    ' Shifts later entries down by copying their values into the existing objects,
                    ' so the object at P(Ni) survives and takes the next entry's data. Example: U
                    ' = 3 and Ni = 1 copy entry 2 into 1 and entry 3 into 2, then trim the array
                    ' to index 2.
                    P(I + 1).copy(P(I))
                Next I
                U -= 1
                ReDim Preserve P(U)
            End If
        End Sub
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            ' Values are written through implicit string conversion, with the color stored as its
            ' ARGB integer.
            w.WriteStartElement("PileAcceptanceCriterion")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("a", a)
            w.WriteElementString("bP", bP)
            w.WriteElementString("mEL", mEL)
            w.WriteElementString("bS", bS)
            w.WriteElementString("DplateType", DplateType)
            w.WriteElementString("DetermineLoad", DetermineLoad)
            w.WriteElementString("IsUltimateCriterion", IsUltimateCriterion)
            w.WriteElementString("IsActive", IsActive)
            w.WriteElementString("IsVisible", IsVisible)
            w.WriteElementString("MyColor", MyColor.ToArgb())
            w.WriteElementString("HasMaxNetSettlement", HasMaxNetSettlement)
            w.WriteElementString("MaxNetSettlement", MaxNetSettlement)
            w.WriteElementString("DefineFromSlope", DefineFromSlope)
            w.WriteElementString("mSlope", mSlope)
            w.WriteEndElement()
        End Sub
        Public Sub ReadFromXML(ByRef XL As System.Xml.XmlNode)
            ' Defaults for elements the node may lack; fields not defaulted here keep their
            ' current values when their element is absent.
            MyColor = Color.Red
            HasMaxNetSettlement = False
            MaxNetSettlement = 0.75
            DefineFromSlope = False
            mSlope = 0.025
            ' Unrecognized child names are ignored, and the text is converted implicitly to each
            ' field's type.
            For Each XE As System.Xml.XmlNode In XL.ChildNodes
                Select Case XE.LocalName
                    Case "Name"
                        Name = XE.InnerText
                    Case "a"
                        a = XE.InnerText
                    Case "bP"
                        bP = XE.InnerText
                    Case "mEL"
                        mEL = XE.InnerText
                    Case "bS"
                        bS = XE.InnerText
                    Case "DplateType"
                        DplateType = XE.InnerText
                    Case "DetermineLoad"
                        DetermineLoad = XE.InnerText
                    Case "IsUltimateCriterion"
                        IsUltimateCriterion = XE.InnerText
                    Case "IsActive"
                        IsActive = XE.InnerText
                    Case "IsVisible"
                        IsVisible = XE.InnerText
                    Case "MyColor"
                        Dim Ctemp As Integer = XE.InnerText
                        MyColor = Color.FromArgb(Ctemp)
                    Case "HasMaxNetSettlement"
                        HasMaxNetSettlement = XE.InnerText
                    Case "MaxNetSettlement"
                        MaxNetSettlement = XE.InnerText
                    Case "DefineFromSlope"
                        DefineFromSlope = XE.InnerText
                    Case "mSlope"
                        mSlope = XE.InnerText
                End Select
            Next XE
        End Sub

        Public Sub WritePileSettlementAcceptanceToXML(ByRef X As System.Xml.XmlWriter, ByVal H() As PileSettlementAcceptance, ByRef GENNAME As String)
            X.WriteStartElement(GENNAME)
            X.WriteAttributeString("ID", GENNAME)
            ' Number holds the upper bound, or -1 for Nothing, and each criterion's ID is its
            ' index, which the reader uses to place it.
            Dim N As Integer = -1
            If (H IsNot Nothing) Then
                N = H.GetUpperBound(0)
                X.WriteElementString("Number", N)
                For L = 0 To N
                    H(L).WriteToXML(X, L)
                Next L
            Else
                X.WriteElementString("Number", N)
            End If
            X.WriteEndElement()
        End Sub

        Public Sub ReadPileSettlementAcceptanceFromXML(ByRef xL As System.Xml.XmlNode, ByRef H() As PileSettlementAcceptance)
            H = Nothing
            For Each XE As System.Xml.XmlNode In xL.ChildNodes
                Dim I As Integer
                Select Case XE.LocalName
                    Case "Number"
                        ' Number must come before the criteria, since ReDim allocates the array
                        ' they are stored into; -1 yields an empty array rather than Nothing.
                        I = XE.InnerText
                        ReDim H(I)
                    Case "PileAcceptanceCriterion"
                        ' The ID attribute is the array index written by
                        ' WritePileSettlementAcceptanceToXML.
                        I = XE.Attributes("ID").InnerText
                        H(I) = New PileSettlementAcceptance
                        Call H(I).ReadFromXML(XE)
                End Select
            Next XE
        End Sub

        ''' <summary>
        ''' Walks the curve segment by segment, computing the slope dY/dP, and stops at the first
        ''' segment whose slope reaches m1. It then passes m1, the previous and current slopes, and
        ''' the Y (or P) values at points I-2 and I-1 to Find_VALinBetweenX. It returns True on a
        ''' hit; otherwise it returns the last point and the result stays False.
        ''' </summary>
        Public Function FindPYatSlope(ByRef PY1 As PYresponse, ByRef m1 As Double, ByRef Yval1 As Double, ByRef Pval1 As Double) As Boolean
            Dim mPrev As Double
            Dim mCur As Double
            Dim U As Integer = PY1.Y.GetUpperBound(0)
            For I = 1 To U
                mCur = (PY1.Y(I) - PY1.Y(I - 1)) / (PY1.P(I) - PY1.P(I - 1))
                If mCur >= m1 Then
                    ' For I = 1, both pairs use point 0 and mPrev is zero.
                    Yval1 = Find_VALinBetweenX(m1, mPrev, PY1.Y(Math.Max(I - 2, 0)), mCur, PY1.Y(I - 1))
                    Pval1 = Find_VALinBetweenX(m1, mPrev, PY1.P(Math.Max(I - 2, 0)), mCur, PY1.P(I - 1))
                    FindPYatSlope = True
                    Exit Function
                End If
                mPrev = mCur
            Next I
            Yval1 = PY1.Y(U)
            Pval1 = PY1.P(U)
        End Function
    End Class

End Module
End Namespace
