' Sizes the longitudinal steel of a reinforced concrete column and writes every step into two
' reports: the plain-text accumulator tempS and the row list of MyXML. Calc_As_col_req drives the
' design. It derives fcd, fyd, d/h and the normalized axial force and moments, then calls
' Return_Graph_Omega to read omega off a chart bitmap. It turns omega into a steel area and clamps
' that area between the minimum and the maximum limits. The other routines work on chosen bars:
' they give the bar count, the axial resistance Nrd, the ratio Ned/Nrd and the exponential
' coefficient a, or write the column's input data. Report rows appear in call order, and the
' global Version_Show_Equations decides whether equation rows are added.
Imports System.Math
Imports DEEPEX2014.MOD_ConcreteCode


Namespace DEEPEX2014

Partial Module MOD_RCsolver_Calculations

    Partial Public Class RCsolver

        ''' <summary>
        ''' Sets the minimum steel to 1% of the gross concrete area. For circular sections h is
        ''' taken as the radius, so h*h*PI is the disc area. For example, b=30 and h=50 give 15,
        ''' while a circular h=20 gives about 12.566. The text line rounds to 3 decimals and the XML
        ''' row rounds to 2.
        ''' </summary>
        Public Function Return_As_col_min_EC8(ByRef MyCE As ConcreteElement,
                                          ByRef Section_index As Integer,
                                          ByRef b As Double,
                                          ByRef h As Double,
                                          ByRef fcd As Double,
                                          ByRef Ned As Double,
                                          ByRef tempS As String,
                                          ByRef MyI As ProjectInformation,
                                          ByRef MyXML As MyXML_Result) As Double

            'Determine min area of reinforcement of column

            Dim As_min As Double
            If MyCE.Sections(Section_index).Type = CE_Section_Type.Circular Then
                As_min = (0.01 * h * h * PI)
            Else
                As_min = (0.01 * (b * h))
            End If
            tempS = tempS & "The minimum area of reinforcement is As_min =  0.01 * Ac = " & Math.Round(As_min, 3) & " " & MyI.UnitA & vbNewLine

            'XML report
            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6204) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='A'/><s v='s,min'/><x v=' = 0.01 · A'/><s v='c'/><x v=' = " & Math.Round(As_min, 2) & " cm'/><e v='2'/></c></row>")
            End If
            Return As_min

        End Function

        ''' <summary>
        ''' Under EC2 the maximum is 4% of the gross area, for example 0.04*30*50 = 60; circular
        ''' sections again treat h as the radius. Otherwise the limit comes from
        ''' ACI_Column_MaximumReinforcement, which writes its own rows to MyXML and adds nothing to
        ''' tempS.
        ''' </summary>
        Public Function Return_As_col_max(ByRef MyCE As ConcreteSection,
                                          ByRef b As Double,
                                          ByRef h As Double,
                                          ByRef tempS As String,
                                          ByRef MyI As ProjectInformation,
                                          ByRef MyXML As MyXML_Result,
                                          ByRef MyC As ConcreteCode) As Double

            'Determine max area of reinforcement of column

            Dim As_max As Double
            If MyC.IsEC2 Then

                If MyCE.Type = CE_Section_Type.Circular Then
                    As_max = (0.04 * h * h * PI)
                Else
                    As_max = (0.04 * (b * h))
                End If
                tempS = tempS & "The maximum area of reinforcement is As_max = 0.04 * Ac = " & Math.Round(As_max, 3) & " " & MyI.UnitA & vbNewLine

                'XML
                If Version_Show_Equations Then
                    MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6205) & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='A'/><s v='s,max'/><x v=' = 0.04 · A'/><s v='c'/><x v=' = " & Math.Round(As_max, 2) & " cm'/><e v='2'/></c></row>")
                End If
            Else

                As_max = ACI_Column_MaximumReinforcement(MyCE, MyXML, MyI)

            End If

            Return As_max

        End Function

        ''' <summary>
        ''' Chooses a chart bitmap and its XML calibration file from the section type, the steel
        ''' grade, the d/h band and the reinforcement layout. It then reads omega from the image
        ''' through PixelValuePick. Omega is returned ByRef, and the Boolean result says whether the
        ''' point fell inside the chart.
        ''' </summary>
        Public Function Return_Graph_Omega(ByRef Myce As ConcreteSection, ByRef Reinf_Type As Integer, ByRef mmy As Double, ByRef mmz As Double,
                                  ByRef v As Double, ByRef D_H As Double, ByRef Omega As Double, ByRef tempS As String) As Boolean

            Dim MyValuePick As New PixelValuePick
            Dim DiagramDir As String = ParentDirectory & "Diagrams"
            Dim ImageDir As String
            Dim XmlDir As String
            Dim MyImagePlace As System.Drawing.Image

            Dim MY_PVP_ARRAY(7) As PixelValuePick
            Dim mmy_t As Double = mmy
            Dim mmz_t As Double = mmz

            ' The larger normalized moment always becomes the first chart coordinate, so the
            ' charts only need one ordering. For example, mmy=0.10 and mmz=0.25 give mmy_t=0.25
            ' and mmz_t=0.10.
            mmy_t = Math.Max(mmy, mmz)
            mmz_t = Math.Min(mmy, mmz)

            ' All eight slots (indices 0 to 7) must hold objects before ReadXML fills them with
            ' calibration data.
            Dim ir As Integer = 0
            Do
                MY_PVP_ARRAY(ir) = New PixelValuePick
                ir += 1
            Loop Until ir = 8

            Dim Circular_Column As Boolean = False

            If Myce.Type = CE_Section_Type.Circular Then

                DiagramDir = DiagramDir & "\Circular\"

                'There is no axis x-x in circular sections (y-y bending and z-z bending are studied)
                'mmz and mmy correspond to y-y bending and z-z bending moment respectively

                If Round(Myce.Fy, 0) <= 400 Then
                    ' Fy is rounded to a whole number first. A value of 400 or less selects the
                    ' S400 files and anything above selects S500, so Fy=420 uses S500.
                    ImageDir = DiagramDir & "Col_S400.BMP"
                    XmlDir = DiagramDir & "Circular_S400.XML"
                Else
                    ImageDir = DiagramDir & "Col_S500.BMP"
                    XmlDir = DiagramDir & "Circular_S500.XML"
                End If
                Circular_Column = True

            Else

                ' d/h is mapped to one of three chart families: below 0.075 gives the 0.05 chart,
                ' 0.075 to 0.125 inclusive gives 0.10, and above 0.125 gives 0.15. For example,
                ' D_H=0.09 picks the _10 files. Reinf_Type 0 selects bars at the four edges and 1
                ' selects continuous reinforcement.
                Select Case D_H
                    Case Is < 0.075

                        Select Case Reinf_Type
                            Case 0
                                DiagramDir = DiagramDir & "\Reinforcement_at_4_edges\"
                                ImageDir = DiagramDir & "Point_Reinf_d_h_005.BMP"
                                XmlDir = DiagramDir & "GraphSettings_05.XML"
                            Case 1
                                DiagramDir = DiagramDir & "\Continuous_Reinforcement\"
                                ImageDir = DiagramDir & "Cont_Reinf_d_h_005.BMP"
                                XmlDir = DiagramDir & "GraphSettings_05.XML"
                        End Select

                    Case 0.075 To 0.125

                        Select Case Reinf_Type
                            Case 0
                                DiagramDir = DiagramDir & "\Reinforcement_at_4_edges\"
                                ImageDir = DiagramDir & "Point_Reinf_d_h_010.BMP"
                                XmlDir = DiagramDir & "GraphSettings_10.XML"
                            Case 1
                                DiagramDir = DiagramDir & "\Continuous_Reinforcement\"
                                ImageDir = DiagramDir & "Cont_Reinf_d_h_010.BMP"
                                XmlDir = DiagramDir & "GraphSettings_10.XML"
                        End Select

                    Case Is > 0.125

                        Select Case Reinf_Type
                            Case 0
                                DiagramDir = DiagramDir & "\Reinforcement_at_4_edges\"
                                ImageDir = DiagramDir & "Point_Reinf_d_h_015.BMP"
                                XmlDir = DiagramDir & "GraphSettings_15.XML"
                            Case 1
                                DiagramDir = DiagramDir & "\Continuous_Reinforcement\"
                                ImageDir = DiagramDir & "Cont_Reinf_d_h_015.BMP"
                                XmlDir = DiagramDir & "GraphSettings_15.XML"
                        End Select

                End Select

            End If

            ' The calibration must be loaded before the lookup, because ReturnValueFromSectorVal
            ' reads the filled array.
            MyValuePick.ReadXML(XmlDir, MY_PVP_ARRAY)

            ' Image.FromFile keeps the bitmap file open until Dispose, so the image is disposed
            ' right after the single lookup.
            MyImagePlace = Image.FromFile(ImageDir)
            Dim Valid As Boolean
            If Circular_Column = False Then
                ' Rectangular charts are read with the axial ratio v and the two ordered moments.
                Valid = MyValuePick.ReturnValueFromSectorVal(MyImagePlace, v, mmy_t, mmz_t, MY_PVP_ARRAY, TempECHO, Omega)
            Else
                'Circular column reinforcement - Cartesian chart
                Dim Mr As Double = Math.Sqrt(mmy_t ^ 2 + mmz_t ^ 2)
                ' Circular charts use only the resultant moment, for example 0.3 and 0.4 giving
                ' Mr=0.5, with v on the other axis and 0 as the first coordinate.
                Valid = MyValuePick.ReturnValueFromSectorVal(MyImagePlace, 0, Mr, v, MY_PVP_ARRAY, TempECHO, Omega)
            End If
            MyImagePlace.Dispose()

            ' The omega text is written only on success; otherwise tempS gets advice to enlarge
            ' the section or improve the materials.
            If Valid = True Then
                tempS = tempS & ("Omega = " & Math.Round(Omega, 4)) & vbNewLine
            Else
                tempS = tempS & "Value exceeds omega tables - need to increase section dimensions or material quality" & vbNewLine
            End If

            Return Valid

        End Function

        ''' <summary>
        ''' Rounds the bar count up to a whole number of the first bar entry, RStop(0), with a floor
        ''' of 4 bars. For example, As_req=20 and As_bar=3.14 give 6.37, which becomes 7, while
        ''' 12.3/3.14 = 3.92 rounds up to 4. The first bar entry must have a positive area. The
        ''' count is also stored on the section as NbarsColumnRequired.
        ''' </summary>
        Public Sub Calc_of_placed_bars_Columns(ByRef MyCE As ConcreteElement, ByRef Section_index As Integer, ByRef N_bars As Integer, ByRef As_bar As Double, ByRef Reinf_name As String, ByRef As_req As Double)

            As_bar = MyCE.Sections(Section_index).RStop(0).R.Ast
            Reinf_name = MyCE.Sections(Section_index).RStop(0).R.Name
            'Check if As_req is multiple of the As_bar
            Dim N_bars1 As Double
            N_bars1 = As_req / As_bar
            If Int(N_bars1) = N_bars1 Then
                N_bars = CInt(Int(N_bars1))
            Else
                N_bars = CInt(Int(N_bars1) + 1)
            End If
            If N_bars < 4 Then
                N_bars = 4
            End If
            MyCE.Sections(Section_index).NbarsColumnRequired = N_bars

        End Sub

        ''' <summary>
        ''' Computes the squash load as the gross rectangle times fcd plus steel times fyd, scaled
        ''' by ConvFY. For example, 0.3*0.5*20 + 0.0015*435 = 3 + 0.6525 = 3.6525 when ConvFY=1.
        ''' </summary>
        Public Function Return_Nrd(ByRef MyCE As ConcreteElement, ByRef Section_index As Integer, ByRef b As Double, ByRef h As Double, ByRef fcd As Double, ByRef fyd As Double, ByRef As_prov As Double, ByRef tempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double

            Dim Nrd As Double
            Nrd = (b * h * fcd * MyI.ConvFY + As_prov * fyd * MyI.ConvFY)

            tempS = tempS & "Design strength to axial force:" & vbNewLine
            tempS = tempS & "Nrd = Ac*fcd + As*fyd = " & Math.Round(Nrd, 3) & " " & MyI.UnitF & vbNewLine

            If Version_Show_Equations Then
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6208) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='N'/><s v='RD'/><x v=' = A'/><s v='c'/><x v=' · f'/><s v='scd'/><x v=' + A'/><s v='s'/><x v=' · f'/><s v='yd'/><x v=' = " & Math.Round(Nrd, 3) & "'/></c></row>")
            End If

            Return Nrd

        End Function

        ''' <summary>
        ''' Plain ratio of applied to resisting axial force; TempS is not written. Nrd of zero gives
        ''' Infinity or NaN under Double arithmetic.
        ''' </summary>
        Public Function Return_Ned_Nrd(ByRef Ned As Double, ByRef Nrd As Double, ByRef TempS As String) As Double

            Dim Ned_Nrd As Double
            Ned_Nrd = Ned / Nrd

            Return Ned_Nrd

        End Function

        ''' <summary>
        ''' Exponential fit a = 0.9159*e^(0.7567*Ned/Nrd). A ratio of 0 gives about 0.916, 0.5 gives
        ''' about 1.337, and 1.0 gives about 1.952.
        ''' </summary>
        Public Function Return_a_column_calc(ByRef Ned_Nrd As Double, ByRef TempS As String, ByRef MyXML As MyXML_Result) As Double

            Dim a As Double
            a = 0.9159 * Math.Exp(0.7567 * Ned_Nrd)

            TempS = TempS & "Coefficient depending on the ratio N,ED/N,RD:" & vbNewLine
            TempS = TempS & "a= " & Math.Round(a, 3) & vbNewLine

            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6209) & "N,ED/N,RD" & Reports.lstr(6222) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & "a = " & Math.Round(a, 3) & "'/></c></row>")
            End If

            Return a

        End Function

        ''' <summary>
        ''' Writes the input-data block for one column. A standalone column also gets the code and
        ''' safety-factor header, kt, eRu and a closing heading. A frame member instead gets a row
        ''' naming its two end joints.
        ''' </summary>
        Public Sub Create_input_data_string_for_Single_Column(ByRef MyCe As ConcreteElement, ByRef MyI As ProjectInformation, ByRef Is_part_of_frame As Boolean, ByRef MyXML As MyXML_Result, ByRef MyCode As ConcreteCode)

            Dim kt As Double = Return_kt(MyI, MyCode)
            Dim Fyd As Double
            Dim Fcd As Double

            If Not Is_part_of_frame Then

                'Create XML file with the data that will be presented in the report
                If Version_Show_Equations = False Then
                    ' The introductory heading rows are added only when equations are hidden.
                    MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6156) & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6157) & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                End If

                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6210) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6107) & Code_Selected_Str & Reports.lstr(6108) & National_Annex_Selected_Str & "'/></c></row>")

                ' The EC2 and ACI checks are independent, so each block appears only when its own
                ' flag is set.
                If MyCode.IsEC2 Then
                    MyXML.MyRow.Add("<row><c><x v=' γc = " & MyCode.gConc & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v=' γs = " & MyCode.gSteel & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v=' acc = " & MyCode.acc & "'/></c></row>")
                End If

                If MyCode.IsACI Then
                    MyXML.Add_SimpleEqual("Pure bending " & GREEK_PHI, "b", Math.Round(MyCode.Fb, 3), " ACI 318-11")
                    MyXML.Add_SimpleEqual("Compression ties " & GREEK_PHI, "a", Math.Round(MyCode.Fa, 3), " ACI 318-11")
                    MyXML.Add_SimpleEqual("Compression spiral " & GREEK_PHI, "as", Math.Round(MyCode.FaSpriral, 3), " ACI 318-11")
                    MyXML.Add_SimpleEqual("Shear " & GREEK_PHI, "v", Math.Round(MyCode.Fv, 3), " ACI 318-11")
                    MyXML.Add_SimpleEqual("Concrete strain at failure " & GREEK_Epsilon, "c", "0.003", " ACI 318-11")
                End If

                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6152) & kt & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v=' eRu = " & MyCode.eTension & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6109) & "'/></c></row>")

            End If

            If Is_part_of_frame Then
                ' The end joints are looked up in the global Joints list through the element's two
                ' node indices.
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6443) & Joints(MyCe.Node_index1).Name & Reports.lstr(6422) & Joints(MyCe.Node_index2).Name & "'/></c></row>")
            End If

            MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6211) & "L = " & MyCe.L & " " & MyI.UnitL & "'/></c></row>")

            'rectangular or circular section
            If MyCe.Sections(0).Type = CE_Section_Type.Rectangular Then
                ' Geometry comes from Sections(0) only. Section types other than rectangular or
                ' circular add no geometry row.
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6212) & "b = " & MyCe.Sections(0).Bf & " " & MyI.UnitL & " , h = " & MyCe.Sections(0).H & " " & MyI.UnitL & "'/></c></row>")
            ElseIf MyCe.Sections(0).Type = CE_Section_Type.Circular Then
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6213) & "D = " & MyCe.Sections(0).H & " " & MyI.UnitL & "'/></c></row>")
            End If

            'normal forces
            MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6214) & "'/></c></row>")
            ' Load_Max(1) is reported under the normal-force heading and Load_Max(0) as the
            ' tension case. Mz and Vz are printed from the Mxx and Vxx fields.
            MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6215) & "M'/><s v='y'/><x v=' = " & MyCe.Load_Max(1).Myy & " " & MyI.UnitM & " , M'/><s v='z'/><x v=' = " & MyCe.Load_Max(1).Mxx & " " & MyI.UnitM & " , V'/><s v='y'/><x v=' = " & MyCe.Load_Max(1).Vyy & " " & MyI.UnitF & " , V'/><s v='z'/><x v=' = " & MyCe.Load_Max(1).Vxx & " " & MyI.UnitF & " , N = " & MyCe.Load_Max(1).N & " " & MyI.UnitF & "'/></c></row>")

            'tension
            MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6216) & "M'/><s v='y'/><x v=' = " & MyCe.Load_Max(0).Myy & " " & MyI.UnitM & " , M'/><s v='z'/><x v=' = " & MyCe.Load_Max(0).Mxx & " " & MyI.UnitM & " , V'/><s v='y'/><x v=' = " & MyCe.Load_Max(0).Vyy & " " & MyI.UnitF & " , V'/><s v='z'/><x v=' = " & MyCe.Load_Max(0).Vxx & " " & MyI.UnitF & " , N = " & MyCe.Load_Max(0).N & " " & MyI.UnitF & "'/></c></row>")

            'strength of materials
            If MyCode.IsEC2 Then
                MyXML.MyRow.Add("<row><c><x v=' fck = " & MyCe.Sections(0).Fc & " MPa'/></c></row>")
                ' These variants also write their derivation rows into MyXML, so the material
                ' block shows how fcd and fyd were reached.
                Fcd = Return_Fcd_with_string(MyCe, 0, MyCode.gConc, MyCode.acc, kt, MyXML)
                MyXML.MyRow.Add("<row><c><x v=' fyk = " & MyCe.Sections(0).Fy & " MPa'/></c></row>")
                Fyd = Return_Fyd_with_string(MyCode, MyCe, 0, MyCode.gSteel, MyXML, MyI)
            End If

            If MyCode.IsACI Then
                ' Under ACI, fc and fy are printed rounded to MyI.RoundF decimals.
                MyXML.Add_SimpleEqual("f", "c", Math.Round(MyCe.Sections(0).Fc, MyI.RoundF), MyI.UnitFy)
                MyXML.Add_SimpleEqual("f", "y", Math.Round(MyCe.Sections(0).Fy, MyI.RoundF), MyI.UnitFy)
            End If

            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")

            If Not Is_part_of_frame Then
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6120) & "'/></c></row>")
            End If

        End Sub

        ''' <summary>
        ''' Main column design routine. On success As_req holds the clamped required area and
        ''' Resulted is True. On failure As_req is left untouched, so callers must check Resulted.
        ''' </summary>
        Public Sub Calc_As_col_req(ByRef MyCE As ConcreteSection, ByRef As_req As Double, ByRef tempS As String, ByRef myI As ProjectInformation,
                            ByRef MyCode As ConcreteCode, ByRef Resulted As Boolean, ByRef MyXML As MyXML_Result,
                            ByRef Ned As Double, ByRef Mey As Double, ByRef Mez As Double, ByRef Column_Reinf_Type As Integer, ByRef IgnoreMinReinforcement As Boolean)

            Dim omega As Double
            Dim omega_red_multi As Double
            Dim kt, Fcd, D, H, Bst, Fyd, Fck, Fyk, Bw, v, D_H As Double
            Dim mmy, mmz As Double
            Dim Temp_bool As Boolean = False

            kt = Return_kt(myI, MyCode)

            Fcd = Return_Fcd(MyCE, MyCode.gConc, MyCode.acc, kt)

            If MyCE.Type = CE_Section_Type.Circular Then
                ' For circular sections both Bw and H are set to the radius. That is why the area
                ' formulas above use h*h*PI.
                Bw = MyCE.H / 2
                H = MyCE.H / 2
            Else
                Bw = MyCE.Tw
                H = MyCE.H
            End If

            D = Return_D(MyCE)
            Bst = Return_B_st(MyCE)
            Fyd = Return_Fyd(MyCode, MyCE, MyCode.gSteel, myI)
            Fck = MyCE.Fc
            Fyk = MyCE.Fy

            D_H = Return_d_div_h(MyCE, H, tempS, Version_Show_Equations, MyXML)
            v = Return_v_col(MyCE, Ned, Bw, H, Fcd, tempS, Version_Show_Equations, MyXML, myI)

            'determine the applied bending moments
            Dim Ms As Double
            Dim MEd_eq As Double
            ' For circular sections these calls add the resultant moment and the equivalent
            ' circular moment to the report.
            If (MyCE.Type = CE_Section_Type.Circular) Then
                Ms = Return_Comp_Moment(Mey, Mez, myI, MyXML)
                MEd_eq = Return_mm_circ_col(Mey, Bw, H, Fcd, tempS, MyXML, myI)
            End If

            ' These normalized moments, together with v with its sign flipped, are the chart
            ' coordinates passed to Return_Graph_Omega.
            mmy = Return_mmy_col(MyCE, Mey, Bw, H, Fcd, tempS, Version_Show_Equations, MyXML, myI)
            mmz = Return_mmz_col(MyCE, Mez, Bw, H, Fcd, tempS, Version_Show_Equations, MyXML, myI)

            'define Omega acc. to the requested charts
            Temp_bool = Return_Graph_Omega(MyCE, Column_Reinf_Type, mmy, mmz, -v, D_H, omega, tempS)

            ' A point outside the chart stops the design here, with no minimum or maximum checks.
            If Temp_bool = False Then
                'no value/chart is available
                MyXML.Add_SimpleText("Required omega could not be determined.")
                Resulted = False
            Else

                MyXML.Add_SimpleEqual("Required omega", "", Math.Round(omega, 5), " from charts.")

                Dim As_col_min, As_col_max, As_col_calc As Double

                ' The multiplier depends on omega, v and the code, and it is applied inside
                ' Return_As_Rot_Req when omega is turned into steel area.
                omega_red_multi = Return_reduction_multiplier(omega, v, MyCode)
                As_col_calc = Return_As_Rot_Req(MyCE, omega, Bw, H, Fcd, Fyd, tempS, myI, omega_red_multi, MyXML)

                ' When the minimum is ignored it is still computed and reported, but only used as
                ' a test. If the computed area is below it, the minimum becomes 1.333 times the
                ' computed area; for example, 8 against 12 gives 10.664. Otherwise As_col_min
                ' stays 0 and never governs.
                If IgnoreMinReinforcement = False Then
                    As_col_min = Return_As_col_min(MyCE, Bw, H, Fyd, Ned, tempS, myI, MyXML, MyCode)
                Else

                    'de-activation of min reinforcement for Column access

                    Dim As_col_min_test As Double = Return_As_col_min(MyCE, Bw, H, Fyd, Ned, tempS, myI, MyXML, MyCode)

                    If As_col_calc < As_col_min_test Then
                        As_col_min = As_col_calc * 1.333
                        MyXML.Add_SimpleText("Min area set to 1.33 As_calc")
                    End If

                End If

                As_col_max = Return_As_col_max(MyCE, Bw, H, tempS, myI, MyXML, MyCode)

                ' The minimum is applied first and the maximum second. If the minimum exceeds the
                ' maximum, the maximum wins: a minimum of 20 and a maximum of 18 give 18.
                As_req = As_col_calc
                'Consider the case that the minimum reinforcement area governs
                If As_req < As_col_min Then
                    As_req = As_col_min
                    MyXML.Add_SimpleText("Required col. reinforcement is smaller than min. Min. req. steel placed.")
                End If

                If As_req > As_col_max Then
                    As_req = As_col_max
                    MyXML.Add_SimpleText("Required col. reinforcement is greater than max. Max. permitted steel placed.")
                End If

                ' The final area is echoed to tempS rounded to 3 decimals, in the project area
                ' unit.
                tempS = tempS & "The required Reinforcement is As_req = " & Math.Round(As_req, 3) & " " & myI.UnitA & vbNewLine

                'XML
                Dim SchemaMacro As String = "<row><c><x v='" & Reports.lstr(6217) & "A'/><s v='s,req'/><x v=' = " & Math.Round(As_req, 3) & " cm'/><e v='2'/></c></row>"
                ' The XML row always labels the area in cm², whatever MyI.UnitA is.
                MyXML.MyRow.Add(SchemaMacro)

                ' Resulted is set to True only after the clamped area is written to both reports.
                Resulted = True

            End If

        End Sub

    End Class

End Module
End Namespace
