' Part of the Wall class that moves walls in and out of XML, looks walls up, and fills a wall with
' default geometry, steel sections and rebar. ReadArrayFromXML and ReadXmlFile rebuild walls
' through each wall's own ReadFromXML. ReadXmlFile reads exactly the layout that WriteToFile
' writes: a WallSectionDB root holding UnitSystem and then one WallSection. On read, a wall is
' converted to the caller's unit system and its material indices are clamped to the project's
' material tables. SetDefaultWallByWallTypeClass applies type-class settings, spacing and width
' presets, a steel member and bar layouts, in that order. LoadCombinationWallFromDesignation and
' ResetConcreteAreaFromExternalPipe build combined and concrete-filled sections.
Namespace DEEPEX2014
Partial Module MOD_Walls



    Partial Public Class Wall


        ''' <summary>
        ''' Sizes the array from the Number element, then fills one slot per WallSection in document
        ''' order. Number must come before any WallSection and must be at least the section count
        ''' minus one, because slots are indexed from zero. A negative Number never sizes the array,
        ''' so WL stays Nothing.
        ''' </summary>
        Public Shared Sub ReadArrayFromXML(ByRef wn As Xml.XmlNode, ByRef WL() As Wall)
            WL = Nothing

            ' Starts at -1 so that the first WallSection lands in slot 0.
            Dim cnt As Integer = -1
            For Each n As Xml.XmlNode In wn.ChildNodes
                Select Case n.LocalName

                    Case "Number"
                        Dim num As Integer = CInt(n.InnerText)
                        If num >= 0 Then
                            ' ReDim takes an upper bound, so Number 2 gives three slots, indices 0
                            ' to 2.
                            ReDim WL(num)
                        End If
                    Case "WallSection"

                        cnt += 1
                        WL(cnt) = New Wall
                        WL(cnt).ReadFromXML(n)

                End Select


            Next

        End Sub

        ''' <summary>
        ''' Writes this wall alone as a small database file, tagged with unit system MyU so that
        ''' ReadXmlFile can convert it back later.
        ''' </summary>
        Public Sub WriteToFile(ByRef MyFile1 As String, ByRef MyU As Integer)
            Try
                ' Any delete failure, such as a file that is not there yet, is swallowed so that
                ' the write still goes ahead.
                My.Computer.FileSystem.DeleteFile(MyFile1)
            Catch ex As Exception
            End Try
            Dim sw As New Xml.XmlTextWriter(MyFile1, Text.Encoding.UTF8)

            ' True marks the XML declaration as standalone.
            sw.WriteStartDocument(True)
            sw.WriteStartElement("WallSectionDB")
            sw.WriteAttributeString("ID", "DB")
            ' UnitSystem is written before the WallSection because the reader walks the children
            ' in order and needs the source units by the time it reaches the section.
            sw.WriteElementString("UnitSystem", CStr(MyU))

            WriteToXML(sw, "WallSection", "ID1")
            sw.WriteEndElement()

            sw.WriteEndDocument()
            ' Closing flushes the writer and releases the file.
            sw.Close()
        End Sub

#Region "Read From File"
        ''' <summary>
        ''' Returns the first WallSection under the WallSectionDB root, converted to unit system
        ''' MyU. Returns Nothing when the file holds no section or when any step throws.
        ''' </summary>
        Public Shared Function ReadXmlFile(ByRef MyFile1 As String, ByVal MyU As Integer) As Wall
            Try

                Dim nodeList As Xml.XmlNodeList = ReturnXmlNodeList(MyFile1, "/WallSectionDB")
                ' Stays -1 until a UnitSystem element is read. A section that comes before
                ' UnitSystem is therefore converted with -1 as its source system.
                Dim MyUold As Integer = -1
                For Each n As Xml.XmlNode In nodeList


                    Select Case n.LocalName

                        Case "WallSectionDB"


                            For Each nn As Xml.XmlNode In n.ChildNodes
                                Select Case nn.LocalName
                                    Case "UnitSystem"
                                        MyUold = CInt(nn.InnerText)
                                    Case "WallSection"

                                        Dim WL As New Wall
                                        WL.ReadFromXML(nn)
                                        Dim MyConvert As UnitConversion
                                        ' Converts only when the systems differ. For example, a
                                        ' file saved in system 1 and read with MyU 2 gets a 1-to-2
                                        ' convertor applied to the whole wall.
                                        If MyU <> MyUold Then
                                            MyConvert = DetermineUnitConvertor(MyUold, MyU)
                                            ModifyUnits_OneWall(WL, MyConvert, True)
                                        End If

                                        ' Caps stored material indices at the current project's
                                        ' table bounds. For example, steel index 5 against three
                                        ' steel entries (upper bound 2) becomes 2. Only high
                                        ' values are capped.
                                        WL.SteelMatIndex = Math.Min(WL.SteelMatIndex, Project3D.Steel.GetUpperBound(0))
                                        WL.ConcMatIndex = Math.Min(WL.ConcMatIndex, Project3D.Concrete.GetUpperBound(0))
                                        WL.UnreinforcedConcMatIndex = Math.Min(WL.UnreinforcedConcMatIndex, Project3D.Concrete.GetUpperBound(0))
                                        ' The GFRP material choice is not kept from the file; it
                                        ' is reset to the first entry.
                                        WL.GFRPmatIndex = 0
                                        For Each cs As ConcreteSection In WL.Diaphragm
                                            ' Each diaphragm section takes the wall's concrete
                                            ' after the clamp above, while its rebar index is
                                            ' clamped against the rebar table.
                                            cs.ConcMatIndex = WL.ConcMatIndex
                                            cs.RebarMatIndex = Math.Min(cs.RebarMatIndex, Project3D.RebarSteel.GetUpperBound(0))
                                        Next


                                        ' Returns at the first section, so any later WallSection
                                        ' elements in the file are ignored.
                                        Return WL

                                End Select


                            Next

                    End Select
                Next
            Catch ex As Exception

            End Try
            ' Reached after an exception, or when the root held no WallSection.
            Return Nothing
        End Function

#End Region

        ''' <summary>
        ''' Returns the array positions of walls with the given type class and the same width to
        ''' three decimals. For example, widths 0.6004 and 0.6 both round to 0.6 and match, but
        ''' 0.6006 rounds to 0.601 and does not. The index counts every element, including those
        ''' that don't match. The result is an empty list when nothing matches.
        ''' </summary>
        Public Shared Function ReturnMatchingIndexList(ByRef L() As Wall, ByRef TYPE_CLASS_TO_MATCH As Integer, ByRef WIDTH_TO_MATCH As Double) As List(Of Integer)
            Dim MYLIST As New List(Of Integer)
            Dim cnt As Integer = -1
            For Each W As Wall In L
                cnt += 1
                If W.WallTypeClassIndex = TYPE_CLASS_TO_MATCH Then
                    If Math.Round(W.W, 3) = Math.Round(WIDTH_TO_MATCH, 3) Then
                        MYLIST.Add(cnt)
                    End If
                End If
            Next

            Return MYLIST
        End Function


        ''' <summary>
        ''' Replaces every diaphragm with a solid circular core that fills the beam's inside
        ''' diameter, for Beam.Type 1 only. Its stiffness is set either by a cracked-section factor
        ''' or, when reinforcement counts, from the detailed section's EI.
        ''' </summary>
        Public Sub ResetConcreteAreaFromExternalPipe()

            If Beam.Type <> 1 Then Return
            Dim EC As Double = Project3D.Concrete(ConcMatIndex).E
            ' ConcreteEffectI is a percentage; for example, 70 gives a factor of 0.7.
            Dim FAKci As Double = ConcreteEffectI / 100
            For Each d As ConcreteSection In Diaphragm
                d.Type = 4
                ' The core diameter is the outside diameter less two wall thicknesses. For
                ' example, D 1.0 and tP 0.02 give H 0.96.
                d.H = Beam.D - 2 * Beam.tP
                'now calculate area
                d.A = 0.7853981633974483 * d.H ^ 2
                ' This gross value scaled by the factor is kept unless reinforcement is included,
                ' in which case it is replaced just below.
                d.Ixx = PipeI(d.H, 0.5 * d.H, 8) * FAKci
                If IncludeReinforcementEI Then
                    d.Fcd = Project3D.Concrete(d.ConcMatIndex).Fc
                    d.Fyd = Project3D.RebarSteel(d.RebarMatIndex).Fb
                    Dim X As New ConcreteDetailedSection
                    ' The section is built from this diaphragm's own concrete and rebar strengths,
                    ' set on the two lines above.
                    X.SetFromConcreteSection(d, 0, True, True, False, 0, False, 2, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)
                    Dim EIwithCast As Double = X.getEI(Project3D, 0, FAKci, True)
                    ' Dividing EI by the modulus of the wall's concrete gives an equivalent Ixx,
                    ' so later code can keep multiplying by that same modulus.
                    Dim EI As Double = EIwithCast / EC
                    d.Ixx = EI
                End If
                ' A circle bends the same way about both axes, so Iyy copies Ixx.
                d.Iyy = d.Ixx
            Next

        End Sub

#Region "Other Functions"
        ''' <summary>
        ''' Returns the first wall in the list whose Tag equals the given text. Returns Nothing for
        ''' a Nothing list or when no wall matches.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L As List(Of Wall), ByRef TAG_TO_MATCH As String) As Wall
            If L Is Nothing Then Return Nothing
            For Each t As Wall In L
                If t.Tag = TAG_TO_MATCH Then
                    Return t
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Array form of the list lookup above, with the same first-match and Nothing results.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L() As Wall, ByRef TAG_TO_MATCH As String) As Wall
            If L Is Nothing Then Return Nothing
            For Each t As Wall In L
                If t.Tag = TAG_TO_MATCH Then
                    Return t
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the position of the first wall whose Tag matches, or -1 for a Nothing array or
        ''' no match. Every element must be a wall instance, because each Tag is read.
        ''' </summary>
        Public Shared Function ReturnIndexFromTag(ByRef L() As Wall, ByRef TAG_TO_MATCH As String) As Integer
            If L Is Nothing Then Return -1
            Dim LL As Integer = L.GetUpperBound(0)
            For i As Integer = 0 To LL
                If L(i).Tag = TAG_TO_MATCH Then
                    Return i
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Connection stiffness starts at 900000 and is scaled by 0.7 for unit system 1, then
        ''' divided by a type-dependent power of ten. For example, a SHEET wall in system 1 gives
        ''' 630000 / 10^4 = 63, and a TC_ARRAY wall in another system gives 900000 / 10^5 = 9.
        ''' STRUTS and SOLDIER_PILE_DEFLECTION_DEPENDANT keep the undivided value.
        ''' </summary>
        Public Function ReturnKrWallConnections(ByRef MyI As ProjectInformation) As Double
            ReturnKrWallConnections = 900000
            If MyI.UnitSystem = 1 Then
                ReturnKrWallConnections *= 7 / 10
            End If
            Select Case WallType
                Case clsPileType.TC_ARRAY
                    ReturnKrWallConnections /= 10 ^ 5

                Case clsPileType.BC_WALL
                    ReturnKrWallConnections /= 10 ^ 5

                Case clsPileType.SHEET
                    ReturnKrWallConnections /= 10 ^ 4

                Case clsPileType.STRUTS
                    'nothing will go here but I put this to show convention would be using the struts

                Case clsPileType.SOLDIER_PILE_DEFLECTION_DEPENDANT
                    'nothing will go here but I put this to show convention would be using the struts
                Case Else
                    ReturnKrWallConnections /= 10 ^ 5
            End Select
            Return ReturnKrWallConnections

        End Function

        ''' <summary>
        ''' Rounds a diameter up to the smallest preset size that is not less than it. The presets
        ''' are ascending, so the first hit is the smallest. For example, system 1 and 2.2 give 2.5.
        ''' Above the largest preset, the increment is 0.25, or 0.1 when MyU is above 1; for
        ''' example, MyU 2 and 3.4 give 3.5.
        ''' </summary>
        Public Shared Function ReturnPreferredDrillDiameter(ByRef diamL As Double, ByRef MyU As Integer) As Double
            Dim SOyl As List(Of Double) = ReturnPreferredDrillDiameters(MyU)

            For i = 0 To SOyl.Count - 1
                If SOyl(i) >= diamL Then
                    Return SOyl(i)
                End If
            Next
            Dim diff As Double = 0.25
            If MyU > 1 Then diff = 0.1
            Return diamL + diff
        End Function
        ''' <summary>
        ''' The lists must stay in ascending order for the search above. MyU equal to 1 takes the
        ''' first set, and any other value takes the second set.
        ''' </summary>
        Public Shared Function ReturnPreferredDrillDiameters(ByVal MyU As Integer) As List(Of Double)
            Dim N As New List(Of Double)

            If MyU = 1 Then
                N.Add(0.5)
                N.Add(0.75)
                N.Add(1)
                N.Add(1.5)
                N.Add(2)
                N.Add(2.5)
                N.Add(3)
                N.Add(3.5)
                N.Add(4)
                N.Add(5)
                N.Add(6)
                N.Add(7)
                N.Add(8)
            Else
                N.Add(0.15)
                N.Add(0.3)
                N.Add(0.45)
                N.Add(0.6)
                N.Add(0.8)

                N.Add(0.9)
                N.Add(1)
                N.Add(1.25)
                N.Add(1.5)
                N.Add(2)
                N.Add(2.25)
                N.Add(2.5)
                N.Add(3)
            End If

            Return N

        End Function
        ''' <summary>
        ''' Reapplies the defaults for a new wall type class. The type-class settings are passed
        ''' first. Width and spacing presets follow only when the main wall type changes or
        ''' AlwaysChange is set. A steel member is then picked from the width, and bar layouts are
        ''' set when the class uses rebar.
        ''' </summary>
        Public Sub SetDefaultWallByWallTypeClass(ByRef MyI As ProjectInformation, ByRef NewWalLTypeClass As Integer, ByRef MainWallType As Integer, ByRef WCLASS As WallTypeClass, ByVal SizeStandard As Integer, Optional ByVal AlwaysChange As Boolean = False, Optional ByVal Hexc As Double = -1)

            ' Compared before WallType is overwritten on the next statement; reversing these two
            ' steps would never detect a change.
            Dim ChangeW As Boolean = False
            If Me.WallType <> MainWallType Then
                ChangeW = True
            End If

            Me.WallType = MainWallType

            Dim ChangeBeam As Boolean = False
            If NewWalLTypeClass <> Me.WallTypeClassIndex Then
                ChangeBeam = True
            End If

            If AlwaysChange = True Then
                ChangeW = True
                ChangeBeam = True
            End If

            'update all default information contained in the WALLTypeClass
            WCLASS.PassSettingsToWall(Me, MyI)

            ' Set again after PassSettingsToWall so that these caller values win over anything it
            ' assigns.
            Me.WallType = MainWallType
            Me.WallTypeClassIndex = NewWalLTypeClass
            Me.PileType = WCLASS.PileType

            'these are common presettings for wall types
            If ChangeW Then

                Select Case MainWallType
                    Case clsPileType.TC_ARRAY

                        ' For TC_ARRAY, B is the width and C the spacing (2 and 7 in system 1, 0.6
                        ' and 1.8 otherwise). An excavation deeper than TAP_C widens B to 3 or
                        ' 0.9. The default Hexc of -1 skips this.
                        Dim B As Double = 2
                        Dim C As Double = 7
                        If MyI.UnitSystem > 1 Then
                            B = 60 / 100
                            C = 180 / 100
                        End If
                        'FOR TC Array 

                        Dim TAP_C As Double = 35
                        If MyI.UnitSystem > 1 Then
                            TAP_C = 10
                        End If

                        If Hexc > 0 Then
                            If Hexc > TAP_C Then
                                B = 3
                                If MyI.UnitSystem > 1 Then
                                    B = 90 / 100
                                End If
                            End If
                        End If

                        Me.W = B
                        Me.S = C
                        Me.Sact = B
                        ' Passive spacing is three widths capped at the spacing. For example, B 2
                        ' and C 7 give 6, while B 3 gives 7.
                        Me.Spass = Math.Min(B * 3, C)
                        Me.Swater = B

                    ' Only the spacings are reset for BC_WALL; the width W is left as it was.
                    Case clsPileType.BC_WALL
                        Me.S = 1
                        Me.Sact = 1
                        Me.Spass = 1
                        Me.Swater = 1

                    Case clsPileType.SHEET

                        ' For SHEET, A is the width and B the spacing. An excavation deeper than
                        ' 65, or 19 outside system 1, raises the width to 4 or 1.2.
                        Dim A As Double = 3 / 1
                        Dim B As Double = 5
                        If MyI.UnitSystem > 1 Then
                            A = 90 / 100
                            B = 150 / 100
                        End If
                        Dim TAP_C As Double = 65
                        If MyI.UnitSystem > 1 Then
                            TAP_C = 19
                        End If

                        If Hexc > 0 Then
                            If Hexc > TAP_C Then
                                A = 4
                                If MyI.UnitSystem > 1 Then
                                    A = 1.2
                                End If
                            End If

                        End If


                        Me.W = A
                        Me.S = B
                        Me.Sact = Me.S
                        Me.Spass = Me.S
                        Me.Swater = Me.S

                    ' For ELEMENT, width and all spacings share one value: 3 in system 1, 0.9
                    ' otherwise.
                    Case clsPileType.ELEMENT

                        Dim A As Double = 3
                        If MyI.UnitSystem > 1 Then
                            A = 0.9
                        End If
                        Me.S = A
                        Me.Sact = A
                        Me.Spass = A
                        Me.Swater = A
                        Me.W = A

                    Case clsPileType.SOLDIER_PILE_DEFLECTION_DEPENDANT

                        Dim A As Double = 3
                        If MyI.UnitSystem > 1 Then
                            A = 0.9
                        End If
                        ' Classes 29 and 30 build the same diaphragm and differ only in section
                        ' Type 1 or 2. Other classes under this wall type get no preset.
                        Select Case NewWalLTypeClass
                            Case 20 'Soldier Pile
                                Me.S = 1
                                Me.Sact = Me.S
                                Me.Spass = Me.S
                                Me.Swater = Me.S
                                Me.W = A

                            Case 29 'element
                                Dim c As Double = 15
                                Dim D As Double = 12
                                If MyI.UnitSystem > 1 Then
                                    c = 5
                                    D = 4
                                End If
                                Me.W = D
                                For Each dia As ConcreteSection In Me.Diaphragm
                                    dia.Type = 1
                                    ' Dimensions are converted by ConvLD before area and Ixx are
                                    ' recomputed. For example, system 1 gives Bf 3·ConvLD and H
                                    ' 12·ConvLD, with Tw and Tf equal to Bf.
                                    dia.Bf = A * MyI.ConvLD
                                    dia.Tw = dia.Bf
                                    dia.Tf = dia.Tw
                                    dia.H = D * MyI.ConvLD
                                    dia.A = dia.Return_Area(False, MyI)
                                    dia.Ixx = dia.Return_Ixx(False, MyI)
                                Next
                                Me.S = c
                                Me.Sact = Me.S
                                Me.Spass = Me.S
                                Me.Swater = Me.S
                            Case 30 'element
                                Dim c As Double = 15
                                Dim D As Double = 12
                                If MyI.UnitSystem > 1 Then
                                    c = 5
                                    D = 4
                                End If
                                Me.W = D
                                For Each dia As ConcreteSection In Me.Diaphragm
                                    dia.Type = 2
                                    dia.Bf = A * MyI.ConvLD
                                    dia.Tw = dia.Bf
                                    dia.Tf = dia.Tw
                                    dia.H = D * MyI.ConvLD
                                    dia.A = dia.Return_Area(False, MyI)
                                    dia.Ixx = dia.Return_Ixx(False, MyI)
                                Next
                                Me.S = c
                                Me.Sact = Me.S
                                Me.Spass = Me.S
                                Me.Swater = Me.S

                        End Select
                    Case clsPileType.STRUTS

                        Dim A As Double = 3
                        Dim B As Double = 5
                        If MyI.UnitSystem > 1 Then

                            A = 90 / 100
                            B = 150 / 100
                        End If
                        Me.S = B
                        Me.Sact = Me.S
                        Me.Spass = Me.S
                        Me.Swater = Me.S
                        Me.W = A


                    ' The designation is chosen from the type class. A class other than 26, 27, 28
                    ' or 46 leaves it empty, and the loader's own class switch then matches
                    ' nothing. The loader's result is not checked here.
                    Case clsPileType.SUPER_SHEET
                        Dim Standard As String = "Skyline Steel"
                        Dim Des As String = ""
                        Select Case Me.WallTypeClassIndex
                            Case 26
                                Des = "HZ 1080 M A M-12/AZ 19-700"

                            Case 27
                                Des = "HZ 1080 M A M-24/AZ 19-700"
                            Case 28, 46
                                Des = "PA 48/19-700"
                                Standard = "ALL MANUFACTURERS"
                        End Select
                        Wall.LoadCombinationWallFromDesignation(Des, Standard, Me, MyI)


                    Case clsPileType.BOX_SHEET
                        Dim boxType As Integer
                        ' Indices other than 31 and 32 keep boxType at 0. The spacings are reset only
                        ' when the database read succeeds.
                        Select Case Me.WallTypeClassIndex
                            Case 31
                                boxType = BoxSheetPile.TYPE_BOX_Z
                            Case 32
                                boxType = BoxSheetPile.TYPE_DOUBLE_BOX_U
                        End Select

                        Dim MBX As New BoxSheetPile
                        Dim success As Boolean = MBX.ReadFromDatabase("AZ31", MyI, boxType)
                        If success = True Then
                            MBX.Copy(MyBoxSheet)
                            Me.S = 1
                            Me.Sact = 1
                            Me.Spass = 1
                            Me.Swater = 1

                        End If
                    ' For VINYL, the width is 0.5 in system 1 and 0.15 otherwise, and all spacings
                    ' are set to 1.
                    Case clsPileType.VINYL

                        Me.W = 50 / 100
                        If MyI.UnitSystem > 1 Then
                            Me.W = 15 / 100
                        End If
                        Me.S = 1
                        Me.Sact = 1
                        Me.Spass = 1
                        Me.Swater = 1
                    Case clsPileType.COMPOSITE_SHEET
                        Dim SDS As String = "ESC-GW610-6.4"
                        ' The fixed designation supplies the section data, then the spacings are
                        ' set to 1.
                        VinylSheetPile.PassMatchedSectionDataToWall(SDS, Me, MyI)
                        Me.S = 1
                        Me.Sact = 1
                        Me.Spass = 1
                        Me.Swater = 1

                End Select
            End If

            'FOR NOW ONLY WORK with I beams AND REBAR FOR CONCRETE QUIT ASSIGNING OTHER SIZES AND SHAPES FOR THE NEXT SECTION
            If Not Me.WallType = clsPileType.SUPER_SHEET And Not Me.WallType = clsPileType.COMPOSITE_SHEET Then
                ' The second, heavier member of the pair is chosen when W exceeds 2.5 in system 1
                ' or 0.8 otherwise. For example, W 3 in system 1 selects index 1.
                If WCLASS.UsesSteelBeam = True Then
                    'assign Steel Beam
                    Dim i As Integer = 0
                    Dim width As Double = 250 / 100
                    If MyI.UnitSystem > 1 Then
                        width = 80 / 100
                    End If
                    If Me.W > width Then i = 1

                    Dim L As New List(Of String)
                    ' Standards below 2 choose between the two candidate lists by the database
                    ' flag. Standards 4 and 5, or a pile type not listed, leave L empty.
                    If SizeStandard < 2 Then 'way to Canadian and metric standards
                        If ReadCanadianSteelMemberDatabase = False Then
                            Select Case WCLASS.PileType
                                Case 1
                                    L.Add("HP14X73")
                                    L.Add("W27x129")
                                Case 3, 4
                                    L.Add("MC12x45")
                                    L.Add("MC18x50")
                                Case 2
                                    L.Add("PP12.75x0.545")
                                    L.Add("PP18x0.75")

                            End Select
                        Else

                            Select Case WCLASS.PileType
                                Case 1
                                    L.Add("W360X110")
                                    L.Add("W690X192")
                                Case 3, 4
                                    L.Add("C310X45")
                                    L.Add("C380X74")
                                Case 2
                                    L.Add("PP12.75x0.545")
                                    L.Add("PP18x0.75")

                            End Select
                        End If
                    Else
                        Select Case SizeStandard
                            Case 2
                                Select Case WCLASS.PileType
                                    Case 1
                                        L.Add("HE 360B")
                                        L.Add("HE 700B")
                                    Case 3, 4
                                        L.Add("UPN 300")
                                        L.Add("UPN 400")
                                    Case 2
                                        L.Add("PP12.75x0.545")
                                        L.Add("PP18x0.75")
                                End Select
                            Case 3
                                Select Case WCLASS.PileType
                                    Case 1
                                        L.Add("UB 350x350x106")
                                        L.Add("UB 700x300x185")
                                    Case 3, 4
                                        L.Add("UPN 300")
                                        L.Add("UPN 400")
                                    Case 2
                                        L.Add("PP12.75x0.545")
                                        L.Add("PP18x0.75")
                                End Select
                            Case 4


                            Case 5


                            Case 6
                                Select Case WCLASS.PileType
                                    Case 1
                                        L.Add("400WC144")
                                        L.Add("700WB173")
                                    Case 3, 4
                                        L.Add("380PFC")
                                        L.Add("380PFC")
                                    Case 2
                                        L.Add("PP12.75x0.545")
                                        L.Add("PP18x0.75")
                                End Select
                        End Select

                    End If


                    ' Guards against an empty list, or a list with one entry when the heavier
                    ' member was wanted; the beam is then left unchanged.
                    If i <= L.Count - 1 Then
                        Dim MYSEC As String = L(i)
                        ' Pile type 2 is entered as a pipe, filled with concrete when the class
                        ' asks for it. All other types load from the steel database.
                        If WCLASS.PileType = 2 Then
                            PipeSectionEnter(MYSEC, WCLASS.FillWithConcrete, Me.Beam, MyI)
                        Else
                            GetSteelBeamFromDataBaseNew(MYSEC, Me.Beam, ReadMetricSteelMemberDatabase, MyI.UnitSystem, True)
                        End If
                    End If
                End If
            End If

            If WCLASS.UsesRebarMAT = True Then
                'assign rebar
                'update rebar dimensions first
                Me.Diaphragm(0).H = Me.W * MyI.ConvLD
                WCLASS.PassSettingsToWall(Me, MyI)
                ' The number of exterior top and bottom bars for Type 0 sections: 2 in system 1, 4
                ' otherwise.
                Dim ExteriorBarCount As Integer = 2
                If MyI.UnitSystem > 1 Then
                    ExteriorBarCount = 4
                End If
                Dim ER As New Rebar
                ' Standards up to 1 use a #9 bar, and the others use a 30 mm phi bar.
                Select Case SizeStandard
                    Case Is <= 1
                        ER = RebarFrom(Rebars, "#9")
                    Case Else
                        ER = RebarFrom(Rebars, GREEK_PHI & "30")

                End Select
                '-------------------------------EXTERIOR
                For Each dia As ConcreteSection In Me.Diaphragm
                    ' The bar area is always the count times one bar's area. Type 4 gets 12 top
                    ' bars, and Type 0 gets ExteriorBarCount on each face. Types 1 and 2 get 6 on
                    ' one face and the other face's count scaled by Bf/Tw; for example, Bf equal
                    ' to 2·Tw gives 12. Other types are left untouched.
                    Select Case dia.Type
                        Case 4
                            ' The user bar layout is switched off only for Types 4 and 0; Types 1
                            ' and 2 keep their flag.
                            dia.UseUserRebars = False
                            dia.RStop(0).N = 12
                            dia.RStop(0).R = ER
                            dia.RStop(0).Ast = dia.RStop(0).N * dia.RStop(0).R.Ast
                        Case 0
                            dia.UseUserRebars = False
                            dia.RStop(0).N = ExteriorBarCount
                            dia.RStop(0).R = ER
                            dia.RStop(0).Ast = dia.RStop(0).N * dia.RStop(0).R.Ast

                            dia.RSbot(0).N = ExteriorBarCount
                            dia.RSbot(0).R = ER
                            dia.RSbot(0).Ast = dia.RSbot(0).N * dia.RSbot(0).R.Ast

                        Case 1


                            dia.RSbot(0).N = 6
                            dia.RSbot(0).R = ER
                            dia.RSbot(0).Ast = dia.RSbot(0).N * dia.RSbot(0).R.Ast

                            dia.RStop(0).N = dia.RSbot(0).N * dia.Bf / dia.Tw
                            dia.RStop(0).R = ER
                            dia.RStop(0).Ast = dia.RStop(0).N * dia.RStop(0).R.Ast

                        Case 2
                            dia.RStop(0).N = 6
                            dia.RStop(0).R = ER
                            dia.RStop(0).Ast = dia.RStop(0).N * dia.RStop(0).R.Ast
                            dia.RSbot(0).N = dia.RStop(0).N * dia.Bf / dia.Tw
                            dia.RSbot(0).R = ER
                            dia.RSbot(0).Ast = dia.RSbot(0).N * dia.RSbot(0).R.Ast

                    End Select
                Next

            End If


        End Sub

        ''' <summary>
        ''' Loads a combined sheet-pile section by type class: 27 double pile, 28 and 46 pipe pile,
        ''' 26 single pile. Class 46 then turns the pipe's interior into a concrete core, which only
        ''' applies when Beam.Type is 1. Any other class leaves success False.
        ''' </summary>
        Public Shared Function LoadCombinationWallFromDesignation(ByRef DES As String, ByRef MAN As String, ByRef W As Wall, ByRef MyI As ProjectInformation) As Double
            Dim success As Boolean
            Select Case W.WallTypeClassIndex
                Case 27
                    success = CombinedSheetPile_DoublePile_OpenFromDataBase(DES, W, MAN, MyI)

                Case 28, 46
                    success = CombinedSheetPile_PipePile_OpenFromDataBase(DES, W, MyI)
                    If W.WallTypeClassIndex = 46 Then
                        W.ResetConcreteAreaFromExternalPipe()
                    End If
                Case 26
                    success = CombinedSheetPile_SinglePile_OpenFromDataBase(DES, W, MAN, MyI)

            End Select
            Return success
        End Function


#End Region


    End Class ' wall class

End Module
End Namespace
