' Stores the settings for a minimum lateral driving pressure on a wall and applies them to the
' wall's spring results. SetMinActivePressures picks a rule from the stage's MinPressureOpts.Type,
' or from a forced type. It then raises the Sa values of the left or right springs from ground
' level downward, through SetToWallActive or one of the SetToWallalphaTimesDepth overloads.
' SetSpringMinR then lifts each spring's R to at least its Sa, so the Sa floor reaches R only if
' Sa was raised before that call. The settings are saved as one delimited text line or as an XML
' element, and ModifyUnits rescales the values that have units.
Imports System.Math
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_MinPressuresClass

    ''' <summary>
    ''' Every pressure change in this class goes through Max, so a minimum can only raise a spring's
    ''' existing Sa or R and never lowers it.
    ''' </summary>
    Public Class MinDrivingPressures
        ''' <summary>
        ''' Holds one of the TYPE_ constants; the describe functions branch on it.
        ''' </summary>
        Public Type As Integer
        ''' <summary>
        ''' Coefficient of depth used by TYPE_DEPTH_Z; ModifyUnits scales it by U.S / U.L.
        ''' </summary>
        Public alphaZ As Double
        ''' <summary>
        ''' Lower bound on the factor applied to vertical stress under TYPE_ACTIVE_KA; it multiplies
        ''' a stress, so ModifyUnits leaves it alone.
        ''' </summary>
        Public minKa As Double
        ''' <summary>
        ''' Absolute pressure floor for TYPE_ACTIVE_KA, compared node by node against vertical
        ''' stress times minKa.
        ''' </summary>
        Public minSh As Double

        ''' <summary>
        ''' When True, spring entries whose SoilType is 5 are left untouched by every Sa and R
        ''' routine here.
        ''' </summary>
        Public OptDoNotApplyToRock As Boolean
        ''' <summary>
        ''' When False and the wall has supports, SetSpringMinR may start the R floor at the
        ''' excavation index instead of at ground level; it also shapes the title text.
        ''' </summary>
        Public OptApplyToApparentDiagrams As Boolean
        Public OptApplyToActivePressures As Boolean = True

        ''' <summary>
        ''' Values 0, 4 and 5 are also tested as bare numbers in SetSpringMinR, so renumbering these
        ''' constants requires changing those tests too.
        ''' </summary>
        Public Const TYPE_DO_NOT_USE = 0
        Public Const TYPE_ACTIVE_KA = 1
        Public Const TYPE_DEPTH_Z = 2
        Public Const TYPE_CIRIA = 3
        Public Const TYPE_WMATA_25H = 4
        Public Const TYPE_WMATA_29H = 5
        Public Const TYPE_AASHTO_LRFD = 6
        Public Const TYPE_CTA_2017 = 7

        ''' <summary>
        ''' Only OptApplyToActivePressures starts True; every other field starts at zero or False,
        ''' so Type is TYPE_DO_NOT_USE until it is set.
        ''' </summary>
        Sub New()
            OptApplyToActivePressures = True
        End Sub

        ''' <summary>
        ''' Writes the seven settings in a fixed order separated by DIVS and ends the record with
        ''' vbCrLf; FromString must read them back in exactly this order.
        ''' </summary>
        Public Overloads Function ToString(ByRef MyVER As Double, ByRef DIVS As String) As String
            Dim Title As String
            Title = Type & DIVS & alphaZ & DIVS & minKa & DIVS & minSh & DIVS
            ' Booleans are joined as their text form, which FromString converts back on
            ' assignment.
            Title = Title & OptApplyToApparentDiagrams & DIVS & OptDoNotApplyToRock & DIVS & OptApplyToActivePressures & vbCrLf
            Return Title
        End Function

        ''' <summary>
        ''' n is passed ByRef to every read, so the caller's position in T is shared with these
        ''' reads and carries on past this record.
        ''' </summary>
        Public Overloads Sub FromString(ByRef T As String, ByRef MyVER As Double, ByRef DIVS As String, ByRef n As Integer)
            Type = GetTextToCharNew(T, n, DIVS)
            alphaZ = GetTextToCharNew(T, n, DIVS)
            minKa = GetTextToCharNew(T, n, DIVS)
            minSh = GetTextToCharNew(T, n, DIVS)
            OptApplyToApparentDiagrams = GetTextToCharNew(T, n, DIVS)
            OptDoNotApplyToRock = GetTextToCharNew(T, n, DIVS)
            ' The last field is read up to vbCrLf, matching the line ending ToString appends; text
            ' with a different field order would load values into the wrong members.
            OptApplyToActivePressures = GetTextToCharNew(T, n, vbCrLf)
        End Sub

        ''' <summary>
        ''' Each value becomes a child element named after its field; ReadFromXML matches by name,
        ''' so element order does not matter.
        ''' </summary>
        Public Overloads Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("MinDrivingPressures")
            w.WriteAttributeString("ID", "stage")

            w.WriteElementString("alphaZ", alphaZ)
            w.WriteElementString("minKa", minKa)
            w.WriteElementString("minSh", minSh)

            w.WriteElementString("OptApplyToApparentDiagrams", OptApplyToApparentDiagrams)
            w.WriteElementString("OptDoNotApplyToRock", OptDoNotApplyToRock)
            w.WriteElementString("OptApplyToActivePressures", OptApplyToActivePressures)
            w.WriteElementString("Type", Type)

            w.WriteEndElement()
        End Sub

        Public Overloads Sub ReadFromXML(ByRef wl As XmlNodeList)
            ' Unknown element names are ignored, and a setting with no element keeps its current
            ' value, so partial XML still loads.
            For Each node As XmlNode In wl
                Select Case node.LocalName
                    ' InnerText is converted implicitly to the field's Double, Boolean or Integer
                    ' type; text that cannot convert throws.
                    Case "alphaZ" : alphaZ = node.InnerText
                    Case "minKa" : minKa = node.InnerText
                    Case "minSh" : minSh = node.InnerText
                    Case "OptApplyToApparentDiagrams" : OptApplyToApparentDiagrams = node.InnerText
                    Case "OptDoNotApplyToRock" : OptDoNotApplyToRock = node.InnerText
                    Case "OptApplyToActivePressures" : OptApplyToActivePressures = node.InnerText
                    Case "Type" : Type = node.InnerText

                End Select
            Next
        End Sub

        ''' <summary>
        ''' M2 is ByRef, so when it is Nothing the caller's variable receives the new instance that
        ''' is filled in below.
        ''' </summary>
        Public Sub CopyTo(ByRef M2 As MinDrivingPressures)
            If M2 Is Nothing Then M2 = New MinDrivingPressures
            M2.alphaZ = alphaZ
            M2.minKa = minKa
            M2.minSh = minSh
            M2.OptApplyToApparentDiagrams = OptApplyToApparentDiagrams
            M2.OptDoNotApplyToRock = OptDoNotApplyToRock
            M2.OptApplyToActivePressures = OptApplyToActivePressures
            M2.Type = Type
        End Sub

        ''' <summary>
        ''' alphaZ takes the factor U.S / U.L and minSh takes U.S, the same scaling
        ''' SetMinActivePressures gives its depth coefficients. Example: with U.S = 2 and U.L = 4,
        ''' alphaZ 10 becomes 5 and minSh 10 becomes 20.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion)
            alphaZ *= U.S / U.L
            minSh *= U.S
        End Sub

        ''' <summary>
        ''' The rule comes from the stage's MinPressureOpts.Type, while minKa, minSh, alphaZ and the
        ''' rock option come from this instance. DR_SIDE &lt;= 0 selects the left springs, otherwise
        ''' the right; MyN indexes the per-spring arrays.
        ''' </summary>
        Public Sub SetMinActivePressures(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef DR_SIDE As Integer, ByRef ST As Stage, ByRef DS As DesignSection, ByRef Windex As Integer, Optional ForceType As Integer = -1)
            'these could be force set to another type by the loads calculations.
            Dim Drive_PressureType As Integer = ST.MinPressureOpts.Type

            ' A ForceType of zero or more overrides the stored type; the default -1 keeps it.
            If ForceType >= 0 Then Drive_PressureType = ForceType

            If Drive_PressureType = TYPE_DO_NOT_USE Then Exit Sub
            ' The WMATA types change no springs here; ReturnTitleDescribeString labels them as
            ' apparent minimums.
            If Drive_PressureType = TYPE_WMATA_25H Or Drive_PressureType = TYPE_WMATA_29H Then Exit Sub

            Dim Z As Double
            Select Case Drive_PressureType
                Case TYPE_ACTIVE_KA
                    SetToWallActive(MyW, MyN, DR_SIDE, ST, DS, minKa, minSh)
                ' CIRIA applies 5 times depth. 5 is used as is in unit system 2; other systems
                ' multiply it by U.S / U.L from the converter between UnitConvert(1) and the
                ' project's system. If that ratio is 0.5, Z becomes 2.5.
                Case TYPE_CIRIA
                    Z = 5
                    If DS.ProjectInfo.UnitSystem <> 2 Then
                        Dim U As ModMain.UnitConversion = DetermineUnitConvertor(UnitConvert(1), UnitConvert(DS.ProjectInfo.UnitSystem - 1))
                        Z = Z * (U.S / U.L)
                    End If
                    SetToWallalphaTimesDepth(MyW, MyN, DR_SIDE, ST, DS, Z)
                Case TYPE_DEPTH_Z
                    SetToWallalphaTimesDepth(MyW, MyN, DR_SIDE, ST, DS, alphaZ)
                Case TYPE_AASHTO_LRFD
                    ' AASHTO applies two floors in turn. First, Sa is raised to at least 0.25
                    ' times vertical stress, with no absolute minimum. Then the 0.035 times depth
                    ' rule below raises it further wherever that value is larger.
                    SetToWallActive(MyW, MyN, DR_SIDE, ST, DS, 0.25, 0)
                    Z = 0.035

                    ' 0.035 is used as is in unit system 1; other systems scale it by U.S / U.L
                    ' from the converter between UnitConvert(0) and the project's system.
                    If DS.ProjectInfo.UnitSystem <> 1 Then
                        Dim U As ModMain.UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(DS.ProjectInfo.UnitSystem - 1))
                        Z = Z * (U.S / U.L)
                    End If

                    ' " 0.035 in which z is the depth below walking level in the excavation, in feet "
                    SetToWallalphaTimesDepth(MyW, MyN, DR_SIDE, ST, DS, Z)

                ' CTA applies 0.030 times depth only from ground level down to the drive-side
                ' water elevation, using the overload that stops at a given index.
                Case TYPE_CTA_2017
                    Dim Z1 As Double
                    Dim iE2 As Integer
                    Dim EL1 As Double
                    Dim EL2 As Double

                    ' "For purposes of this specification, the load diagram shall be computed as 30H 
                    ' in which H is the depth below the free water surface in contact with the wall 
                    ' measured in feet."
                    Z1 = 0.030
                    ' Unit system 1 keeps 0.030; higher systems scale it by U.S / U.L.
                    If DS.ProjectInfo.UnitSystem > 1 Then
                        Dim U As ModMain.UnitConversion = DetermineUnitConvertor(1, DS.ProjectInfo.UnitSystem)
                        Z1 = Z1 * (U.S / U.L)
                    End If

                    'update the water levels
                    ST.GetLeftRightWaterElev(EL1, EL2, DS.Staging(Windex).MyWall.X)
                    'use the deepest outboard of this stage
                    Dim MyEL As Double
                    ' EL1 serves the left side and EL2 the right, matching the springs each helper
                    ' writes for the same DR_SIDE.
                    If DR_SIDE <= 0 Then
                        MyEL = EL1
                    Else
                        MyEL = EL2
                    End If

                    iE2 = Find_iAtEL(MyW.RES.EL, MyEL)
                    ' A negative index from Find_iAtEL ends the call with no springs changed.
                    If iE2 < 0 Then Exit Sub
                    SetToWallalphaTimesDepth(MyW, MyN, DR_SIDE, ST, DS, Z1, iE2)
            End Select

        End Sub

        ''' <summary>
        ''' Raises R to at least Sa from a start index to the last node. Call it after Sa has been
        ''' raised so that R reflects the minimum.
        ''' </summary>
        Sub SetSpringMinR(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef DR_SIDE As Integer, ByRef ST As Stage, ByRef DS As DesignSection, ByRef Windex As Integer)
            If ST.MinPressureOpts.Type = 0 Then Exit Sub
            ' These are the same exclusions as in SetMinActivePressures, written as the numeric
            ' values of TYPE_DO_NOT_USE and the two WMATA types; no ForceType is considered here.
            If ST.MinPressureOpts.Type = 4 Or ST.MinPressureOpts.Type = 5 Then Exit Sub

            Dim EL As Double = DS.GetGroundLevel(ST)

            ' A negative index from Find_iAtEL is clamped to 0 on the next step, so the range then
            ' starts at the first node.
            Dim iEL1 As Integer = Find_iAtEL(MyW.RES.EL, EL)
            'any support limited!
            iEL1 = Max(iEL1, 0)

            Dim iEL0 As Integer
            Dim iEL2 As Integer = MyW.RES.EL.GetUpperBound(0)

            Dim L0 As List(Of Integer)

            iEL0 = iEL1
            ' Drive_PressureMethod 4 skips the R floor, and 0, 1, 8 and 9 start it at ground
            ' level. Any other method starts at the excavation index when the wall has supports
            ' and apparent diagrams are excluded.
            Select Case ST.Drive_PressureMethod

                Case 4 : Exit Sub
                Case 0, 1, 8, 9
                    'support and soil movements are not calculated together
                Case Else
                    'support type.. here we need to adjust the support.
                    'on the default mode.. we can set the supports to the allowable AP values.

                    L0 = New List(Of Integer)
                    L0 = DS.ListOfSupportsAtWall(Windex, MyN, True, True)

                    ' With no supports at this wall, the start stays at the ground-level index.
                    If L0.Count > 0 Then
                        If OptApplyToApparentDiagrams = False Then

                            iEL0 = Find_iExc(MyW, ST)
                        End If
                    End If

            End Select

            SetMinR(iEL0, iEL2, MyW, MyN, DR_SIDE)
        End Sub

        ''' <summary>
        ''' Raises Sa to at least the larger of vertical stress times MinKA1 and MinSH1, from the
        ''' ground-level node to the last node. With SvL = 100, MinKA1 = 0.3 and MinSH1 = 40, the
        ''' floor is max(30, 40) = 40, so an Sa of 35 becomes 40 and an Sa of 50 stays.
        ''' </summary>
        Sub SetToWallActive(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef DR_SIDE As Integer, ByRef ST As Stage, ByRef DS As DesignSection, ByRef MinKA1 As Double, ByRef MinSH1 As Double)
            '' "sigmah = ka (gamma.z + q)"
            Dim EL As Double = DS.GetGroundLevel(ST)

            Dim iEL1 As Integer = Find_iAtEL(MyW.RES.EL, EL)
            'any support limited!
            iEL1 = Max(iEL1, 0)

            Dim iEL0 As Integer
            Dim iEL2 As Integer = MyW.RES.EL.GetUpperBound(0)

            Dim i As Integer

            ' The four branches differ only in side and in whether SoilType 5 entries are skipped,
            ' so a change to the formula must be made in all four.
            If OptDoNotApplyToRock = True Then
                If DR_SIDE <= 0 Then
                    iEL0 = iEL1
                    If MyW.SpLJ(iEL0).SoilType(MyN) <> 5 Then MyW.SpLJ(iEL0).Sa(MyN) = Max(MyW.SpLJ(iEL0).Sa(MyN), Max(MyW.SvL(iEL0, MyN) * MinKA1, MinSH1))

                    For i = iEL1 + 1 To iEL2 - 1
                        If MyW.SpLI(i).SoilType(MyN) <> 5 Then MyW.SpLI(i).Sa(MyN) = Max(MyW.SpLI(i).Sa(MyN), Max(MyW.SvL(i, MyN) * MinKA1, MinSH1))
                        If MyW.SpLJ(i).SoilType(MyN) <> 5 Then MyW.SpLJ(i).Sa(MyN) = Max(MyW.SpLJ(i).Sa(MyN), Max(MyW.SvL(i, MyN) * MinKA1, MinSH1))
                    Next i

                    iEL0 = iEL2
                    If MyW.SpLI(iEL0).SoilType(MyN) <> 5 Then MyW.SpLI(iEL0).Sa(MyN) = Max(MyW.SpLI(iEL0).Sa(MyN), Max(MyW.SvL(iEL0, MyN) * MinKA1, MinSH1))
                Else
                    iEL0 = iEL1
                    If MyW.SpRJ(iEL0).SoilType(MyN) <> 5 Then MyW.SpRJ(iEL0).Sa(MyN) = Max(MyW.SpRJ(iEL0).Sa(MyN), Max(MyW.SvR(iEL0, MyN) * MinKA1, MinSH1))

                    For i = iEL1 + 1 To iEL2 - 1
                        If MyW.SpRI(i).SoilType(MyN) <> 5 Then MyW.SpRI(i).Sa(MyN) = Max(MyW.SpRI(i).Sa(MyN), Max(MyW.SvR(i, MyN) * MinKA1, MinSH1))
                        If MyW.SpRJ(i).SoilType(MyN) <> 5 Then MyW.SpRJ(i).Sa(MyN) = Max(MyW.SpRJ(i).Sa(MyN), Max(MyW.SvR(i, MyN) * MinKA1, MinSH1))
                    Next i

                    iEL0 = iEL2
                    If MyW.SpRI(iEL0).SoilType(MyN) <> 5 Then MyW.SpRI(iEL0).Sa(MyN) = Max(MyW.SpRI(iEL0).Sa(MyN), Max(MyW.SvR(iEL0, MyN) * MinKA1, MinSH1))
                End If
            Else
                If DR_SIDE <= 0 Then
                    iEL0 = iEL1
                    MyW.SpLJ(iEL0).Sa(MyN) = Max(MyW.SpLJ(iEL0).Sa(MyN), Max(MyW.SvL(iEL0, MyN) * MinKA1, MinSH1))

                    For i = iEL1 + 1 To iEL2 - 1
                        MyW.SpLI(i).Sa(MyN) = Max(MyW.SpLI(i).Sa(MyN), Max(MyW.SvL(i, MyN) * MinKA1, MinSH1))
                        MyW.SpLJ(i).Sa(MyN) = Max(MyW.SpLJ(i).Sa(MyN), Max(MyW.SvL(i, MyN) * MinKA1, MinSH1))
                    Next i

                    iEL0 = iEL2
                    MyW.SpLI(iEL0).Sa(MyN) = Max(MyW.SpLI(iEL0).Sa(MyN), Max(MyW.SvL(iEL0, MyN) * MinKA1, MinSH1))

                Else
                    iEL0 = iEL1
                    MyW.SpRJ(iEL0).Sa(MyN) = Max(MyW.SpRJ(iEL0).Sa(MyN), Max(MyW.SvR(iEL0, MyN) * MinKA1, MinSH1))

                    For i = iEL1 + 1 To iEL2 - 1
                        MyW.SpRI(i).Sa(MyN) = Max(MyW.SpRI(i).Sa(MyN), Max(MyW.SvR(i, MyN) * MinKA1, MinSH1))
                        MyW.SpRJ(i).Sa(MyN) = Max(MyW.SpRJ(i).Sa(MyN), Max(MyW.SvR(i, MyN) * MinKA1, MinSH1))
                    Next i

                    iEL0 = iEL2
                    MyW.SpRI(iEL0).Sa(MyN) = Max(MyW.SpRI(iEL0).Sa(MyN), Max(MyW.SvR(iEL0, MyN) * MinKA1, MinSH1))

                End If
            End If

        End Sub
        ''' <summary>
        ''' Raises Sa to at least alpha times the depth below ground level, EL - RES.EL(i), over the
        ''' ground-to-last-node range. With ground at EL 10, a node at EL 4 and alpha 0.5, the floor
        ''' is 0.5 * 6 = 3, so an Sa of 2 becomes 3. Nodes above ground give a negative value, which
        ''' does not raise a non-negative Sa.
        ''' </summary>
        Sub SetToWallalphaTimesDepth(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef DR_SIDE As Integer, ByRef ST As Stage, ByRef DS As DesignSection, ByRef alpha As Double)   '' "sigmah = alpha (z)"
            Dim EL As Double = DS.GetGroundLevel(ST)

            Dim iEL1 As Integer = Find_iAtEL(MyW.RES.EL, EL)
            'any support limited!
            iEL1 = Max(iEL1, 0)

            Dim iEL0 As Integer
            Dim iEL2 As Integer = MyW.RES.EL.GetUpperBound(0)

            Dim i As Integer

            ' The same four-way split as SetToWallActive: side by DR_SIDE, and SoilType 5 entries
            ' skipped only when the rock option is set.
            If OptDoNotApplyToRock = True Then
                If DR_SIDE <= 0 Then
                    iEL0 = iEL1
                    If MyW.SpLJ(iEL0).SoilType(MyN) <> 5 Then MyW.SpLJ(iEL0).Sa(MyN) = Max(MyW.SpLJ(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))

                    For i = iEL1 + 1 To iEL2 - 1
                        If MyW.SpLI(i).SoilType(MyN) <> 5 Then MyW.SpLI(i).Sa(MyN) = Max(MyW.SpLI(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                        If MyW.SpLJ(i).SoilType(MyN) <> 5 Then MyW.SpLJ(i).Sa(MyN) = Max(MyW.SpLJ(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                    Next i

                    iEL0 = iEL2
                    If MyW.SpLI(iEL0).SoilType(MyN) <> 5 Then MyW.SpLI(iEL0).Sa(MyN) = Max(MyW.SpLI(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))
                Else
                    iEL0 = iEL1
                    If MyW.SpRJ(iEL0).SoilType(MyN) <> 5 Then MyW.SpRJ(iEL0).Sa(MyN) = Max(MyW.SpRJ(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))

                    For i = iEL1 + 1 To iEL2 - 1
                        If MyW.SpRI(i).SoilType(MyN) <> 5 Then MyW.SpRI(i).Sa(MyN) = Max(MyW.SpRI(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                        If MyW.SpRJ(i).SoilType(MyN) <> 5 Then MyW.SpRJ(i).Sa(MyN) = Max(MyW.SpRJ(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                    Next i

                    iEL0 = iEL2
                    If MyW.SpRI(iEL0).SoilType(MyN) <> 5 Then MyW.SpRI(iEL0).Sa(MyN) = Max(MyW.SpRI(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))
                End If
            Else
                If DR_SIDE <= 0 Then
                    iEL0 = iEL1
                    MyW.SpLJ(iEL0).Sa(MyN) = Max(MyW.SpLJ(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))

                    For i = iEL1 + 1 To iEL2 - 1
                        MyW.SpLI(i).Sa(MyN) = Max(MyW.SpLI(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                        MyW.SpLJ(i).Sa(MyN) = Max(MyW.SpLJ(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                    Next i

                    iEL0 = iEL2
                    MyW.SpLI(iEL0).Sa(MyN) = Max(MyW.SpLI(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))
                Else
                    iEL0 = iEL1
                    MyW.SpRJ(iEL0).Sa(MyN) = Max(MyW.SpRJ(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))

                    For i = iEL1 + 1 To iEL2 - 1
                        MyW.SpRI(i).Sa(MyN) = Max(MyW.SpRI(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                        MyW.SpRJ(i).Sa(MyN) = Max(MyW.SpRJ(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                    Next i

                    iEL0 = iEL2
                    MyW.SpRI(iEL0).Sa(MyN) = Max(MyW.SpRI(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))
                End If
            End If
        End Sub
        ''' <summary>
        ''' Same rule as the overload above, but the range ends at iEnd instead of the last node, so
        ''' nodes past iEnd keep their Sa. iEnd must be a valid index into the spring arrays.
        ''' </summary>
        Sub SetToWallalphaTimesDepth(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef DR_SIDE As Integer, ByRef ST As Stage, ByRef DS As DesignSection, ByRef alpha As Double, ByRef iEnd As Integer)   '' "sigmah = alpha (z)"
            Dim EL As Double = DS.GetGroundLevel(ST)

            Dim iEL1 As Integer = Find_iAtEL(MyW.RES.EL, EL)
            'any support limited!
            iEL1 = Max(iEL1, 0)

            Dim iEL0 As Integer
            Dim iEL2 As Integer = iEnd

            Dim i As Integer

            If OptDoNotApplyToRock = True Then
                If DR_SIDE <= 0 Then
                    iEL0 = iEL1
                    If MyW.SpLJ(iEL0).SoilType(MyN) <> 5 Then MyW.SpLJ(iEL0).Sa(MyN) = Max(MyW.SpLJ(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))

                    For i = iEL1 + 1 To iEL2 - 1
                        If MyW.SpLI(i).SoilType(MyN) <> 5 Then MyW.SpLI(i).Sa(MyN) = Max(MyW.SpLI(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                        If MyW.SpLJ(i).SoilType(MyN) <> 5 Then MyW.SpLJ(i).Sa(MyN) = Max(MyW.SpLJ(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                    Next i

                    iEL0 = iEL2
                    If MyW.SpLI(iEL0).SoilType(MyN) <> 5 Then MyW.SpLI(iEL0).Sa(MyN) = Max(MyW.SpLI(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))
                Else
                    iEL0 = iEL1
                    If MyW.SpRJ(iEL0).SoilType(MyN) <> 5 Then MyW.SpRJ(iEL0).Sa(MyN) = Max(MyW.SpRJ(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))

                    For i = iEL1 + 1 To iEL2 - 1
                        If MyW.SpRI(i).SoilType(MyN) <> 5 Then MyW.SpRI(i).Sa(MyN) = Max(MyW.SpRI(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                        If MyW.SpRJ(i).SoilType(MyN) <> 5 Then MyW.SpRJ(i).Sa(MyN) = Max(MyW.SpRJ(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                    Next i

                    iEL0 = iEL2
                    If MyW.SpRI(iEL0).SoilType(MyN) <> 5 Then MyW.SpRI(iEL0).Sa(MyN) = Max(MyW.SpRI(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))
                End If
            Else
                If DR_SIDE <= 0 Then
                    iEL0 = iEL1
                    MyW.SpLJ(iEL0).Sa(MyN) = Max(MyW.SpLJ(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))

                    For i = iEL1 + 1 To iEL2 - 1
                        MyW.SpLI(i).Sa(MyN) = Max(MyW.SpLI(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                        MyW.SpLJ(i).Sa(MyN) = Max(MyW.SpLJ(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                    Next i

                    iEL0 = iEL2
                    MyW.SpLI(iEL0).Sa(MyN) = Max(MyW.SpLI(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))
                Else
                    iEL0 = iEL1
                    MyW.SpRJ(iEL0).Sa(MyN) = Max(MyW.SpRJ(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))

                    For i = iEL1 + 1 To iEL2 - 1
                        MyW.SpRI(i).Sa(MyN) = Max(MyW.SpRI(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                        MyW.SpRJ(i).Sa(MyN) = Max(MyW.SpRJ(i).Sa(MyN), (alpha * (EL - MyW.RES.EL(i))))
                    Next i

                    iEL0 = iEL2
                    MyW.SpRI(iEL0).Sa(MyN) = Max(MyW.SpRI(iEL0).Sa(MyN), (alpha * (EL - MyW.RES.EL(iEL0))))
                End If
            End If
        End Sub
        Sub SetMinR(ByRef i1 As Integer, ByRef i2 As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef DR_SIDE As Integer)
            Dim i As Integer
            ' The rock option is tested for False first here, the reverse of the Sa routines; both
            ' branches apply the same Max, and the True branch skips SoilType 5.
            If OptDoNotApplyToRock = False Then
                If DR_SIDE <= 0 Then
                    MyW.SpLJ(i1).R(MyN) = Max(MyW.SpLJ(i1).R(MyN), MyW.SpLJ(i1).Sa(MyN))
                    For i = i1 + 1 To i2 - 1
                        MyW.SpLI(i).R(MyN) = Max(MyW.SpLI(i).Sa(MyN), MyW.SpLI(i).R(MyN))
                        MyW.SpLJ(i).R(MyN) = Max(MyW.SpLJ(i).Sa(MyN), MyW.SpLJ(i).R(MyN))
                    Next i
                    i = i2
                    MyW.SpLI(i).R(MyN) = Max(MyW.SpLI(i).Sa(MyN), MyW.SpLI(i).R(MyN))
                Else
                    MyW.SpRJ(i1).R(MyN) = Max(MyW.SpRJ(i1).R(MyN), MyW.SpRJ(i1).Sa(MyN))

                    For i = i1 + 1 To i2 - 1
                        MyW.SpRI(i).R(MyN) = Max(MyW.SpRI(i).Sa(MyN), MyW.SpRI(i).R(MyN))
                        MyW.SpRJ(i).R(MyN) = Max(MyW.SpRJ(i).Sa(MyN), MyW.SpRJ(i).R(MyN))
                    Next i

                    i = i2
                    MyW.SpRI(i).R(MyN) = Max(MyW.SpRI(i).Sa(MyN), MyW.SpRI(i).R(MyN))
                End If
            Else
                If DR_SIDE <= 0 Then
                    If MyW.SpLJ(i1).SoilType(MyN) <> 5 Then MyW.SpLJ(i1).R(MyN) = Max(MyW.SpLJ(i1).R(MyN), MyW.SpLJ(i1).Sa(MyN))
                    For i = i1 + 1 To i2 - 1
                        If MyW.SpLI(i).SoilType(MyN) <> 5 Then MyW.SpLI(i).R(MyN) = Max(MyW.SpLI(i).Sa(MyN), MyW.SpLI(i).R(MyN))
                        If MyW.SpLJ(i).SoilType(MyN) <> 5 Then MyW.SpLJ(i).R(MyN) = Max(MyW.SpLJ(i).Sa(MyN), MyW.SpLJ(i).R(MyN))
                    Next i
                    i = i2
                    If MyW.SpLI(i).SoilType(MyN) <> 5 Then MyW.SpLI(i).R(MyN) = Max(MyW.SpLI(i).Sa(MyN), MyW.SpLI(i).R(MyN))
                Else
                    If MyW.SpRJ(i1).SoilType(MyN) <> 5 Then MyW.SpRJ(i1).R(MyN) = Max(MyW.SpRJ(i1).R(MyN), MyW.SpRJ(i1).Sa(MyN))
                    For i = i1 + 1 To i2 - 1
                        If MyW.SpRI(i).SoilType(MyN) <> 5 Then MyW.SpRI(i).R(MyN) = Max(MyW.SpRI(i).Sa(MyN), MyW.SpRI(i).R(MyN))
                        If MyW.SpRJ(i).SoilType(MyN) <> 5 Then MyW.SpRJ(i).R(MyN) = Max(MyW.SpRJ(i).Sa(MyN), MyW.SpRJ(i).R(MyN))
                    Next i
                    i = i2
                    If MyW.SpRI(i).SoilType(MyN) <> 5 Then MyW.SpRI(i).R(MyN) = Max(MyW.SpRI(i).Sa(MyN), MyW.SpRI(i).R(MyN))
                End If
            End If

        End Sub

        ''' <summary>
        ''' Builds the label for the current Type; a Type outside the constants returns Nothing
        ''' because there is no Case Else.
        ''' </summary>
        Public Function ReturnDescribeString(ByRef MyI As MODprojectInfo.ProjectInformation) As String
            Select Case Type
                Case TYPE_DO_NOT_USE : Return "N/A"
                ' minKa is rounded to 3 places, while minSh and alphaZ use the project's RoundF
                ' plus one; minSh is followed by the project's unit string.
                Case TYPE_ACTIVE_KA : Return "Ka.min= " & Math.Round(minKa, 3) & ", " & GREEK_Sigma & ".h.min= " & Math.Round(minSh, MyI.RoundF + 1) & MyI.UnitS
                Case TYPE_DEPTH_Z : Return Math.Round(alphaZ, MyI.RoundF + 1) & " x depth"
                Case TYPE_CIRIA : Return "CIRIA 5z (kPa)"
                Case TYPE_WMATA_25H : Return "WMATA 25H (psf)"
                Case TYPE_WMATA_29H : Return "WMATA 29H (psf)"
                Case TYPE_AASHTO_LRFD : Return "AASHTO Ka.min= 0.25, 0.035 z (ksf)"
                ' The limit to the water level in this label is applied in SetMinActivePressures
                ' through the index-limited overload.
                Case TYPE_CTA_2017 : Return "CTA-17 (30H psf above GWT)"
            End Select
        End Function
        ''' <summary>
        ''' WMATA types return "Min. apparent" at once. For the other types the two flags add
        ''' "active", "apparent" or both joined by "+" to "Min. on".
        ''' </summary>
        Public Function ReturnTitleDescribeString() As String
            Dim R As String = "Min. on"
            If Type = TYPE_WMATA_25H Or Type = TYPE_WMATA_29H Then Return "Min. apparent"

            If OptApplyToActivePressures = True Then R += " active"

            If OptApplyToApparentDiagrams = True Then
                If OptApplyToActivePressures = True Then R += "+"
                R += "apparent"
            End If
            ' This comes after the flag checks, so the CTA title ignores both flags.
            If Type = TYPE_CTA_2017 Then R = "Min. active"

            Return R
        End Function

    End Class
End Module
End Namespace
