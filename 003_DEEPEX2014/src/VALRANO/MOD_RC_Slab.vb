' Holds two parts of a reinforced-concrete slab model: the section type, with its dimensions,
' material strengths and bar arrays, and the slab element, with its plan size, corner nodes, edge
' fixity, load values and five sections. A section is filled from XML by ReadSlabSectionXML, can
' be duplicated with Copy, and is rescaled with ModifyUnits, PassClosestUSbars and
' RoundSectionToZeroDecimals. A slab takes its defaults in New or SetDefaultSlabs, which copy the
' shared section Sections_Slabs(1) into every slot. Pass_Points builds the four corners from Lx,
' Ly and the node indices, and must run after those values change. WriteSlabToXML then saves them.
#Region "Imports"

Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_Concrete

#End Region

Namespace DEEPEX2014

    Partial Module MOD_RC_Slab


        Partial Class Slab_Section

            ''' <summary>
            ''' Reads one section from its XML node by matching each child element's local name to a
            ''' field, so the order of child elements does not matter and a repeated element
            ''' overwrites the earlier value.
            ''' </summary>
            Public Sub ReadSlabSectionXML(ByRef xL As Xml.XmlNode, ByRef MyVER As Double)


                Dim Do_Convertion As Boolean
                ' A value that cannot be converted to its field's type raises an error that is
                ' skipped here, so that field keeps its previous value and reading goes on with
                ' the next element.
                On Error Resume Next


                ' Files saved with version 2.0 or lower store h, d and C on a different scale; the
                ' flag is set here and applied only after every child has been read.
                If MyVER <= 2.0# Then Do_Convertion = True


                For Each N As Xml.XmlNode In xL.ChildNodes

                    ' Element names that match no case are ignored. Direction and the arrays Rx,
                    ' Ry, S_add, S_x and S_y are not read here, so they keep whatever they held
                    ' before the call.
                    Select Case N.LocalName

                        Case "Name"
                            Name = N.InnerText
                        Case "Type"
                            Type = N.InnerText
                        Case "TypeString"
                            TypeStr = N.InnerText
                        Case "Edge_Is_Fixed"
                            Edge_Is_Fixed = N.InnerText
                        Case "h"
                            h = N.InnerText
                        Case "d"
                            d = N.InnerText
                        Case "Dx"
                            Dx = N.InnerText
                        Case "Dy"
                            Dy = N.InnerText
                        Case "Beff"
                            Beff = N.InnerText
                        Case "C"
                            C = N.InnerText
                        Case "Fc"
                            Fc = N.InnerText
                        Case "Fy"
                            Fy = N.InnerText
                        Case "Fcd"
                            Fcd = N.InnerText
                        Case "Fyd"
                            Fyd = N.InnerText
                        Case "ConcMatIndex"
                            ConcMatIndex = N.InnerText
                        Case "RebarMatIndex"
                            RebarMatIndex = N.InnerText
                    End Select

                Next

                ' For example, an old file with h = 0.25, d = 40 and C = 30 gives h = 25, d = 4
                ' and C = 3. Dx, Dy and Beff are left unscaled.
                If Do_Convertion = True Then
                    h = h * 100.0
                    d = d * 0.1
                    C = C * 0.1
                End If


            End Sub


            ''' <summary>
            ''' Copies every field of this section into S2, which must already exist. The arrays are
            ''' copied into new arrays, so a later ReDim of S2's arrays does not resize this
            ''' section's arrays.
            ''' </summary>
            Public Sub Copy(ByRef S2 As Slab_Section)

                S2.Name = Name
                S2.Type = Type
                S2.TypeStr = TypeStr
                S2.h = h
                S2.d = d
                S2.Dx = Dx
                S2.Dy = Dy
                S2.Beff = Beff
                S2.C = C
                S2.Edge_Is_Fixed = Edge_Is_Fixed
                S2.Direction = Direction
                S2.Fc = Fc
                S2.Fy = Fy
                S2.Fcd = Fcd
                S2.Fyd = Fyd
                S2.ConcMatIndex = ConcMatIndex
                S2.RebarMatIndex = RebarMatIndex


                Dim n As Integer
                Dim i As Integer

                ' Each array is handled the same way: Nothing stays Nothing in S2, and otherwise
                ' S2 gets a new array with the same upper bound, filled element by element.
                If Rx Is Nothing Then
                    S2.Rx = Nothing
                Else
                    n = Rx.GetUpperBound(0)
                    ReDim S2.Rx(n)
                    For i = 0 To n
                        S2.Rx(i) = Rx(i)
                    Next
                End If

                If Ry Is Nothing Then
                    S2.Ry = Nothing
                Else
                    n = Ry.GetUpperBound(0)
                    ReDim S2.Ry(n)
                    For i = 0 To n
                        S2.Ry(i) = Ry(i)
                    Next
                End If

                If S_add Is Nothing Then
                    S2.S_add = Nothing
                Else
                    n = S_add.GetUpperBound(0)
                    ReDim S2.S_add(n)
                    For i = 0 To n
                        S2.S_add(i) = S_add(i)
                    Next
                End If

                If S_x Is Nothing Then
                    S2.S_x = Nothing
                Else
                    n = S_x.GetUpperBound(0)
                    ReDim S2.S_x(n)
                    For i = 0 To n
                        S2.S_x(i) = S_x(i)
                    Next
                End If

                If S_y Is Nothing Then
                    S2.S_y = Nothing
                Else
                    n = S_y.GetUpperBound(0)
                    ReDim S2.S_y(n)
                    For i = 0 To n
                        S2.S_y(i) = S_y(i)
                    Next
                End If

            End Sub


            ''' <summary>
            ''' Scales every length by U.D and every strength by U.fc. When DoRound is set, it then
            ''' rounds lengths to U.rD decimals and strengths to U.rfc decimals. For example, with
            ''' U.D = 10 and U.rD = 1, h = 25.04 becomes 250.4.
            ''' </summary>
            Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)



                h = h * U.D
                d = d * U.D
                Dx = Dx * U.D
                Dy = Dy * U.D
                Beff = Beff * U.D
                C = C * U.D

                ' The bar arrays are converted by ModifyUnits_Rebar, which receives the same
                ' factors and rounding flag.
                ModifyUnits_Rebar(Rx, U, DoRound)
                ModifyUnits_Rebar(Ry, U, DoRound)


                Fc = Fc * U.fc
                Fy = Fy * U.fc
                Fcd = Fcd * U.fc
                Fyd = Fyd * U.fc


                ' The three spacing arrays use the length factor and length decimals rather than
                ' the strength ones.
                UnitsConvertArray(S_add, U.D, U.rD, DoRound)
                UnitsConvertArray(S_x, U.D, U.rD, DoRound)
                UnitsConvertArray(S_y, U.D, U.rD, DoRound)


                ' Rounding happens only after the multiplication, so the scaled values are the
                ' ones rounded, not the input values.
                If DoRound = True Then
                    h = Math.Round(h, U.rD)
                    d = Math.Round(d, U.rD)
                    Dx = Math.Round(Dx, U.rD)
                    Dy = Math.Round(Dy, U.rD)
                    Beff = Math.Round(Beff, U.rD)
                    C = Math.Round(C, U.rD)
                    Fc = Math.Round(Fc, U.rfc)
                    Fy = Math.Round(Fy, U.rfc)
                    Fcd = Math.Round(Fcd, U.rfc)
                    Fyd = Math.Round(Fyd, U.rfc)
                End If

            End Sub

            ''' <summary>
            ''' Replaces every bar in Rx and Ry with the bar that ConcreteSection.ReturnClosestBar
            ''' picks from RBARS for the given standard. Arrays that are Nothing are skipped.
            ''' </summary>
            Public Sub PassClosestUSbars(ByRef RBARS() As Rebar, ByRef mySTANDARD As Integer)

                ' If the lookup fails for one bar, the assignment is skipped, so that bar keeps
                ' its old value and the loop moves on to the next bar.
                On Error Resume Next
                ' A ConcreteSection is created here only so that its ReturnClosestBar method can
                ' be called.
                Dim QUIVAR As ConcreteSection = New ConcreteSection(0)

                If Rx IsNot Nothing Then
                    For a As Integer = 0 To Rx.GetUpperBound(0)

                        Rx(a) = QUIVAR.ReturnClosestBar(Rx(a), RBARS, mySTANDARD)

                    Next
                End If

                If Ry IsNot Nothing Then
                    For a As Integer = 0 To Ry.GetUpperBound(0)

                        Ry(a) = QUIVAR.ReturnClosestBar(Ry(a), RBARS, mySTANDARD)

                    Next

                End If

            End Sub

            ''' <summary>
            ''' Math.Round with no mode argument rounds halves to the even number, so d = 2.5 gives
            ''' 2 while d = 3.5 gives 4.
            ''' </summary>
            Public Sub RoundSectionToZeroDecimals()
                d = Math.Round(d, 0)
                h = Math.Round(h, 0)
                C = Math.Round(C, 0)
            End Sub

        End Class

        Partial Class Slab_RC






            Public MyPoly As New classPolygonSlice
            ''' <summary>
            ''' Holds the four plan corners, indexed 0 to 3. Pass_Points fills them, and
            ''' WriteSlabToXML writes them out.
            ''' </summary>
            Public Points(3) As Node3D



            '####################################################################
            'loads



            Public Const POS_CENTER As Integer = 0
            Public Const POS_TOP As Integer = 1
            Public Const POS_BOT As Integer = 2
            Public Const POS_LEFT As Integer = 3
            Public Const POS_RIGHT As Integer = 4

            Public IsCalculated As Boolean = False


            '####################################################################

            Public Const At_Full As Integer = 0
            Public Const At_Top As Integer = 1
            Public Const At_Bot As Integer = 2
            Public Const At_Left As Integer = 3
            Public Const At_Right As Integer = 4

            '####################################################################
            'Edges
            Public Const Slab_Sec_Center As Integer = 0
            ''' <summary>
            ''' These constants index the five entries of Sections, which New and SetDefaultSlabs
            ''' size as 0 to 4.
            ''' </summary>
            Public Const Slab_Sec_Top As Integer = 1
            Public Const Slab_Sec_Bot As Integer = 2
            Public Const Slab_Sec_Left As Integer = 3
            Public Const Slab_Sec_Right As Integer = 4
            '####################################################################
            Public Const X_dir_all_fixed As Integer = 0
            ''' <summary>
            ''' These are the values used for X_Edges. The default value 0 means both x edges are
            ''' fixed.
            ''' </summary>
            Public Const X_dir_left_fixed_right_free As Integer = 1
            Public Const X_dir_left_free_right_fixed As Integer = 2
            Public Const X_dir_all_free As Integer = 3

            ''' <summary>
            ''' The y-direction codes start at 4, so the default Y_Edges value of 4 means both y
            ''' edges are fixed.
            ''' </summary>
            Public Const Y_dir_all_fixed As Integer = 4
            Public Const Y_dir_top_fixed_bot_free As Integer = 5
            Public Const Y_dir_top_free_bot_fixed As Integer = 6
            Public Const Y_dir_all_free As Integer = 7

            '####################################################################
            Public Const X_dir As Integer = 0
            Public Const Y_dir As Integer = 1
            '####################################################################
            Public Const One_way As Integer = 0
            Public Const Two_way As Integer = 1
            '####################################################################
            Public Const Group_X_Straight As Integer = 0
            Public Const Group_X_Broken As Integer = 1
            Public Const Group_Y_Straight As Integer = 2
            Public Const Group_Y_Broken As Integer = 3
            Public Const Group_Extra_Top As Integer = 4
            Public Const Group_Extra_Bot As Integer = 5
            Public Const Group_Extra_Left As Integer = 6
            Public Const Group_Extra_Right As Integer = 7

            Public Const Group_X_Straight_CenterExtra As Integer = 8
            Public Const Group_Y_Straight_CenterExtra As Integer = 9
            '####################################################################

            '-------------------------------------------------
            'New()
            '-------------------------------------------------
            Public Sub New()
                ' Sets up a 3 by 4 slab with corner nodes 0 to 3, fixed edges in both directions
                ' and x as the main direction. The order of the steps matters: Lx, Ly and the node
                ' indices must be set before Pass_Points runs at the end.
                Name_Elem = "Slab"
                Type = 1
                Lx = 3.0#
                Ly = 4.0#
                Sec_Index = 0
                Node_index1 = 0
                Node_index2 = 1
                Node_index3 = 2
                Node_index4 = 3
                X_Edges = 0
                Y_Edges = 4
                MainDirection = X_dir
                ' Creates one new section for each of the five Slab_Sec positions, so no entry of
                ' Sections is left as Nothing.
                ReDim Sections(4)


                For i As Integer = 0 To 4
                    Sections(i) = New Slab_Section
                Next

                Loads_Defined_Slab = False
                'Slab loads
                ReDim Mx(2)
                ReDim Myy(2)
                ReDim Vx(2)
                ReDim Vy(2)

                ' The moment and shear arrays have three entries each. WriteSlabToXML saves index
                ' 0 as left, 1 as center and 2 as right.
                For iM As Integer = 0 To Mx.GetUpperBound(0)

                    Mx(iM) = 0
                    Myy(iM) = 0
                    Vx(iM) = 0

                    Vy(iM) = 0

                Next

                IsCalculated = False
                ' The slab starts with a single new reinforcement entry at index 0.
                ReDim Slab_Reinf(0)
                Slab_Reinf(0) = New Slab_Reinforcement
                ' Runs last because it reads Lx, Ly and the node indices that were set above.
                Pass_Points()

            End Sub

            '-------------------------------------------------
            'SetDefaultSlabs
            '-------------------------------------------------
            Public Sub SetDefaultSlabs(ByRef SL() As Slab_RC, ByRef N_slabs As Integer)


                ' Replaces the caller's array with N_slabs + 1 new slabs; N_slabs = 2, for
                ' example, gives "Slab 0", "Slab 1" and "Slab 2". This instance's own fields are
                ' not used or changed.
                ReDim SL(N_slabs)

                For i As Integer = 0 To N_slabs
                    SL(i) = New Slab_RC


                    SL(i).Name_Elem = "Slab " & CStr(i)
                    SL(i).Type = 1
                    SL(i).Lx = 3.0#
                    SL(i).Ly = 4.0#
                    SL(i).Sec_Index = 0
                    SL(i).Node_index1 = 0
                    SL(i).Node_index2 = 1
                    SL(i).Node_index3 = 2
                    SL(i).Node_index4 = 3
                    SL(i).X_Edges = 0
                    SL(i).Y_Edges = 4
                    SL(i).MainDirection = X_dir
                    ReDim SL(i).Sections(4)


                    For ii As Integer = 0 To 4
                        SL(i).Sections(ii) = New Slab_Section
                    Next

                    SL(0).IsCalculated = False

                    For ii As Integer = 0 To 4
                        ' The new sections created just above are then filled by copying the
                        ' shared Sections_Slabs(1), so all five sections of every slab start with
                        ' the same values.
                        Copy_Slab_Sections(Sections_Slabs(1), SL(i).Sections(ii))
                    Next

                    SL(i).Loads_Defined_Slab = False


                    'Slab loads
                    ReDim SL(i).Mx(2)
                    ReDim SL(i).Myy(2)
                    ReDim SL(i).Vx(2)
                    ReDim SL(i).Vy(2)

                    For ii As Integer = 0 To 2
                        SL(i).Mx(ii) = 0
                        SL(i).Myy(ii) = 0
                        SL(i).Vx(ii) = 0

                        SL(i).Vy(ii) = 0
                    Next


                    ' Recomputes the corners from the default Lx and Ly so that Points matches the
                    ' reset size.
                    SL(i).Pass_Points()
                Next

            End Sub

            '-------------------------------------------------
            'Pass_Points
            '-------------------------------------------------
            Public Sub Pass_Points()

                ' Starts from four fresh nodes, all with Z = 0, so corners from an earlier call
                ' never carry over.
                ReDim Points(3)
                For i As Integer = 0 To Points.GetUpperBound(0)
                    Points(i) = New Node3D
                    Points(i).Z = 0.0#
                Next
                ' The corners (0,0), (Lx,0), (Lx,Ly) and (0,Ly) go to the slots named by
                ' Node_index1 to Node_index4, so those indices must lie between 0 and 3. With the
                ' defaults, Points(2) becomes (3,4). If two indices are equal, the later corner
                ' overwrites the earlier one, and one slot is left with only Z set.
                Points(Node_index1).X = 0.0#
                Points(Node_index1).Y = 0.0#

                Points(Node_index2).X = Lx
                Points(Node_index2).Y = 0.0#

                Points(Node_index3).X = Lx
                Points(Node_index3).Y = Ly

                Points(Node_index4).X = 0.0#
                Points(Node_index4).Y = Ly

            End Sub

            '-------------------------------------------------
            'WriteSlabToXML
            '-------------------------------------------------
            Public Sub WriteSlabToXML(ByRef x As System.Xml.XmlWriter, ByRef id As String)

                Dim i As Integer       ' Declare variables

                x.WriteStartElement("Slab")          ' Start an element.
                x.WriteAttributeString("id", id)
                x.WriteElementString("Slab_Name", Name_Elem)
                x.WriteElementString("Type", Type)
                x.WriteElementString("Lx", Lx)
                x.WriteElementString("Ly", Ly)

                x.WriteElementString("Section_index", Sec_Index)
                x.WriteElementString("Loads_Defined_Slab", Loads_Defined_Slab)

                x.WriteElementString("Node_index1", Node_index1)
                x.WriteElementString("Node_index2", Node_index2)
                x.WriteElementString("Node_index3", Node_index3)
                x.WriteElementString("Node_index4", Node_index4)

                x.WriteElementString("X_Edges", X_Edges)
                x.WriteElementString("Y_Edges", Y_Edges)

                x.WriteElementString("MainDirection", MainDirection)

                ' The array index is turned into a position in the element name: index 0 is
                ' written as Left, 1 as Center and 2 as Right.
                x.WriteElementString("Left_moment_x", Mx(0))
                x.WriteElementString("Center_moment_x", Mx(1))
                x.WriteElementString("Right_moment_x", Mx(2))

                x.WriteElementString("Left_shear_x", Vx(0))
                x.WriteElementString("Center_shear_x", Vx(1))
                x.WriteElementString("Right_shear_x", Vx(2))

                x.WriteElementString("Left_moment_y", Myy(0))
                x.WriteElementString("Center_moment_y", Myy(1))
                x.WriteElementString("Right_moment_y", Myy(2))

                x.WriteElementString("Left_shear_y", Vy(0))
                x.WriteElementString("Center_shear_y", Vy(1))
                x.WriteElementString("Right_shear_y", Vy(2))

                x.WriteElementString("Is_Calculated", IsCalculated)

                ' N_points holds the upper bound of Points, which is 3 for four corners, not the
                ' count of points, so a reader must loop from 0 up to and including that value.
                Dim n As Integer = Points.GetUpperBound(0)
                x.WriteElementString("N_points", n)

                For i = 0 To n
                    x.WriteElementString("X_Point_" & CStr(i), Points(i).X)
                    x.WriteElementString("Y_Point_" & CStr(i), Points(i).Y)
                    x.WriteElementString("Z_Point_" & CStr(i), Points(i).Z)
                Next


                x.WriteEndElement()
            End Sub

        End Class

    End Module
End Namespace
