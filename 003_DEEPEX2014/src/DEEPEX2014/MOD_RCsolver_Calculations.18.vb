' Gathers RCsolver helpers for the reinforced concrete solver: a report writer that appends XML
' row strings to a shared result object, seismic spectrum and damping lookups, an EC2 punching
' shear resistance, AS3600 shear checks, and factories that fill elements, joints and nodes with
' defaults. The report writer reads the class-level Joints, Elements_Beams and Elements_Columns
' arrays and hands each element to single-element writers, so rows appear as joints, then beams,
' then columns. The AS3600 checks connect through their parameters: the result of
' AS_ShearReinforcement_needed feeds AS_MinimumShearReinf_needed, whose result picks the limit in
' AS_Max_Shear_Reinf_Spacing. Values move between project units and kN-m or MPa through
' UnitConvert, DetermineUnitConvertor, Return_FcMPA and the ConvFY and ConvDX factors.
Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports DeepExCloud
Imports DEEPEX2014.MODprojectInfo


Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations

    Partial Public Class RCsolver


        ''' <summary>
        ''' Appends rows to MyXML.MyRow in a fixed order: optional intro lines, code and annex,
        ''' material factors and kt, every joint, beam and column, then a closing line. Each row is
        ''' a complete row string, so the order of Add calls is the order of the report.
        ''' </summary>
        Public Sub Create_input_data_for_all_frame_objects(ByRef MyI As ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyCode As ConcreteCode)
            Dim I As Integer
            Dim J As Integer
            Dim K As Integer
            Dim N_Joints As Integer
            Dim N_Beams As Integer
            Dim N_Columns As Integer

            'Initialization
            Dim kt As Double
            ' kt is computed here only for printing; the punching routine below reads MyCode.kt
            ' instead.
            kt = Return_kt(MyI, MyCode)

            If Version_Show_Equations = False Then
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6156) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6157) & "'/></c></row>")

                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            End If
            MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6107) & Code_Selected_Str & Reports.lstr(6108) & National_Annex_Selected_Str & "'/></c></row>")

            MyXML.MyRow.Add("<row><c><x v=' γc = " & MyCode.gConc & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v=' γs = " & MyCode.gSteel & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v=' acc = " & MyCode.acc & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6152) & kt & "'/></c></row>")

            MyXML.MyRow.Add("<row><c><x v=' eRu = " & MyCode.eTension & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")

            ' GetUpperBound gives the last index, so n items yield n−1; a Nothing array maps to
            ' −1, which makes the matching block below skip entirely.
            If Joints IsNot Nothing Then N_Joints = Joints.GetUpperBound(0) Else N_Joints = -1
            If Elements_Beams IsNot Nothing Then N_Beams = Elements_Beams.GetUpperBound(0) Else N_Beams = -1
            If Elements_Columns IsNot Nothing Then N_Columns = Elements_Columns.GetUpperBound(0) Else N_Columns = -1


            ' ===================================
            ' JOINT CREATION FOR END USER
            '====================================
            If N_Joints > -1 Then
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6440) & " '/></c></row>")
                For J = 0 To N_Joints
                    ' Coordinates are joined by default string conversion, so their number format
                    ' follows the current culture.
                    MyXML.MyRow.Add("<row><c><x v='" & Joints(J).Name & " (x= " & Joints(J).Joint_node.X & " ,y= " & Joints(J).Joint_node.Y & " ,z= " & Joints(J).Joint_node.Z & ") '/></c></row>")
                Next
            End If


            '====================================
            ' BEAM CREATION FOR END USER
            '===================================
            If N_Beams > -1 Then
                ' Each beam gets a blank spacer and a title row; the single-beam writer then adds
                ' its detail rows to the same MyXML, right after the title.
                For I = 0 To N_Beams
                    MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6413) & Elements_Beams(I).Name_Elem & Reports.lstr(6414) & " '/></c></row>")

                    Create_input_data_string_for_Single_beam(Elements_Beams(I), MyI, True, MyXML, MyCode)


                Next
            End If
            '===================================
            ' COLUMN CREATION FOR END USER 
            '===================================
            If N_Columns > -1 Then
                ' Columns use the same spacer, title and detail pattern with the single-column
                ' writer.
                For K = 0 To N_Columns

                    MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6413) & Elements_Columns(K).Name_Elem & Reports.lstr(6414) & " '/></c></row>")
                    Create_input_data_string_for_Single_Column(Elements_Columns(K), MyI, True, MyXML, MyCode)
                Next

            End If

            MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6120) & "'/></c></row>")
        End Sub

        ''' <summary>
        ''' Fills T1, T2, T3 and S through ByRef parameters from a fixed table picked by spectrum
        ''' type (0 or 1) and soil type (0 to 4). For any other selector value no branch matches and
        ''' the outputs keep what the caller passed in. Example: spectr_type 1 with Soil_type 3
        ''' gives T1 0.1, T2 0.3, T3 1.2 and S 1.8.
        ''' </summary>
        Public Sub Calculate_TB_TC_TD_S_Spectrum_parameters(ByRef Soil_type As Integer, ByRef spectr_type As Integer, ByRef T1 As Double, ByRef T2 As Double, ByRef T3 As Double, ByRef S As Double)

            'Variables for input
            'Type 1 -> spectr_type =0, Soil types A, B, C, D, E 
            'Type 2 -> spectr_type =1, Soil types A, B, C, D, E 


            Select Case spectr_type
                Case 0
                    Select Case Soil_type
                        Case 0 'Rock
                            T1 = 0.15
                            T2 = 0.4
                            T3 = 2.0
                            S = 1.0
                        Case 1
                            T1 = 0.15
                            T2 = 0.5
                            T3 = 2.0
                            S = 1.2
                        Case 2
                            T1 = 0.2
                            T2 = 0.6
                            T3 = 2.0
                            S = 1.15
                        Case 3
                            T1 = 0.2
                            T2 = 0.8
                            T3 = 2.0
                            S = 1.35

                        Case 4
                            T1 = 0.15
                            T2 = 0.5
                            T3 = 2.0
                            S = 1.4

                    End Select
                Case 1
                    Select Case Soil_type
                        Case 0 'Rock
                            T1 = 0.05
                            T2 = 0.25
                            T3 = 1.2
                            S = 1.0
                        Case 1
                            T1 = 0.05
                            T2 = 0.25
                            T3 = 1.2
                            S = 1.35
                        Case 2
                            T1 = 0.1
                            T2 = 0.25
                            T3 = 1.2
                            S = 1.5
                        Case 3
                            T1 = 0.1
                            T2 = 0.3
                            T3 = 1.2
                            S = 1.8

                        Case 4
                            T1 = 0.05
                            T2 = 0.25
                            T3 = 1.2
                            S = 1.6

                    End Select
            End Select
        End Sub

        ''' <summary>
        ''' Returns sqrt(10 / (5 + D_ratio)), floored at 0.55. D_ratio 5 gives exactly 1.0, 10 gives
        ''' about 0.816, and 30 would give about 0.535, so the floor of 0.55 is returned.
        ''' </summary>
        Public Function Return_damping_EC8(ByRef D_ratio As Integer) As Double

            Dim ns As Double

            ns = Math.Sqrt(10 / (5 + D_ratio))
            ns = Math.Max(ns, 0.55)
            Return ns
        End Function

        ''' <summary>
        ''' Computes an EC2-style concrete stress in MPa, CRDc·k·(100·ρ·fck)^(1/3) plus 0.1 times
        ''' the normal stress, never below a minimum term, then converts it to project units. plx
        ''' and ply are the ratios in the two directions; IsFooting only changes where CRDc comes
        ''' from.
        ''' </summary>
        Public Function EC2_PunchingStrength(ByRef plx As Double, ByRef ply As Double, ByRef fck As Double, ByRef fy As Double, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef D As Double, ByRef IsFooting As Boolean, ByRef sigma_scp As Double)

            Dim CRDc As Double
            Dim LabelError As String
            Dim Vrdc As Double
            Dim Ksk As Double
            Dim Rou_sk As Double
            Dim fyd As Double
            Dim fcd As Double

            LabelError = ""


            If IsFooting = True Then
                CRDc = Return_CRDC_footings(MyCode.gConc, LabelError, MyI, MyXML)
            Else
                CRDc = Return_CRDC(MyCode.gConc, LabelError, MyI, MyXML)
            End If
            fcd = Return_Fcd(fck, MyCode.gConc, MyCode.acc, MyCode.kt)
            fyd = Return_Fyd_base(MyCode, fy, MyCode.gSteel, MyI)
            Dim fcdMPa = Return_FcMPA(fcd, MyI)
            Dim fydMPa = Return_FcMPA(fyd, MyI)
            Dim fckMPa = Return_FcMPA(fck, MyI)
            ' The ratio is the geometric mean of both directions, then the smaller of it, 0.02 and
            ' 0.05·fcd/fyd. Example: plx 0.01 and ply 0.004 give about 0.0063; with fcd 20 and fyd
            ' 435 the last limit is about 0.0023, which is used. fcd and fyd share one unit, so
            ' their ratio needs no conversion.
            Rou_sk = Math.Sqrt(plx * ply)
            Rou_sk = Math.Min(Rou_sk, 0.02)
            Dim MinRou As Double
            MinRou = 0.05 * fcd / fyd
            Rou_sk = Math.Min(MinRou, Rou_sk)
            Dim D_mm = D
            ' Scales D to millimetres: by 10 for the systems at or above SI_kN_m, so D is in
            ' centimetres there, and by 25.4 otherwise, so D is in inches.
            If MyI.UnitSystem >= eUnitSystem.SI_kN_m Then
                D_mm *= 10
            Else
                D_mm *= 25.4
            End If
            ' Size factor. D_mm 250 gives 1 + √0.8 ≈ 1.894. It is capped at 2.0.
            Ksk = 1 + Math.Sqrt(200 / D_mm)
            Ksk = Math.Min(Ksk, 2.0)
            Dim kvezkFix = 0.1
            Dim sigma_scpMPa As Double
            ' Dividing by ConvFY before Return_FcMPA puts the axial term in MPa, like the CRDc
            ' term it is added to.
            sigma_scpMPa = sigma_scp / MyI.ConvFY
            sigma_scpMPa = Return_FcMPA(sigma_scpMPa, MyI)
            ' With CRDc 0.12, k 1.894, ρ 0.0023, fck 30 and no axial stress: 100·0.0023·30 = 6.9,
            ' cube root about 1.904, giving about 0.433 MPa.
            Vrdc = CRDc * Ksk * (100 * Rou_sk * fckMPa) ^ (1 / 3) + kvezkFix * sigma_scpMPa


            Dim Min_part As Double
            Dim MyConst As Double
            ' The lower-bound coefficient drops from 0.0525/γc to 0.0375/γc once the depth exceeds
            ' 600 mm; with γc 1.5 that is 0.035 or 0.025.
            If D_mm <= 600 Then
                MyConst = 0.0525 / MyCode.gConc
            Else
                MyConst = 0.0375 / MyCode.gConc
            End If
            ' Lower bound on the stress. With γc 1.5, k 1.894 and fck 30: 0.035·2.607·5.477 ≈ 0.500 MPa.
            Min_part = MyConst * Ksk ^ 1.5 * Math.Sqrt(fckMPa)
            ' In the example above, 0.433 MPa is below the 0.500 MPa floor, so the floor is kept.
            Vrdc = Math.Max(Vrdc, Min_part)

            ' Times 1000 turns MPa into kN/m², so the SI_kN_m case needs no further conversion.
            Vrdc *= 1000

            ' Other systems are rescaled by the stress factor S of the converter from SI_kN_m;
            ' ConvDX squared is then applied in every system.
            If MyI.UnitSystem <> eUnitSystem.SI_kN_m Then
                Dim MyUnit As New UnitConversion
                MyUnit = DetermineUnitConvertor(eUnitSystem.SI_kN_m, MyI.UnitSystem)
                Vrdc *= MyUnit.S
            End If
            Vrdc *= MyI.ConvDX ^ 2

            EC2_PunchingStrength = Vrdc

        End Function

        ''' <summary>
        ''' Resizes CE to N_beams + 1 beams of type 0, each 3 units long on the X axis from −1.5 to
        ''' 1.5, unloaded and unselected, named and indexed by position. ReDim without Preserve
        ''' drops any elements the caller held. Sections_Beams(1) must exist, since it is copied
        ''' into all three sections of every beam.
        ''' </summary>
        Public Sub SetDefaultBeams(ByRef CE() As ConcreteElement, ByRef N_beams As Integer)
            Dim I As Integer
            Dim J As Integer
            ReDim CE(N_beams)

            For I = 0 To N_beams

                CE(I) = New ConcreteElement(0)

                CE(I).Name_Elem = "Beam " & CStr(I)
                CE(I).Type = 0
                CE(I).L = 3
                CE(I).L_first_bar_Start = 0.015
                CE(I).L_first_bar_End = 0.015
                CE(I).L_offser_Start = 0
                CE(I).L_offset_End = 0
                CE(I).Lcrit_Start = 0
                CE(I).Lcrit_End = 0
                CE(I).Sec_Index = 1
                CE(I).Node_index1 = 0
                CE(I).Node_index2 = 1
                CE(I).P0 = New Node3D
                CE(I).P1 = New Node3D
                CE(I).P0.X = -CE(I).L / 2
                CE(I).P1.X = CE(I).L / 2
                CE(I).P0.Y = 0
                CE(I).P1.Y = 0
                CE(I).P0.Z = 0
                CE(I).P1.Z = 0
                CE(I).Loads_Defined = False
                CE(I).As_required_start = 0
                CE(I).As_required_middle = 0
                CE(I).As_required_End = 0
                CE(I).ReiforcementIsDefined = False
                CE(I).StartLoad_Min = New PointLoading
                CE(I).StartLoad_Max = New PointLoading
                CE(I).MiddleLoad_Min = New PointLoading
                CE(I).MiddleLoad_Max = New PointLoading
                CE(I).EndLoad_Min = New PointLoading
                CE(I).EndLoad_max = New PointLoading
                CE(I).ShearReinfSpacing_NotCritical = 0
                CE(I).Is_Selected = False
                CE(I).Member_Index = I
                CE(I).Is_Active = False
                For J = 0 To 2
                    CE(I).Load_Max(J) = New PointLoading
                    CE(I).Load_Min(J) = New PointLoading
                Next
                CopySections(Sections_Beams(1), CE(I).Sections(0))
                CopySections(Sections_Beams(1), CE(I).Sections(1))
                CopySections(Sections_Beams(1), CE(I).Sections(2))
                ReDim CE(I).LocalAxes(0, 0)
                CE(I).IsCalculated = False
            Next


        End Sub
        ''' <summary>
        ''' Builds one beam with the SetDefaultBeams settings, except the given name and
        ''' Member_Index 0. CE is ByRef and receives a new object, so the caller's variable points
        ''' to it afterwards.
        ''' </summary>
        Public Sub SetDefaultBeam(ByRef CE As ConcreteElement, ByRef Name As String)
            Dim J As Integer


            CE = New ConcreteElement(0)

            CE.Name_Elem = Name
            CE.Type = 0
            CE.L = 3
            CE.L_first_bar_Start = 0.015
            CE.L_first_bar_End = 0.015
            CE.L_offser_Start = 0
            CE.L_offset_End = 0
            CE.Lcrit_Start = 0
            CE.Lcrit_End = 0
            CE.Sec_Index = 1
            CE.Node_index1 = 0
            CE.Node_index2 = 1
            CE.P0 = New Node3D
            CE.P1 = New Node3D
            CE.P0.X = -CE.L / 2
            CE.P1.X = CE.L / 2
            CE.P0.Y = 0
            CE.P1.Y = 0
            CE.P0.Z = 0
            CE.P1.Z = 0
            CE.Loads_Defined = False
            CE.As_required_start = 0
            CE.As_required_middle = 0
            CE.As_required_End = 0
            CE.ReiforcementIsDefined = False
            CE.StartLoad_Min = New PointLoading
            CE.StartLoad_Max = New PointLoading
            CE.MiddleLoad_Min = New PointLoading
            CE.MiddleLoad_Max = New PointLoading
            CE.EndLoad_Min = New PointLoading
            CE.EndLoad_max = New PointLoading
            CE.ShearReinfSpacing_NotCritical = 0
            CE.Is_Selected = False
            CE.Member_Index = 0
            CE.Is_Active = False
            For J = 0 To 2
                CE.Load_Max(J) = New PointLoading
                CE.Load_Min(J) = New PointLoading
            Next
            CopySections(Sections_Beams(1), CE.Sections(0))
            CopySections(Sections_Beams(1), CE.Sections(1))
            CopySections(Sections_Beams(1), CE.Sections(2))
            ReDim CE.LocalAxes(0, 0)
            CE.IsCalculated = False

        End Sub
        ''' <summary>
        ''' Builds one column of type 1, 3 units long on the Z axis from −1.5 to 1.5 with Sec_Index
        ''' 0. It copies nothing from Sections_Beams: Sections is resized to two entries, each a new
        ''' ConcreteSection(1).
        ''' </summary>
        Public Sub SetDefaultColumn(ByRef CE As ConcreteElement, ByRef Name As String)
            Dim J As Integer

            CE = New ConcreteElement(0)
            CE.Name_Elem = Name
            CE.Type = 1
            CE.L = 3
            CE.L_first_bar_Start = 0.015
            CE.L_first_bar_End = 0.015
            CE.L_offser_Start = 0
            CE.L_offset_End = 0
            CE.Lcrit_Start = 0
            CE.Lcrit_End = 0
            CE.Sec_Index = 0
            CE.Node_index1 = 0
            CE.Node_index2 = 1
            CE.P0 = New Node3D
            CE.P1 = New Node3D
            CE.P0.Z = -CE.L / 2
            CE.P1.Z = CE.L / 2
            CE.P0.Y = 0
            CE.P1.Y = 0
            CE.P0.X = 0
            CE.P1.X = 0
            CE.Loads_Defined = False
            CE.As_required_start = 0
            CE.As_required_middle = 0
            CE.As_required_End = 0
            CE.ReiforcementIsDefined = False
            CE.StartLoad_Min = New PointLoading
            CE.StartLoad_Max = New PointLoading
            CE.MiddleLoad_Min = New PointLoading
            CE.MiddleLoad_Max = New PointLoading
            CE.EndLoad_Min = New PointLoading
            CE.EndLoad_max = New PointLoading
            CE.ShearReinfSpacing_NotCritical = 0
            CE.Is_Selected = False
            CE.Member_Index = 0
            CE.Is_Active = False
            For J = 0 To 2
                CE.Load_Max(J) = New PointLoading
                CE.Load_Min(J) = New PointLoading
            Next
            ReDim CE.Sections(1)
            CE.Sections(0) = New ConcreteSection(1)
            CE.Sections(1) = New ConcreteSection(1)
            ReDim CE.LocalAxes(0, 0)
            CE.IsCalculated = False

        End Sub
        ''' <summary>
        ''' Resizes CE to N_cols + 1 columns with the SetDefaultColumn geometry and sections, named
        ''' 'Column ' plus the index. Elements are built with ConcreteElement(1), and load slots 0
        ''' and 1 get PointLoading objects.
        ''' </summary>
        Public Sub SetDefaultColumns(ByRef CE() As ConcreteElement, ByRef N_cols As Integer)
            Dim I As Integer
            Dim J As Integer
            ReDim CE(N_cols)

            For I = 0 To N_cols

                CE(I) = New ConcreteElement(1)

                CE(I).Name_Elem = "Column " & CStr(I)
                CE(I).Type = 1
                CE(I).L = 3
                CE(I).L_first_bar_Start = 0.015
                CE(I).L_first_bar_End = 0.015
                CE(I).L_offser_Start = 0
                CE(I).L_offset_End = 0
                CE(I).Lcrit_Start = 0
                CE(I).Lcrit_End = 0
                CE(I).Sec_Index = 0
                CE(I).Node_index1 = 0
                CE(I).Node_index2 = 1
                CE(I).P0 = New Node3D
                CE(I).P1 = New Node3D
                CE(I).P0.Z = -CE(I).L / 2
                CE(I).P1.Z = CE(I).L / 2
                CE(I).P0.Y = 0
                CE(I).P1.Y = 0
                CE(I).P0.X = 0
                CE(I).P1.X = 0
                CE(I).Loads_Defined = False
                CE(I).As_required_start = 0
                CE(I).As_required_middle = 0
                CE(I).As_required_End = 0
                CE(I).ReiforcementIsDefined = False
                CE(I).StartLoad_Min = New PointLoading
                CE(I).StartLoad_Max = New PointLoading
                CE(I).MiddleLoad_Min = New PointLoading
                CE(I).MiddleLoad_Max = New PointLoading
                CE(I).EndLoad_Min = New PointLoading
                CE(I).EndLoad_max = New PointLoading
                CE(I).Is_Selected = False
                CE(I).Member_Index = I
                CE(I).Is_Active = False
                CE(I).ShearReinfSpacing_NotCritical = 0
                For J = 0 To 1
                    CE(I).Load_Max(J) = New PointLoading
                    CE(I).Load_Min(J) = New PointLoading
                Next
                ReDim CE(I).Sections(1)
                CE(I).Sections(0) = New ConcreteSection(1)
                CE(I).Sections(1) = New ConcreteSection(1)
                ReDim CE(I).LocalAxes(0, 0)
                CE(I).IsCalculated = False
            Next

        End Sub
        ''' <summary>
        ''' Resizes J to N_Joints + 1 internal joints, each with one beam link and one column link
        ''' at index 0, a bar-diameter limit of 90 and a new node.
        ''' </summary>
        Public Sub SetDefaultJoints(ByRef J() As Joint, ByRef N_Joints As Integer)
            Dim I As Integer
            ReDim J(N_Joints)
            For I = 0 To N_Joints
                J(I) = New Joint
                J(I).Name = "Joint" & CStr(I)
                J(I).Is_External_joint = False
                ReDim J(I).Beam_indexes(0)
                J(I).Beam_indexes(0).index = 0
                J(I).Beam_indexes(0).IsAtEnd = False
                ReDim J(I).Column_indexes(0)
                J(I).Beam_indexes(0).IsAtEnd = False
                J(I).Column_indexes(0).index = 0
                J(I).Max_bar_diameter = 0.09 * 1000
                J(I).Joint_node = New Node3D

            Next
        End Sub
        ''' <summary>
        ''' Resizes N to N_Nodes + 1 nodes, all set to the origin.
        ''' </summary>
        Public Sub SetDefaultProjectNodes(ByRef N() As Node3D, ByRef N_Nodes As Integer)
            Dim I As Integer
            ReDim N(N_Nodes)
            For I = 0 To N_Nodes
                N(I) = New Node3D
                N(I).X = 0
                N(I).Y = 0
                N(I).Z = 0
            Next
        End Sub
        ''' <summary>
        ''' Returns whether shear reinforcement is required. At loads up to half of PHI·Vuc it is
        ''' required only when H reaches 75·coeff1; above that it is always required. Example with
        ''' PHI 0.7, Vuc 100 and coeff1 1: the threshold is 35, so Load_V 30 needs it for H 80 but
        ''' not for H 60.
        ''' </summary>
        Public Function AS_ShearReinforcement_needed(ByRef H As Double, ByRef Load_V As Double, ByRef Vuc As Double, ByRef PHI As Double, ByRef MyI As ProjectInformation) As Boolean

            Dim coeff1 As Double

            ' coeff1 is the Dx factor of UnitConvert(1) over that of the project system, indexed
            ' by UnitSystem − 1, so it is 1 when both entries match.
            coeff1 = UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx

            If Load_V <= 0.5 * PHI * Vuc Then
                If H >= 75 * coeff1 Then
                    AS_ShearReinforcement_needed = True
                Else
                    AS_ShearReinforcement_needed = False
                End If
            Else
                AS_ShearReinforcement_needed = True
            End If

        End Function
        ''' <summary>
        ''' True only when reinforcement is needed and the load stays within PHI·Vuc. With
        ''' ShearReinfNeeded False nothing is assigned, so the Boolean default False is returned.
        ''' </summary>
        Public Function AS_MinimumShearReinf_needed(ByRef Load_V As Double, ByRef Vuc As Double, ByRef PHI As Double, ByRef ShearReinfNeeded As Boolean) As Boolean

            If ShearReinfNeeded = True Then
                If Load_V <= PHI * Vuc Then
                    AS_MinimumShearReinf_needed = True
                Else
                    AS_MinimumShearReinf_needed = False
                End If
            End If
        End Function
        ''' <summary>
        ''' Returns min(0.75·d, 50·coeff1) when MinShearReinfNeeded is True, otherwise the tighter
        ''' min(0.5·d, 30·coeff1), with d scaled by ConvFY. Example with d 50 and both factors 1:
        ''' 37.5 in the first case, 25 in the second.
        ''' </summary>
        Public Function AS_Max_Shear_Reinf_Spacing(ByRef C As ConcreteSection, ByRef MinShearReinfNeeded As Boolean, ByRef MyI As ProjectInformation) As Double
            Dim Vumax As Double
            Dim coeff1 As Double
            coeff1 = UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx

            If MinShearReinfNeeded = False Then
                ' RStop(0).C is subtracted, so the depth used here is H − C.
                Vumax = Math.Min(0.5 * (C.H - C.RStop(0).C) * MyI.ConvFY, 30 * coeff1)
            Else
                Vumax = Math.Min(0.75 * (C.H - C.RStop(0).C) * MyI.ConvFY, 50 * coeff1)
            End If
            AS_Max_Shear_Reinf_Spacing = Vumax

        End Function
        ''' <summary>
        ''' Returns 0.2·Fc·b·ConvFY, where b is an area: π/4·H² for CircularVoid, Bf times depth for
        ''' type 0, Tw times depth for other types. Depth is H minus the first bottom layer's C when
        ''' OptLookAtBot is True, else the first top layer's. Example: Tw 30, H 60, C 5, Fc 3 give
        ''' 0.2·3·1650 = 990 before ConvFY.
        ''' </summary>
        Public Function AS_Maximum_Shear_Strength(ByRef C As ConcreteSection, ByRef MyI As ProjectInformation, ByRef OptLookAtBot As Boolean) As Double
            Dim Qmax As Double
            Dim b As Double
            Select Case C.Type

                Case enumSectionType.CircularVoid
                    b = Math.PI / 4 * (C.H) ^ 2
                Case 0

                    If OptLookAtBot = True Then
                        b = C.Bf * (C.H - C.RSbot(0).C)
                    Else
                        b = C.Bf * (C.H - C.RStop(0).C)
                    End If

                Case Else

                    If OptLookAtBot = True Then
                        b = C.Tw * (C.H - C.RSbot(0).C)
                    Else
                        b = C.Tw * (C.H - C.RStop(0).C)
                    End If
            End Select

            Qmax = 0.2 * C.Fc * b * MyI.ConvFY

            AS_Maximum_Shear_Strength = Qmax

        End Function
        ''' <summary>
        ''' Returns the value from AS3600_2018_Return_Vuc multiplied by the shear area Av and
        ''' ConvFY. Circular sections always take depth and area from the top layer; others use the
        ''' bottom layer when OptLookAtBot is True. Ast is written back to the caller, and Asv,
        ''' Asvmin, Vx, M and N go on to the Vuc routine.
        ''' </summary>
        Public Function AS3600_2018_BeamConcreteShearStrength(ByRef C As ConcreteSection, ByRef N As Double, ByRef M As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef OptionWriteXML As Boolean, ByRef MyI As ProjectInformation, ByRef OptLookAtBot As Boolean, ByRef Vx As Double, ByRef Esteel As Double, ByRef Asv As Double, ByRef Asvmin As Double, ByRef Ast As Double) As Double
            Dim bv As Double
            Dim dFactor As Double
            Dim fc_MPa As Double
            Dim f1 As Double
            Dim coeff As Double

            'In the code fc is checked if it is greater than 70 Mpa
            'Here we are forcing it to be less than 70Mpa
            'Calculating convertion factors for force N and for shear area bv
            Dim Force_Factor As Double
            Dim Av As Double
            Dim bv_conv As Double
            Dim Ni As Double
            Dim d As Double
            Dim MyU As UnitConversion
            Dim k As Double

            coeff = 1.0
            Force_Factor = UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
            If MyI.UnitSystem = 1 Then coeff = 0.3048


            If C.Type = enumSectionType.CircularVoid Then
                'It is a circular section

                bv = Math.PI / 4 * (C.H - C.RStop(0).C) ^ 2

                d = (C.H - C.RStop(0).C)
                Av = AS_ReturnConcreteShearArea(C, False, MyXML, MyI)
            Else
                Av = AS_ReturnConcreteShearArea(C, OptLookAtBot, MyXML, MyI)
                If OptLookAtBot = False Then
                    bv = C.Tw * (C.H - C.RStop(0).C)
                    d = (C.H - C.RStop(0).C)
                Else
                    bv = C.Tw * (C.H - C.RSbot(0).C)
                    d = (C.H - C.RSbot(0).C)

                End If


            End If

            Ni = N

            bv_conv = bv

            ' convert to kN-m units
            If MyI.UnitSystem <> eUnitSystem.SI_kN_m Then
                MyU = DetermineUnitConvertor(UnitConvert(MyI.UnitSystem - 1), UnitConvert(1))
                Ni *= MyU.F
                bv_conv *= MyU.A
            End If
            bv_conv *= 100


            ' k is the larger of 0.9·d and 0.72·H. Example: H 60 with C 5 gives d 55; 0.9·55 =
            ' 49.5 beats 0.72·60 = 43.2, so k is 49.5.
            k = 0.9 * d
            k = Math.Max(k, 0.72 * C.H)


            fc_MPa = Math.Min(C.Fc * Force_Factor, 4.0)
            f1 = (fc_MPa) ^ (1 / 3)
            'this is the way it is wriiten in the code

            f1 *= 1 / Force_Factor


            ' Ast is one bar's area times the bar count of the first layer, from the bottom layer
            ' when OptLookAtBot is True, else from the top.
            If C.Type <> enumSectionType.CircularVoid Then
                If OptLookAtBot = True Then
                    Ast = C.RSbot(0).R.Ast * C.RSbot(0).N
                Else
                    Ast = C.RStop(0).R.Ast * C.RStop(0).N
                End If
            Else
                If OptLookAtBot = True Then
                    Ast = C.RSbot(0).R.Ast * C.RSbot(0).N
                Else
                    Ast = C.RStop(0).R.Ast * C.RStop(0).N
                End If

            End If


            AS3600_2018_BeamConcreteShearStrength = AS3600_2018_Return_Vuc(C.Fc, MyXML, MyI, M, Vx, N, k, Ast, Esteel, OptionWriteXML, Asv, Asvmin)
            AS3600_2018_BeamConcreteShearStrength *= Av * MyI.ConvFY


            ' With OptionWriteXML True the result is also written as an equation row, rounded to
            ' three decimals, in the project force unit.
            If OptionWriteXML = True Then MyXML.Add_SimpleEqual("V", "uc", CStr(Math.Round(AS3600_2018_BeamConcreteShearStrength, 3)), MyI.UnitF)

        End Function
    End Class
    End Module
End Namespace
