' Serializes a construction team's crew tree to and from XML, and builds default teams and copies
' of teams. A ConstructionTeam holds general crews, each general crew holds sub crews, and each
' sub crew holds parallel arrays of Crew records and Ncrews counts. The Write routines walk this
' tree with an XmlWriter and the Read routines rebuild it from XmlNode children. Each array is
' stored as a Number element holding its upper bound, followed by one child per entry. Readers
' size the array from Number and then fill entries in document order, so Number must come before
' the entries. SetDefaultConstructionTeam fills a team with fixed values through SetDefaultCrew,
' and CopyConstructionTeam first sizes one team to match another and then fills it.
Namespace DEEPEX2014
Partial Module MOD_ProjectManagement
    ''' <summary>
    ''' Fills C from the children of wn, matched by local name. Unknown elements are ignored, and
    ''' fields with no matching element keep their previous values. InnerText is assigned straight
    ''' to each field, relying on implicit conversion from text to the field's type, so for example
    ''' "True" becomes the Boolean HasMAT.
    ''' </summary>
    Sub ReadCrewXML(ByRef wn As Xml.XmlNode, ByRef C As Crew)
        For Each wns As Xml.XmlNode In wn.ChildNodes
            Select Case wns.LocalName

                Case "Name"
                    C.Name = wns.InnerText

                Case "DES"
                    C.DES = wns.InnerText

                Case "GenType"
                    C.GenType = wns.InnerText
                Case "SubType"
                    C.SubType = wns.InnerText
                Case "MAT"
                    C.MAT = wns.InnerText
                Case "INST"
                    C.INST = wns.InnerText
                Case "UN"
                    C.UN = wns.InnerText
                Case "PROD"
                    C.PROD = wns.InnerText
                Case "HasMAT"
                    C.HasMAT = wns.InnerText
                Case "IsActive"
                    ' IsActive is a nested array element, so it goes through the shared
                    ' boolean-array reader instead of InnerText.
                    ReadBooleanArrayFromXML(wns, C.IsActive)
            End Select

        Next
    End Sub
    ''' <summary>
    ''' GENERAL CREW OBJECT - used for TB,SLABS, STRUTS
    ''' from MODprojectManagement.vb
    ''' </summary>
    Sub WriteGeneralCrewToXML(ByRef wn As Xml.XmlWriter, ByRef C As GeneralCrew, ByRef GENNAME As String, ByRef ID1 As String)

        ' The caller supplies the element name and ID, so this routine can write any general crew
        ' under whatever tag the caller picks.
        wn.WriteStartElement(GENNAME)

        wn.WriteAttributeString("ID", ID1)
        wn.WriteElementString("GenType", C.GenType)
        wn.WriteElementString("EF0", C.EF0)
        wn.WriteElementString("EF1", C.EF1)
        wn.WriteElementString("UseEFF", C.UseEFF)
        ' IsActive is written with WriteBooleanArrayToXM and the "array" argument, and
        ' ReadGeneralCrewXML reads it back with ReadBooleanArrayFromXML.
        WriteBooleanArrayToXM(wn, "IsActive", C.IsActive, "array")

        ' When SubCrews is Nothing, no SubCrews element is written at all. ReadGeneralCrewXML
        ' turns that back into Nothing because it clears SubCrews before reading.
        If C.SubCrews IsNot Nothing Then 'Struts wont have a subcrew

            wn.WriteStartElement("SubCrews")
            ' Number holds the upper bound, not the count. Eight sub crews (0 to 7) are written as
            ' Number 7, and the reader passes 7 straight to ReDim to get eight slots again.
            Dim n As Integer = C.SubCrews.GetUpperBound(0)
            wn.WriteElementString("Number", n)

            For i = 0 To C.SubCrews.GetUpperBound(0)
                ' The loop index becomes each sub crew's ID attribute, but the reader ignores it
                ' and uses element order instead.
                WriteSubCrewToXML(wn, C.SubCrews(i), "SubCrew", i)

            Next
            wn.WriteEndElement() 'subcrews
        End If



        wn.WriteEndElement() ' generalcrew
    End Sub
    ''' <summary>
    ''' READ GENERAL CREW OBJECT WRITTEN IN XML - used for TB,SLABS, STRUTS 
    ''' from MODprojectManagement.vb
    ''' </summary>
    Sub ReadGeneralCrewXML(ByRef wn As Xml.XmlNode, ByRef C As GeneralCrew)

        ' SubCrews is cleared first, so a general crew saved without a SubCrews element comes back
        ' with no sub crews rather than keeping stale ones left in C.
        C.SubCrews = Nothing


        For Each wns As Xml.XmlNode In wn.ChildNodes
            Select Case wns.LocalName

                Case "GenType"
                    C.GenType = wns.InnerText
                Case "EF0"
                    C.EF0 = wns.InnerText
                Case "EF1"
                    C.EF1 = wns.InnerText
                Case "UseEFF"
                    C.UseEFF = wns.InnerText
                Case "IsActive"
                    ReadBooleanArrayFromXML(wns, C.IsActive)


                Case "SubCrews"
                    Dim n As Integer
                    ' ID starts at -1 and is incremented before use, so the first SubCrew element
                    ' fills index 0, the second fills index 1, and so on.
                    Dim ID As Integer = -1
                    For Each wnss As Xml.XmlNode In wns.ChildNodes
                        Select Case wnss.LocalName

                            Case "Number"
                                n = wnss.InnerText
                                ' ReDim without Preserve allocates fresh entries sized from the
                                ' saved upper bound, and a negative Number skips the allocation.
                                ' This must happen before any SubCrew element is read, which the
                                ' writer ensures by emitting Number first.
                                If n >= 0 Then ReDim C.SubCrews(n)

                            Case "SubCrew"

                                ID = ID + 1
                                ' The SubCrew element's ID attribute is not consulted; position
                                ' alone decides which slot is filled.
                                ReadSubCrewXML(wnss, C.SubCrews(ID))


                        End Select

                    Next

            End Select
        Next

    End Sub
    ''' <summary>
    ''' General crew is made up of subcrews
    ''' </summary>
    Sub WriteSubCrewToXML(ByRef wn As Xml.XmlWriter, ByRef c As SubCrew, ByRef GENNAME As String, ByRef ID As String)

        ' Uses the same scheme as the general crew: a caller-chosen tag plus an ID attribute that
        ' the reader does not use.
        wn.WriteStartElement(GENNAME)
        wn.WriteAttributeString("ID", ID)

        ' A value of -1 marks a sub crew with no Crews array. In that case no Crew elements are
        ' written, and ReadSubCrewXML skips its ReDim.
        Dim n As Integer = -1
        If c.Crews IsNot Nothing Then
            n = c.Crews.GetUpperBound(0)
        End If
        wn.WriteElementString("Number", n)
        ' Ncrews is stored alongside Crews with one entry per crew; in the defaults, the first sub
        ' crew of general crew 1 has Ncrews {1, 2}.
        WriteIntegerArrayToXML(wn, "Ncrews", c.Ncrews, "all")

        If n >= 0 Then
            For i = 0 To n
                WriteCrewToXML(wn, c.Crews(i), "Crew", i)
            Next
        End If

        wn.WriteEndElement()
    End Sub
    Sub ReadSubCrewXML(ByRef wn As Xml.XmlNode, ByRef c As SubCrew)
        Dim N As Integer
        Dim ID As Integer = -1
        ' Ncrews is reset so its value comes only from this element's Ncrews child. Crews is not
        ' reset, so if Number is -1 the existing Crews array stays as it was.
        c.Ncrews = Nothing
        For Each wns As Xml.XmlNode In wn.ChildNodes

            Select Case wns.LocalName
                Case "Number"
                    N = wns.InnerText
                    If N >= 0 Then ReDim c.Crews(N)
                Case "Ncrews"
                    ReadIntegerArrayFromXML(wns, c.Ncrews)

                Case "Crew"
                    ID = ID + 1
                    ' Crew elements fill slots 0, 1, and onward in document order, after Number
                    ' has sized the array.
                    ReadCrewXML(wns, c.Crews(ID))
            End Select
        Next

    End Sub

    ''' <summary>
    ''' SET DEFAULT CONSTRUCTION TEAM
    ''' WE HAVE 3 GENERAL CREWS
    ''' - EXC
    ''' - Temp Bracing
    ''' - Slabs 
    ''' each of them using sub crews and configuration:
    ''' </summary>
    Sub SetDefaultConstructionTeam(ByRef DC As COST, ByRef T As ConstructionTeam, ByRef MyI As ProjectInformation, ByRef DS As DesignSection)


        'EXCAVATION
        '----------------------------------------------------------
        T.EXC_ChargeDownTime = False
        T.EXC_Toverlap = 10
        T.Use_EXC_Overlap = True

        Dim i As Integer
        ' There are four shift levels, index 0 to 3. All four entries are overwritten below, so
        ' Preserve keeps nothing that lasts. Each further shift has a higher cost factor (1, 1.25,
        ' 1.5, 2) and a lower efficiency value (100, 90, 80, 70), and all four are enabled.
        ReDim Preserve T.SHIFT_Cost_F(3)
        ReDim Preserve T.SHIFT_EFF(3)
        ReDim Preserve T.SHIFT_EFF_USE(3)
        T.SHIFT_Cost_F(0) = 1
        T.SHIFT_Cost_F(1) = 1.25
        T.SHIFT_Cost_F(2) = 1.5
        T.SHIFT_Cost_F(3) = 2

        T.SHIFT_EFF(0) = 100
        T.SHIFT_EFF(1) = 90
        T.SHIFT_EFF(2) = 80
        T.SHIFT_EFF(3) = 70

        T.SHIFT_EFF_USE(0) = True
        T.SHIFT_EFF_USE(1) = True
        T.SHIFT_EFF_USE(2) = True
        T.SHIFT_EFF_USE(3) = True

        '_____________________________________________________________________________________
        ' TEMP BRACING
        T.TB_ChargeDownTime = False
        '_____________________________________________________________________________________
        ' SLABS
        T.Slabs_Tcuring = 7
        T.SLABS_UseCuring = True
        T.Use_Wall_Delay_ALL = True
        T.Use_Wall_CONC_Delay = True
        T.Wall_Tdelay = 10

        '_____________________________________________________________________________________
        ' CALENDAR
        T.SHIFTS_REG = 1
        T.SHIFTS_SAT = 1
        T.SHIFTS_SUN = 1

        ' Weekend work is off by default even though one shift is set for each day type. The
        ' overtime factors 1.25, 1.5 and 2 are all enabled.
        T.SAT_WORK = False
        T.SUN_WORK = False

        T.OVER_REG = 1.25
        T.OVER_REG_USE = True
        T.OVER_SAT = 1.5
        T.OVER_SAT_USE = True
        T.OVER_SUN = 2.0
        T.OVER_SUN_USE = True

        ' Creates three general crews, index 0 to 2, each with a GenType equal to its index.
        ReDim T.Crews(2)
        Dim id As Integer

        'EXCAVATION CONSTRUCTIONT_TEAM
        '============================================================================================= 
        id = 0 'Excavation is a constructionT_TEAM with ID = 0 
        For i = 0 To 2
            T.Crews(i).GenType = i
            ' Both general-crew values depend on the unit system: 500 and 2500 for US units, 46
            ' and 232 for any other.
            If MyI.UnitSystem = UNIT_SYSTEM.UNIT_US Then
                T.Crews(i).EF0 = 500
                T.Crews(i).EF1 = 2500
            Else
                T.Crews(i).EF0 = 46
                T.Crews(i).EF1 = 232
            End If
            T.Crews(i).UseEFF = True
        Next

        '8 subcrews
        ReDim T.Crews(id).SubCrews(7)
        ' General crew 0 gets eight sub crews. Each has one crew with a count of 1, whose defaults
        ' come from SetDefaultCrew with type 0 and a sub type equal to the index, matching a
        ' branch there that has sub types 0 to 7.
        For i = 0 To 7
            ReDim Preserve T.Crews(id).SubCrews(i).Ncrews(0)
            ReDim Preserve T.Crews(id).SubCrews(i).Crews(0)
            T.Crews(id).SubCrews(i).Ncrews(0) = 1
            SetDefaultCrew(T.Crews(id).SubCrews(i).Crews(0), DC, id, i, MyI)
        Next


        'TEMP BRACING  CONSTRUCTIONT_TEAM
        '============================================================================================= 
        id = 1 ' TB is a constructionT_TEAM with ID = 1 
        ' 4 subcrews:
        ' - TIEBACK
        ' - Horizontal strut
        ' - STRAPS
        ' - ANCHORS
        ' Each subcrew has a crew
        ReDim T.Crews(id).SubCrews(3)
        ' General crew 1 gets four sub crews, built the same way with type 1 and sub types 0 to 3.
        For i = 0 To 3
            ReDim Preserve T.Crews(id).SubCrews(i).Ncrews(0)
            ReDim Preserve T.Crews(id).SubCrews(i).Crews(0)
            T.Crews(id).SubCrews(i).Ncrews(0) = 1
            SetDefaultCrew(T.Crews(id).SubCrews(i).Crews(0), DC, id, i, MyI)
        Next

        'strut crew includes a crane and a crew
        ReDim Preserve T.Crews(id).SubCrews(0).Crews(1)
        ' Sub crew 0 of general crew 1 grows to two crews. Preserve keeps the crew set in the loop
        ' at index 0, and index 1 gets the same type 1, sub type 0 defaults with a count of 2,
        ' giving Ncrews {1, 2}.
        ReDim Preserve T.Crews(id).SubCrews(0).Ncrews(1)
        SetDefaultCrew(T.Crews(id).SubCrews(0).Crews(1), DC, 1, 0, MyI)

        'THE CREW WILL BE SERVING A 2nd LEVEL OF STRUTS 
        T.Crews(id).SubCrews(0).Ncrews(1) = 2

        '_____________________________________________________________________________________________________
        ' SLABS CONSTRUCTIONT_TEAM
        '============================================================================================= 
        id = 2 'SLABS  is a constructionT_TEAM with ID = 2 
        ' General crew 2 gets four sub crews with type 2. The plain ReDim of Ncrews has the same
        ' effect as Preserve here, because its single entry is set right after.
        ReDim T.Crews(id).SubCrews(3)
        For i = 0 To 3
            ReDim T.Crews(id).SubCrews(i).Ncrews(0)
            ReDim Preserve T.Crews(id).SubCrews(i).Crews(0)
            T.Crews(id).SubCrews(i).Ncrews(0) = 1
            SetDefaultCrew(T.Crews(id).SubCrews(i).Crews(0), DC, id, i, MyI)
        Next

        ''' NEED TO REDIMENSION CREW for stages
        Redim_ContructionTeamForStages(T, DS.Staging(0).S)

        '   INI ALL THE STAGES TO BE ACTIVE
        Dim NN As Integer = DS.GetNumberOfStages()
        ' The staged arrays are first sized from the first staging entry. Then each stage index
        ' from 0 through GetNumberOfStages inclusive (NN+1 calls in all) is passed to
        ' Reset_ConstructionTeamActive with False.
        For i = 0 To NN
            Reset_ConstructionTeamActive(i, T, False)
        Next


    End Sub
    ''' <summary>
    ''' only resets SUBCREWS i
    ''' BUT NOT CREWS this
    ''' </summary>
    Sub SetDefaultCrew(ByRef C As Crew, ByRef DC As COST, ByVal Type As Integer, ByVal SubType As Integer, ByRef MyI As ProjectInformation)
        ' GenType and SubType are always recorded, and MAT and HasMAT are always reset. So a Type
        ' or SubType that matches no case below still yields a crew with no material cost, and its
        ' other fields are left untouched.
        C.GenType = Type
        C.SubType = SubType

        C.MAT = 0
        C.HasMAT = False

        Dim uC As String
        Dim uDIM As String
        Dim uWeight As String
        ' Sets the unit labels for volume, length and weight. Weight is "Ton" in both systems, and
        ' a unit system other than US or SI leaves all three labels Nothing.
        Select Case MyI.UnitSystem
            Case UNIT_SYSTEM.UNIT_US
                uC = "C.Y."
                uDIM = "ft"
                uWeight = "Ton"
            Case UNIT_SYSTEM.UNIT_SI
                uC = "m3"
                uDIM = "m"
                uWeight = "Ton"
        End Select

        ' Type is matched against the CPT constants, so which table a general-crew index of 0, 1
        ' or 2 reaches depends on those constants' values. Each case sets a fixed code,
        ' description, name, unit and production value, and takes the installation cost from the
        ' matching part of DC.
        Select Case Type
            Case CPT.CPT_WALL
                Select Case SubType
                    Case 0
                        C.ID = "2450-600-0800"
                        C.DES = "B-19A"
                        C.INST = DC.C_WALL.SP_INST(0)
                        C.Name = "Soldier pile hammer & crew"
                        C.UN = uDIM
                        C.PROD = 590
                    Case 1
                        C.ID = "2450-950-0900"
                        C.DES = "B-44"
                        C.INST = DC.C_WALL.SP_INST(1)
                        C.Name = "Soldier pile drill rig & crew"
                        C.UN = uDIM
                        C.PROD = 230
                    Case 2
                        C.ID = "02250-400-0900"
                        C.DES = "B-40"
                        C.INST = DC.C_WALL.SHP_INST(0)
                        C.Name = "Sheet pile hammer & crew"
                        C.UN = uWeight
                        C.PROD = 21.2
                    Case 3
                        C.ID = "02250-400-0800"
                        C.DES = "B-40"
                        C.INST = DC.C_WALL.SHP_INST(1)
                        C.Name = "Sheet pile hammer & crew"
                        C.UN = uWeight
                        C.PROD = 21.2
                    Case 4
                        C.ID = "02465-800-0200"
                        C.DES = "B-43"
                        C.INST = DC.C_WALL.SCP_INST(0)
                        C.Name = "Secant pile rig & crew"
                        C.UN = uDIM
                        C.PROD = 150
                    Case 5
                        C.ID = "02465-800-0200"
                        C.DES = "B-43"
                        C.INST = DC.C_WALL.SCP_INST(1)
                        C.Name = "Tangent pile rig & crew"
                        C.UN = uDIM
                        C.PROD = 200
                    Case 6
                        C.ID = "SW-SOIL1"
                        C.DES = "B-SW-SOIL"
                        C.INST = DC.C_WALL.SW_Trench_SOIL
                        C.Name = "Diaphragm wall rig & crew in soil"
                        C.UN = uC
                        C.PROD = 22.2
                    Case 7
                        C.ID = "SW-ROCK1"
                        C.DES = "B-SW-ROCK"
                        C.INST = DC.C_WALL.SW_Trench_ROCK
                        C.Name = "Diaphragm wall chisel & crew"
                        C.UN = uC
                        C.PROD = 2
                End Select
            Case CPT.CPT_EXC
                Select Case SubType
                    Case 0
                        C.ID = "02300"
                        C.DES = "B-12C"
                        C.INST = DC.C_EXC.S_L
                        C.Name = "Hydraulic backhoe, crawler mounted for soil"
                        C.UN = uC
                        C.PROD = 100
                    Case 1
                        C.ID = "02300"
                        C.DES = "A-8"
                        C.INST = DC.C_EXC.R_L
                        C.Name = "Hydraulic Ram rock breaker, crawler mounted"
                        C.UN = uC
                        C.PROD = 15
                    Case 2
                        C.ID = "02300-210-4050"
                        C.DES = "B-10A"
                        ' This is the only case that carries a material cost, so it is the only
                        ' default crew with HasMAT True.
                        C.MAT = DC.C_EXC.B_M
                        C.INST = DC.C_EXC.B_L
                        C.Name = "Backfill structural"
                        C.UN = uC
                        C.PROD = 550
                        C.HasMAT = True
                    Case 3
                        C.ID = "02300-490-0550"
                        C.DES = "B-34B"
                        C.INST = DC.C_EXC.H_E
                        C.Name = "HAULING 12 CY TRUCK 10mi Round Trip"
                        C.UN = uC
                        C.PROD = 58
                End Select
            Case CPT.CPT_TB
                Select Case SubType
                    Case 0
                        C.ID = "02260-200-2700"
                        C.DES = "B-46S"
                        ' The installation cost is looked up in DC.C_TB.SC at index
                        ' DC.C_TB.S_Type; the next case does the same with RC and R_Type.
                        C.INST = DC.C_TB.SC(DC.C_TB.S_Type)
                        C.Name = "Tieback rig, 6-in Diam. in soil"
                        C.UN = uDIM
                        C.PROD = 63
                    Case 1
                        C.ID = "02260-200-2700"
                        C.DES = "B-46R"
                        C.INST = DC.C_TB.RC(DC.C_TB.R_Type)
                        C.Name = "Tieback rig, 6-in Diam. in rock"
                        C.UN = uDIM
                        C.PROD = 60
                    Case 2
                        C.ID = " "
                        C.DES = "B-STR"
                        C.INST = DC.C_STR.INST
                        C.Name = "Strut installation crane & crew"
                        C.UN = uWeight
                        C.PROD = 50
                    Case 3
                        C.ID = "03300-700-1600"
                        C.DES = "C-20"
                        C.INST = DC.C_SLB.C_INST
                        C.Name = "Concrete placement"
                        C.UN = uC
                        C.PROD = 160
                End Select
        End Select


    End Sub
    ''' <summary>
    ''' Copies team T1 into T2 in two passes. The first pass sizes every array in T2 to T1's upper
    ''' bounds, and the second fills the sub-crew entries one element at a time.
    ''' </summary>
    Sub CopyConstructionTeam(ByRef T1 As ConstructionTeam, ByRef T2 As ConstructionTeam)
        T2.EXC_ChargeDownTime = T1.EXC_ChargeDownTime
        T2.EXC_Toverlap = T1.EXC_Toverlap
        T2.Use_EXC_Overlap = T1.Use_EXC_Overlap

        Dim i As Integer
        Dim ii As Integer
        Dim iii As Integer
        Dim k As Integer

        ' All three shift arrays are sized from the upper bound of SHIFT_Cost_F, so T1's three
        ' shift arrays are expected to be the same length.
        ii = T1.SHIFT_Cost_F.GetUpperBound(0)
        ReDim Preserve T2.SHIFT_Cost_F(ii)
        ReDim Preserve T2.SHIFT_EFF(ii)
        ReDim Preserve T2.SHIFT_EFF_USE(ii)
        For i = 0 To ii
            T2.SHIFT_Cost_F(i) = T1.SHIFT_Cost_F(i)
            T2.SHIFT_EFF(i) = T1.SHIFT_EFF(i)
            T2.SHIFT_EFF_USE(i) = T1.SHIFT_EFF_USE(i)
        Next

        '_____________________________________________________________________________________
        ' TEMP BRACING
        T2.TB_ChargeDownTime = T1.TB_ChargeDownTime
        '_____________________________________________________________________________________
        ' SLABS
        T2.Slabs_Tcuring = T1.Slabs_Tcuring
        T2.SLABS_UseCuring = T1.SLABS_UseCuring
        T2.Use_Wall_Delay_ALL = T1.Use_Wall_Delay_ALL
        T2.Use_Wall_CONC_Delay = T1.Use_Wall_CONC_Delay
        T2.Wall_Tdelay = T1.Wall_Tdelay

        '_____________________________________________________________________________________
        ' CALENDAR
        T2.SHIFTS_REG = T1.SHIFTS_REG
        T2.SHIFTS_SAT = T1.SHIFTS_SAT
        T2.SHIFTS_SUN = T1.SHIFTS_SUN
        T2.SAT_WORK = T1.SAT_WORK
        T2.SUN_WORK = T1.SUN_WORK
        T2.OVER_REG = T1.OVER_REG
        T2.OVER_REG_USE = T1.OVER_REG_USE
        T2.OVER_SAT = T1.OVER_SAT
        T2.OVER_SAT_USE = T1.OVER_SAT_USE
        T2.OVER_SUN = T1.OVER_SUN
        T2.OVER_SUN_USE = T1.OVER_SUN_USE

        ii = T1.Crews.GetUpperBound(0)
        ' ReDim without Preserve gives T2 a new Crews array, so nothing from T2's earlier general
        ' crews is kept. SubCrews, Crews and Ncrews are then resized with Preserve on these new
        ' entries.
        ReDim T2.Crews(ii)
        For i = 0 To ii
            iii = T1.Crews(i).SubCrews.GetUpperBound(0)
            ReDim Preserve T2.Crews(i).SubCrews(iii)
            T2.Crews(i).UseEFF = T1.Crews(i).UseEFF
            T2.Crews(i).EF0 = T1.Crews(i).EF0
            T2.Crews(i).EF1 = T1.Crews(i).EF1

            For k = 0 To iii
                ' Ncrews is sized from the upper bound of Crews, which keeps the two arrays
                ' parallel in T2 whatever their lengths in T1.
                Dim iiii As Integer = T1.Crews(i).SubCrews(k).Crews.GetUpperBound(0)
                ReDim Preserve T2.Crews(i).SubCrews(k).Crews(iiii)
                ReDim Preserve T2.Crews(i).SubCrews(k).Ncrews(iiii)
            Next
        Next

        ' The second pass walks T2's newly set bounds, which equal T1's. If copying one entry
        ' fails, the error is shown in a message box and the loop continues, while any other
        ' exception ends the copy silently.
        Try
            For i = 0 To ii
                iii = T2.Crews(i).SubCrews.GetUpperBound(0)
                For k = 0 To iii
                    Dim iiii As Integer = T2.Crews(i).SubCrews(k).Crews.GetUpperBound(0)

                    For j As Integer = 0 To iiii
                        Try
                            ' If T1's Ncrews is shorter than its Crews, this read throws. That
                            ' entry is then reported instead of copied, and the Crews assignment
                            ' on the next line is skipped as well.
                            T2.Crews(i).SubCrews(k).Ncrews(j) = T1.Crews(i).SubCrews(k).Ncrews(j)
                            T2.Crews(i).SubCrews(k).Crews(j) = T1.Crews(i).SubCrews(k).Crews(j)
                        Catch ex As Exception
                            MsgBox(ex.ToString)
                        End Try

                    Next
                Next
            Next
        Catch ex As Exception
        End Try

    End Sub

End Module
End Namespace
