' Extends the hydraulic strut class with strength checks, stiffness equivalents, default
' transitions and capacity profiles, a search for strut usage across design sections, a transition
' display table and XML persistence. CheckAgainstRatedStrengths first caps a Beam_Check's capacity
' Pa with the rated jack strength, then tightens it with each enabled capacity profile, read at
' the total length through ReturnCapacityForLength. ReturnEquivalenArea turns the series-spring
' stiffness from ReturnEquivalentStiffness back into a steel area. UsedStrutsInAllDesignSections
' runs UsedStruts over every section, which grows a shared index array. WriteXMLlist writes the
' shared tag counter ahead of the struts, and ReadXMLlist restores it before it issues tags to
' untagged struts.
Namespace DEEPEX2014
    Partial Module MOD_HydraulicStruts
        Partial Public Class HydraulicStrut

            'strut sections
            '----------------------
            'jack properties
            '----------------------
            '----------------------
            'other properties
            '----------------------
            '----------------------
            '2023-10 update - two sides for struts that can be STE or stepped opposite directions
            '----------------------
            '----------------------
            'new stuff - various
            '----------------------
            '------------------------------------------------------------------------------
            '               M E M B E R    G E N E R A L     M E T H O D S 
            '------------------------------------------------------------------------------
            Public Sub CheckAgainstRatedStrengths(ByRef MyBM As Beam_Check, ByVal IsAllowable As Boolean, ByRef Ltotal As Double, ByRef OptCheckSTR As Boolean, ByRef MyL As BeamLoad)
                ' The stress ratio and Pa are saved before any capping, so every later rescaling
                ' starts from the original ratio and load and not from values already changed by
                ' this method.
                Dim crc1 As Double = MyBM.StressCheck  'keep track of member stress checks
                Dim Pact As Double = MyBM.Pa  'load which is actual for the configuration in the previous step
                Dim Pi As Double
                Dim crc2 As Double
                If HasRatedStrength Then
                    If IsAllowable Then
                        'ALLOWABLE DESIGN STRESS - ULS (Strength)
                        'HAS ALLOWABLE DESIGN STRESS
                        If OptCheckSTR = True Then
                            ' The ratio is rescaled only when the rated capacity is positive and
                            ' below the current Pa. For example, Pa=500, crc1=0.8 and Pall=400
                            ' give 500*0.8/400=1.0. A zero Pall leaves the ratio unchanged.
                            If Pall < MyBM.Pa And Pall > 0 Then
                                MyBM.StressCheck = MyBM.Pa * crc1 / Pall
                            End If
                        End If
                        ' A nonzero Pa is capped at the rated value. A zero Pa is replaced by the
                        ' rated value, even when that value is zero.
                        If MyBM.Pa <> 0 Then
                            MyBM.Pa = Math.Min(MyBM.Pa, Pall)
                        Else
                            MyBM.Pa = Pall
                        End If
                    Else
                        ' In the ultimate case, Pyield plays the role that Pall plays in the
                        ' allowable branch, with the same scaling and capping rules.
                        If OptCheckSTR = True Then
                            If Pyield < MyBM.Pa And Pyield > 0 Then
                                MyBM.StressCheck = MyBM.Pa * crc1 / Pyield
                            End If
                        End If
                        If MyBM.Pa <> 0 Then
                            MyBM.Pa = Math.Min(MyBM.Pa, Pyield)
                        Else
                            MyBM.Pa = Pyield
                        End If
                    End If
                End If
                'SPECIAL PROFILES (if defined)
                For i = 0 To CapProfiles.Count - 1
                    ' A profile is used only when it is enabled and its allowable or ultimate flag
                    ' matches the current check. Each matching profile can only raise the ratio or
                    ' lower Pa, so the strictest profile governs.
                    If CapProfiles(i).UseCapProfile = True Then
                        If IsAllowable = CapProfiles(i).IsAllowable Then
                            ' Pi is the profile capacity at the total strut length. It is zero
                            ' when the lookup fails.
                            Pi = ReturnCapacityForLength(CapProfiles(i), Ltotal)
                            ' A capacity of zero or less is treated as no capacity, and the ratio
                            ' is forced to 100.
                            If Pi > 0 Then
                                ' With a positive earlier load, the original ratio is rescaled by
                                ' Pact/Pi. For example, Pact=500, crc1=0.5 and Pi=250 give 1.0.
                                ' The direct ratio of the applied load, MyL.P/Pi, can then replace
                                ' it: MyL.P=300 gives 1.2, and Pa becomes 250.
                                If Pact > 0 Then
                                    'Pa is already found as a StressCheck
                                    MyBM.StressCheck = Math.Max(MyBM.StressCheck, Pact * crc1 / Pi)
                                    MyBM.Pa = Math.Min(MyBM.Pa, Pi)
                                    crc2 = MyL.P / Pi
                                    If crc2 > MyBM.StressCheck Then
                                        MyBM.StressCheck = crc2
                                        MyBM.Pa = Pi
                                    End If
                                Else
                                    ' Without a positive earlier load, only the direct ratio
                                    ' MyL.P/Pi is compared. Pa takes the profile capacity only
                                    ' when that ratio governs.
                                    crc2 = MyL.P / Pi
                                    If crc2 > MyBM.StressCheck Then
                                        MyBM.StressCheck = crc2
                                        MyBM.Pa = Pi
                                    End If
                                End If
                            Else
                                'infinity
                                MyBM.StressCheck = 100.0
                            End If
                        End If
                    End If
                Next
            End Sub
            Function ReturnEquivalenArea(ByRef L As Double, ByRef Esteel As Double) As Double
                'function returns the area of a steel member that has approximately the same stiffness with the
                'actual strut
                'usefull when no advanced structural calculation is possible
                Dim A As Double
                Dim K As Double
                ' The area comes from inverting E*A/L as A=K*L/E. For a monobloc strut this gives
                ' back the section area times nvar, and a softer jack element yields a smaller
                ' area.
                K = ReturnEquivalentStiffness(L, Esteel)
                'replace with the inverted formula from ElementStiffness
                A = K * L / Esteel
                ReturnEquivalenArea = A
            End Function
            Function ReturnEquivalentStiffness(ByRef L As Double, ByRef Esteel As Double) As Double
                Dim K1 As Double
                Dim K2 As Double
                Dim Ke As Double
                Dim nvar As Integer
                nvar = 1
                ' A double member carries twice the section area in every stiffness term below.
                If MainStrutSection.IsDoubleMember Then
                    nvar = 2
                End If
                'calculates the equivalent stiffness of two springs (assuming that one is softer)
                If UseJack Then
                    'hydraulic element
                    Dim Lsteel As Double
                    Dim Asteel As Double
                    Dim Esel As Double
                    ' The steel part covers only the length left after the hydraulic element, so
                    ' the two lengths add up to L.
                    Lsteel = L - Lhydraulics
                    Esel = Efluid
                    ' A solid-shaft jack, JackType_Mechanical, keeps the steel over the full length
                    ' and gives the jack element the steel modulus instead of Efluid.
                    If JackType = JackType_Mechanical Then
                        Lsteel = L
                        Esel = Esteel
                    End If
                    Asteel = MainStrutSection.BM.A * nvar
                    K1 = ElementStiffness(Lsteel, Asteel, Esteel)
                    Dim nh As Integer
                    ' At least one hydraulic unit is counted, so a zero unit count does not zero
                    ' the jack area.
                    nh = Math.Max(NumberOfHydraulicUnits, 1)
                    K2 = ElementStiffness(Lhydraulics, Ahydraulics * nh, Esel)
                    ' The steel and jack elements act as springs in series. For example, K1=200
                    ' and K2=50 give 1/(1/200+1/50)=40, which is softer than either spring.
                    Ke = EquivStiffnessTwoSprings(K1, K2)
                Else
                    'monobloc strut
                    K1 = ElementStiffness(L, MainStrutSection.BM.A * nvar, Esteel)
                    Ke = K1
                End If
                ReturnEquivalentStiffness = Ke
            End Function
            Private Function ElementStiffness(ByRef L As Double, ByRef A As Double, ByRef E As Double) As Double
                ' Axial stiffness is E*A/L. In Double arithmetic, a zero length with a positive
                ' E*A gives infinite stiffness, which the series formula then treats as rigid.
                ElementStiffness = E * A / L
            End Function
            Private Function EquivStiffnessTwoSprings(ByRef K1 As Double, ByRef K2 As Double) As Double
                Dim Ke As Double
                ' A zero stiffness in either spring makes its reciprocal infinite, so the combined
                ' stiffness becomes zero.
                Ke = 1 / (1 / K1 + 1 / K2)
                EquivStiffnessTwoSprings = Ke
            End Function
            Public Sub AddNewTransition(ByRef LS As List(Of StrutTransition), ByRef MyI As ProjectInformation)
                Dim T As StrutTransition
                ' The transition is filled with unit-dependent defaults before it is appended, so
                ' the new row is complete as soon as it is added to the list.
                ResetTransition(T, MyI)
                LS.Add(T)
            End Sub
            Public Sub ResetTransition(ByRef T As StrutTransition, ByRef MyI As ProjectInformation)
                Dim D As Double
                Dim tstep As Double
                D = 5.0
                tstep = 0.5
                ' Unit systems above 1 use the smaller base dimension 1.5 and step 0.15, instead
                ' of 5.0 and 0.5.
                If MyI.UnitSystem > 1 Then
                    D = 1.5
                    tstep = 0.15
                End If
                tstep = tstep * MyI.ConvLD
                T.Nitems = 1
                T.L = D
                ' Both depths are 40% of the base dimension, converted by ConvLD. With ConvLD=1
                ' and the first unit system, that gives 2.0. The widths copy the start depth, so
                ' the default shape is square.
                T.Dstart = Math.Round(D * 0.4 * MyI.ConvLD, MyI.RoundDX)
                T.Dend = Math.Round(D * 0.4 * MyI.ConvLD, MyI.RoundDX)
                T.ShapeType = 1
                T.Bend = T.Dstart
                T.Bstart = T.Dstart
                ' The flanges extend two steps beyond the depths. With the example values, they
                ' are 2.0+2*0.5=3.0. The flange and wall thickness is a tenth of a step, 0.05
                ' before rounding.
                T.ConnectionFlangeEnd = T.Dend + 2 * tstep
                T.ConnectionFlangeStart = T.Dstart + 2 * tstep
                T.tFlanges = Math.Round(tstep * 0.1, MyI.RoundDX)
                T.t = T.tFlanges
            End Sub
            Public Sub AddNewCapProfile(ByRef MyI As ProjectInformation)
                Dim A As Double
                Dim B As Double
                'adds a new Profile for ultimate capacity
                A = MainStrutSection.BM.A
                ' The default capacity is 90% of section area times FySteel, converted by ConvFY
                ' and rounded by RoundF.
                B = Math.Round(A * FySteel * 0.9 * MyI.ConvFY, MyI.RoundF)
                Dim P As StrutCapacityEnvelopeProfile
                ' The name numbers profiles from 1, based on how many profiles already exist.
                P.Name = "ULT " + CStr(CapProfiles.Count + 1)
                P.IsAllowable = False
                ' A new profile starts as an ultimate profile and disabled.
                ' CheckAgainstRatedStrengths ignores it until UseCapProfile is set.
                P.UseCapProfile = False
                ' Two points give a constant capacity B from length 0 to 5, or to 1.5 in the other
                ' unit systems.
                ReDim Preserve P.P(1)
                ReDim Preserve P.L(1)
                P.P(0) = B
                P.P(1) = B
                P.L(0) = 0
                P.L(1) = 5
                If MyI.UnitSystem > 1 Then
                    P.L(1) = 1.5
                End If
                CapProfiles.Add(P)
            End Sub
            Function ReturnCapacityForLength(ByRef C As StrutCapacityEnvelopeProfile, ByRef L As Double) As Double
                Dim RETVAL As Double
                Dim RETVAL2 As Double
                ' RETVAL stays 0 when Find_VALatX reports failure. That zero makes
                ' CheckAgainstRatedStrengths set the ratio to 100.
                If Find_VALatX(C.L, C.P, L, RETVAL2, 0) Then
                    RETVAL = RETVAL2
                End If
                ReturnCapacityForLength = RETVAL
            End Function

            Public Function UsedStrutsInAllDesignSections(ByRef DS() As DesignSection, ByRef Iused() As Integer, ByRef StrutSectionType As Integer) As Boolean
                '------------------------------------------------------------------------------------------
                'StrutSectionType indicates if it is an H-Section (4) or a HydraulicUnit (100)
                'Since the introduction of StrutSectionType, some of the parts in this code may not be as 
                'efficient but it will not harm. It is only used several times (each HydraulicElement)
                '------------------------------------------------------------------------------------------
                Dim i As Integer
                Dim retval1 As Boolean
                Dim retval2 As Boolean
                Dim nremvovedItems As Integer
                retval2 = False
                ' Every section is scanned, and Iused builds up across them. The result is True if
                ' any one section holds a matching strut.
                For i = 0 To DS.GetUpperBound(0)
                    retval1 = UsedStruts(DS(i), Iused, StrutSectionType)
                    If retval1 = True Then
                        retval2 = True
                    End If
                Next
                If retval2 = True Then
                    'clean up array of indexes
                    'remove double entries if necessary
                    nremvovedItems = Array_removeDuplicates(Iused)
                    ' Entries are removed from the end backwards, so removing one does not shift
                    ' the entries not yet visited. Values below -1 are dropped, and -1 itself is
                    ' kept.
                    For i = Iused.GetUpperBound(0) To 0 Step -1
                        If Iused(i) < -1 Then
                            Array_RemoveItem(Iused, i)
                        End If
                    Next
                Else
                    'no strut
                End If

                ' When no section matches, Iused is returned unchanged and the result is False.
                UsedStrutsInAllDesignSections = retval2

            End Function
            Public Function UsedStruts(ByRef DS As DesignSection, ByRef Iused() As Integer, ByVal StrutSectionType As Integer) As Boolean
                'if used in this section, adds the section index in Iused and returns true
                'creates a 1,2,... list of element types USED in this project (no doubles)
                Dim i As Integer
                Dim upb As Integer
                Dim nused As Integer

                ' A missing array starts the count at -1, so the first ReDim Preserve creates
                ' element 0.
                If Iused Is Nothing Then
                    nused = -1
                Else
                    nused = Iused.GetUpperBound(0)
                End If

                ' A section without supports returns False and leaves Iused untouched.
                If DS.Supports.Count = 0 Then
                    Exit Function
                Else
                    upb = DS.Supports.Count - 1
                    For i = 0 To upb
                        'struts can be in arches or in elementarch sections
                        If DS.Supports(i).Type = 1 _
                        Or DS.Supports(i).Type = 2 Then
                            ' Only supports of the requested section type count. Each match grows
                            ' Iused by one, and because Iused is passed ByRef the caller sees the
                            ' larger array. Indices are appended without de-duplication.
                            If DS.Supports(i).StrutSectionType = StrutSectionType Then
                                nused = nused + 1
                                ReDim Preserve Iused(nused)
                                Iused(nused) = DS.Supports(i).Index
                                UsedStruts = True
                            End If
                        End If
                    Next i
                End If
            End Function
            Public Function GenerateTransitionTable(ByRef T As List(Of StrutTransition), ByRef S(,) As String, ByRef MyI As ProjectInformation) As Object
                'displays the L and R transition tables
                Dim i As Integer
                Dim upb As Integer
                Dim k As Integer
                upb = T.Count
                ' S is cleared first, so an empty transition list leaves the caller with Nothing.
                ' The Object return value is never assigned, and the table is delivered only
                ' through S.
                S = Nothing
                If T.Count = 0 Then
                    Exit Function
                Else
                    ' The table has eight columns and count+2 rows: row 0 holds the headings, row
                    ' 1 the units, and rows 2 onwards the transitions. For example, three
                    ' transitions give S(7,4).
                    ReDim S(7, upb + 1)
                    '-------------------------------------
                    'Transitions - sort of Headers
                    S(0, 0) = "Transition"
                    S(1, 0) = "Section"
                    S(2, 0) = "Shape"
                    S(3, 0) = "Start D"
                    S(4, 0) = "Start B"
                    S(5, 0) = "End D"
                    S(6, 0) = "End B"
                    S(7, 0) = "Thick."
                    k = 1
                    S(0, k) = "Number"
                    S(1, k) = "Name/ID"
                    S(2, k) = "Type"
                    S(3, k) = "(" + MyI.UnitD + ")"
                    S(4, k) = "(" + MyI.UnitD + ")"
                    S(5, k) = "(" + MyI.UnitD + ")"
                    S(6, k) = "(" + MyI.UnitD + ")"
                    S(7, k) = "(" + MyI.UnitD + ")"
                    For i = 0 To upb - 1
                        k = i + 2
                        S(0, k) = CStr(i + 1)
                        S(1, k) = T(i).ID
                        ' The rounded numbers are stored into the String array through implicit
                        ' conversion.
                        S(3, k) = Math.Round(T(i).Dstart, MyI.RoundDX)
                        S(5, k) = Math.Round(T(i).Dend, MyI.RoundDX)
                        ' ShapeType 1 is shown as HS with both widths. Any other value is shown as
                        ' Pipe with dashes in place of the widths.
                        If T(i).ShapeType = 1 Then
                            S(2, k) = "HS"
                            S(4, k) = Math.Round(T(i).Bstart, MyI.RoundDX)
                            S(6, k) = Math.Round(T(i).Bend, MyI.RoundDX)
                        Else
                            S(2, k) = "Pipe"
                            S(4, k) = "-"
                            S(6, k) = "-"
                        End If
                        S(7, k) = Math.Round(T(i).t, MyI.RoundDX)
                    Next i
                End If
            End Function
            '----------------------------------------------------------------------
            'write to XML
            '----------------------------------------------------------------------
            Public Shared Sub WriteXMLlist(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of HydraulicStrut))
                'writes the struts from the global list with common properties
                wn.WriteStartElement(GENNAME)
                wn.WriteAttributeString("ID", "list")
                ' The shared tag counter is written before the struts, so ReadXMLlist restores it
                ' before issuing tags to any untagged strut.
                wn.WriteElementString("NextItemTagCounter", CStr(NextItemTagCounter))
                Dim icrc As Integer
                ' Every strut gets the ID attribute -1, because icrc never changes inside the
                ' loop.
                icrc = -1
                For Each X As HydraulicStrut In L
                    X.WriteToXML(wn, "HydraulicStrut", icrc)
                Next
                wn.WriteEndElement()  'ID & list
            End Sub
            Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of HydraulicStrut))
                Dim Xitem As HydraulicStrut
                ' The list is cleared first, so its contents come only from the nodes read here.
                ' Child nodes with other names are skipped.
                L.Clear()
                For Each x1 As Xml.XmlNode In wn
                    Select Case x1.LocalName
                        Case "NextItemTagCounter"
                            NextItemTagCounter = CInt(x1.InnerText)
                        Case "HydraulicStrut"
                            Xitem = New HydraulicStrut(False)
                            Xitem.ReadXML(x1.ChildNodes)
                            ' A strut read without a TAG receives the next tag from the shared
                            ' counter. That counter has already been restored when the file puts
                            ' it ahead of the struts, as WriteXMLlist does.
                            If Xitem.TAG = "" Then Xitem.TAG = GetNextTag()
                            L.Add(Xitem)
                    End Select
                Next
            End Sub
            Public Sub WriteToXML(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
                wn.WriteStartElement(GENNAME)
                wn.WriteAttributeString("ID", ID)

                wn.WriteElementString("Name", Name)
                wn.WriteElementString("Manufacturer", Manufacturer)
                wn.WriteElementString("TAG", TAG)

                ' The sub-objects go through their own writer helpers and the scalar jack,
                ' transition and strength values are written with CStr, all grouped under one
                ' element named by GENNAME.
                WriteStrutToXML(wn, MainStrutSection, "main", "MainStrutSection")
                WriteStrutPlateStiffenerConnection(wn, "StartPlate", StartPlate, "info")
                WriteStrutPlateStiffenerConnection(wn, "EndPlate", EndPlate, "info")
                WriteStrutPlateStiffenerConnection(wn, "StartStrutPlate", StartStrutPlate, "info")
                WriteStrutPlateStiffenerConnection(wn, "EndStrutPlate", EndStrutPlate, "info")
                WriteStrutConnector(wn, "StartConnector", StartConnector, "info")
                WriteStrutConnector(wn, "EndConnector", EndConnector, "info")

                wn.WriteElementString("UseJack", CStr(UseJack))
                wn.WriteElementString("JackType", CStr(JackType))
                wn.WriteElementString("Lhydraulics", CStr(Lhydraulics))
                wn.WriteElementString("Ahydraulics", CStr(Ahydraulics))
                wn.WriteElementString("Efluid", CStr(Efluid))
                wn.WriteElementString("Dhydraulic", CStr(Dhydraulic))
                wn.WriteElementString("DhydInner", CStr(DhydInner))
                wn.WriteElementString("LHydraulicUnit", CStr(LHydraulicUnit))
                wn.WriteElementString("HYD_Lmax", CStr(HYD_Lmax))
                wn.WriteElementString("HYD_Lmin", CStr(HYD_Lmin))
                wn.WriteElementString("HYD_Lout", CStr(HYD_Lout))
                wn.WriteElementString("NumberOfHydraulicUnits", CStr(NumberOfHydraulicUnits))
                wn.WriteElementString("Lconnect", CStr(Lconnect))

                WriteDoubleListToXML(wn, "STDL", STDL, "list")
                wn.WriteElementString("TransitionsAreSymmetrical", CStr(TransitionsAreSymmetrical))
                WriteStrutTransitionListToXML(wn, "LeftTransitions", LeftTransitions, "info")
                WriteStrutTransitionListToXML(wn, "RightTransitions", RightTransitions, "info")

                wn.WriteElementString("HasRatedStrength", CStr(HasRatedStrength))
                wn.WriteElementString("Pall", CStr(Pall))
                wn.WriteElementString("Pyield", CStr(Pyield))
                wn.WriteElementString("FySteel", CStr(FySteel))
                ' The capacity envelope profiles are written last, after the rated strengths Pall,
                ' Pyield and FySteel that CheckAgainstRatedStrengths checks before them.
                WriteStrutCapacityEnvelopeProfilesToXML(wn, "CapProfiles", CapProfiles)

                wn.WriteEndElement()  'ID - HydraulicStrut
            End Sub

        End Class
    End Module
End Namespace
