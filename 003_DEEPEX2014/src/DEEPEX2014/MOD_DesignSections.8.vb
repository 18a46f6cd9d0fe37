' Keeps the project's shared material lists and the elements that point into them in step, in two
' directions. The GetMaterials_From routines walk tiebacks, struts, slabs or wale sections and
' build a candidate StructuralMaterial from each element's own strengths and stiffness. Each
' candidate is compared with the entries of P3's concrete, rebar or steel list through
' IsSameMaterial; the index of the matching entry is stored on the element, and the candidate is
' appended to the list when nothing matches. Examine_NewMaterials works the other way after the
' lists have been edited: it passes remap arrays to the PassMaterialChanges routines, which turn
' each element's stored index into its new position and copy that material's properties back onto
' the element. One StructuralMaterial instance is reused for every candidate, and ResetMat is
' called on it before each one is filled.
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_Tiebacks
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_Walls

Namespace DEEPEX2014
Partial Module MOD_DesignSections

    ''' <summary>
    ''' Each tieback yields two candidates. The grout candidate (Type 1, Fc, E from Efix) is matched
    ''' against P3.Concrete. The tendon steel candidate (Type 2, Fy as both Ft(0) and Fb, E from
    ''' Efree, Poisson 0.3) is matched against P3.RebarSteel. The lists grow in place, so a later
    ''' tieback can match an entry added for an earlier one.
    ''' </summary>
    Public Sub GetMaterials_FromTiebacks(ByRef TB() As Tieback, ByRef P3 As Project3D_Deep)
        Dim cu As Integer
        Try
            ' If P3.Concrete is Nothing, the exception is swallowed and cu keeps its default of 0.
            ' Reading P3.Concrete(0) below then throws into the outer Catch, which ends the loop
            ' for all remaining tiebacks.
            cu = P3.Concrete.GetUpperBound(0)
        Catch ex As Exception

        End Try
        Dim cr As Integer
        Try
            cr = P3.RebarSteel.GetUpperBound(0)
        Catch ex As Exception

        End Try
        Dim cs As Integer
        Try
            cs = P3.Steel.GetUpperBound(0)
        Catch ex As Exception

        End Try

        Dim i1 As Integer
        Dim j1 As Integer
        Dim mm As StructuralMaterial
        mm = New StructuralMaterial
        Dim bline As Boolean
        Dim mtype As Integer
        Try
            For i1 = 0 To TB.GetUpperBound(0)
                ResetMat(mm)
                mm.Type = 1
                mm.Fc = TB(i1).Fc
                mm.E = TB(i1).Efix
                For j1 = 0 To cu
                    ' Unit weight and FcTP are copied from the entry being compared, so those two
                    ' fields always agree with it and cannot be what sets the candidate apart.
                    mm.g = P3.Concrete(j1).g
                    mm.FcTP = P3.Concrete(j1).FcTP
                    bline = IsSameMaterial(P3.Concrete(j1), mm, False)
                    If bline = True Then
                        mtype = j1
                        TB(i1).ConcMatIndex = mtype
                        GoTo NxtMat_Conc
                    End If
                Next
                ' No entry matched, so the list grows by one and the candidate goes into the new
                ' last slot. It carries the g and FcTP copied from the last entry compared.
                cu = cu + 1
                ReDim Preserve P3.Concrete(cu)
                P3.Concrete(cu) = mm
                ' The name comes from the strength rounded to two places; for example, Fc 27.567
                ' gives "27.57 Grout".
                P3.Concrete(cu).Name = Math.Round(mm.Fc, 2) & " Grout"
NxtMat_Conc:
                ' The same instance is cleared with ResetMat before it becomes the tendon steel
                ' candidate.
                ResetMat(mm)
                mm.Type = 2
                mm.Ft(0) = TB(i1).Fy
                mm.Fb = TB(i1).Fy
                mm.E = TB(i1).Efree
                mm.v = 0.3
                ' Unlike the concrete search, nothing is copied from the list entry here, so the
                ' tieback's own E takes part in the comparison along with its Fy.
                For j1 = 0 To cr
                    bline = IsSameMaterial(P3.RebarSteel(j1), mm, False)
                    If bline = True Then
                        mtype = j1
                        TB(i1).RebarMatIndex = mtype
                        GoTo NxtMat_Rebar
                    End If
                Next
                cr = cr + 1
                ReDim Preserve P3.RebarSteel(cr)
                P3.RebarSteel(cr) = mm
                P3.RebarSteel(cr).Name = Math.Round(mm.Ft(0), 2) & " Grade"
NxtMat_Rebar:
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Struts give only a structural steel candidate (Type 0, Ft(0) and E from the strut's BM
    ''' section, Poisson 0.3). It is matched against P3.Steel and appended with the name "&lt;Fy&gt;
    ''' Grade" when it is new.
    ''' </summary>
    Public Sub GetMaterials_FromStruts(ByRef TB() As Strut, ByRef P3 As Project3D_Deep)
        Dim cs As Integer
        Try
            cs = P3.Steel.GetUpperBound(0)
        Catch ex As Exception

        End Try

        Dim i1 As Integer
        Dim j1 As Integer
        Dim mm As StructuralMaterial
        mm = New StructuralMaterial
        Dim bline As Boolean
        Dim mtype As Integer
        Try
            For i1 = 0 To TB.GetUpperBound(0)
                ResetMat(mm)
                mm.Type = 0
                mm.Ft(0) = TB(i1).BM.Fy
                mm.E = TB(i1).BM.E
                mm.v = 0.3
                For j1 = 0 To cs
                    ' Unit weight is copied from each steel entry, so it never separates a strut's
                    ' steel from an existing entry.
                    mm.g = P3.Steel(j1).g
                    bline = IsSameMaterial(P3.Steel(j1), mm, False)
                    If bline = True Then
                        mtype = j1
                        TB(i1).SteelMatIndex = mtype
                        GoTo NxtMat_Steel
                    End If
                Next
                cs = cs + 1
                ReDim Preserve P3.Steel(cs)
                P3.Steel(cs) = mm
                P3.Steel(cs).Name = Math.Round(mm.Ft(0), 2) & " Grade"
NxtMat_Steel:
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The flow matches the tieback routine, except that the concrete E comes from the slab and the
    ''' rebar candidate sets no Fb.
    ''' </summary>
    Public Sub GetMaterials_FromSlabs(ByRef TB() As ConcreteSection, ByRef P3 As Project3D_Deep)
        Dim cu As Integer
        Try
            cu = P3.Concrete.GetUpperBound(0)
        Catch ex As Exception

        End Try
        Dim cr As Integer
        Try
            cr = P3.RebarSteel.GetUpperBound(0)
        Catch ex As Exception

        End Try

        Dim i1 As Integer
        Dim j1 As Integer
        Dim mm As StructuralMaterial
        mm = New StructuralMaterial
        Dim bline As Boolean
        Dim mtype As Integer
        Try
            For i1 = 0 To TB.GetUpperBound(0)
                ResetMat(mm)
                mm.Type = 1
                mm.Fc = TB(i1).Fc
                mm.E = TB(i1).E
                For j1 = 0 To cu
                    mm.g = P3.Concrete(j1).g
                    mm.FcTP = P3.Concrete(j1).FcTP
                    bline = IsSameMaterial(P3.Concrete(j1), mm, False)
                    If bline = True Then
                        mtype = j1
                        TB(i1).ConcMatIndex = mtype
                        GoTo NxtMat_Conc
                    End If
                Next
                cu = cu + 1
                ReDim Preserve P3.Concrete(cu)
                P3.Concrete(cu) = mm
                P3.Concrete(cu).Name = Math.Round(mm.Fc, 2) & " Grout"
NxtMat_Conc:
                ResetMat(mm)
                mm.Type = 2
                mm.Ft(0) = TB(i1).Fy
                mm.v = 0.3
                For j1 = 0 To cr
                    ' Rebar E is taken from each entry being compared, so stiffness never
                    ' separates a slab's rebar from an existing entry; the yield strength does.
                    mm.E = P3.RebarSteel(j1).E
                    bline = IsSameMaterial(P3.RebarSteel(j1), mm, False)
                    If bline = True Then
                        mtype = j1
                        TB(i1).RebarMatIndex = mtype
                        GoTo NxtMat_Rebar
                    End If
                Next
                cr = cr + 1
                ReDim Preserve P3.RebarSteel(cr)
                P3.RebarSteel(cr) = mm
                P3.RebarSteel(cr).Name = Math.Round(mm.Ft(0), 2) & " Grade"
NxtMat_Rebar:
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Wale sections are held in a List, so the loop runs to Count - 1 and an empty list does
    ''' nothing. Each section may give a concrete, a rebar and a steel candidate. A zero strength
    ''' makes the section take entry 0 of that list, with no search and no append.
    ''' </summary>
    Public Sub GetMaterials_FromWales(ByRef TB As List(Of WaleSection), ByRef P3 As Project3D_Deep)
        Dim cu As Integer
        Try
            cu = P3.Concrete.GetUpperBound(0)
        Catch ex As Exception

        End Try
        Dim cr As Integer
        Try
            cr = P3.RebarSteel.GetUpperBound(0)
        Catch ex As Exception

        End Try
        Dim cs As Integer
        Try
            cs = P3.Steel.GetUpperBound(0)
        Catch ex As Exception

        End Try

        Dim i1 As Integer
        Dim j1 As Integer
        Dim mm As StructuralMaterial
        mm = New StructuralMaterial
        Dim bline As Boolean
        Dim mtype As Integer
        Try
            For i1 = 0 To TB.Count - 1
                'concrete
                ResetMat(mm)
                mm.Type = 1
                mm.Fc = TB(i1).Fc
                ' Fc = 0 marks an unset strength, and the section points at the first concrete
                ' entry. The Fc copied into mm here is discarded by the ResetMat that follows.
                If mm.Fc = 0 Then
                    mm.Fc = P3.Concrete(0).Fc
                    TB(i1).ConcMatIndex = 0
                Else
                    For j1 = 0 To cu
                        mm.g = P3.Concrete(j1).g
                        mm.FcTP = P3.Concrete(j1).FcTP
                        ' E, g and FcTP all come from the entry being compared, so none of them
                        ' can cause a mismatch; Fc and the remaining fields decide.
                        mm.E = P3.Concrete(j1).E
                        bline = IsSameMaterial(P3.Concrete(j1), mm, False)
                        If bline = True Then
                            mtype = j1
                            TB(i1).ConcMatIndex = mtype
                            GoTo NxtMat_Conc
                        End If
                    Next
                    cu = cu + 1
                    ReDim Preserve P3.Concrete(cu)
                    P3.Concrete(cu) = mm
                    ' Concrete added for wales is named with the suffix " Conc", for example "30
                    ' Conc".
                    P3.Concrete(cu).Name = Math.Round(mm.Fc, 2) & " Conc"
                End If
NxtMat_Conc:
                'rebar
                ResetMat(mm)
                mm.Type = 2
                mm.Ft(0) = TB(i1).FyRebar
                mm.v = 0.3
                ' A zero FyRebar falls back to rebar entry 0 in the same way.
                If mm.Ft(0) = 0 Then
                    mm.Ft(0) = P3.RebarSteel(0).Ft(0)
                    TB(i1).RebarMatIndex = 0
                Else
                    For j1 = 0 To cr
                        mm.E = P3.RebarSteel(j1).E
                        bline = IsSameMaterial(P3.RebarSteel(j1), mm, False)
                        If bline = True Then
                            mtype = j1
                            TB(i1).RebarMatIndex = mtype
                            GoTo NxtMat_Rebar
                        End If
                    Next
                    cr = cr + 1
                    ReDim Preserve P3.RebarSteel(cr)
                    P3.RebarSteel(cr) = mm
                    P3.RebarSteel(cr).Name = Math.Round(mm.Ft(0), 2) & " Grade"
                End If
NxtMat_Rebar:
                'steel
                mm.Type = 0
                mm.Ft(0) = TB(i1).FySteel
                mm.v = 0.3
                ' A zero FySteel falls back to steel entry 0.
                If mm.Ft(0) = 0 Then
                    mm.Ft(0) = P3.Steel(0).Ft(0)
                    TB(i1).SteelMatIndex = 0
                Else
                    For j1 = 0 To cs
                        mm.g = P3.Steel(j1).g
                        mm.E = P3.Steel(j1).E
                        bline = IsSameMaterial(P3.Steel(j1), mm, False)
                        If bline = True Then
                            mtype = j1
                            TB(i1).SteelMatIndex = mtype
                            GoTo NxtMat_Steel
                        End If
                    Next
                    cs = cs + 1
                    ReDim Preserve P3.Steel(cs)
                    P3.Steel(cs) = mm
                    P3.Steel(cs).Name = Math.Round(mm.Ft(0), 2) & " Grade"
                End If
NxtMat_Steel:
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Applies the edited material lists to every element kind in turn: walls, retaining walls,
    ''' struts, tiebacks, slabs, design sections, timber lagging and concrete lagging slabs. Each
    ''' index array holds, at each new position, the old index of the material now stored there.
    ''' Each group has its own Try, so a failure stops only the rest of that group and the later
    ''' groups still run.
    ''' </summary>
    Public Sub Examine_NewMaterials(ByRef MSindex() As Integer, ByRef MCindex() As Integer, ByRef MRindex() As Integer, ByRef MUindex() As Integer,
                                    ByRef DS() As DesignSection, ByRef BLDG As List(Of Building), ByRef SLB() As ConcreteSection, ByRef STR() As Strut,
                                    ByRef TB() As Tieback, ByRef WL() As Wall, ByRef RT As List(Of RT_Wall), ByRef WaleSec As List(Of WaleSection),
                                    ByRef Msteel() As StructuralMaterial, ByRef Mconc() As StructuralMaterial, ByRef Mrebar() As StructuralMaterial,
                                    ByRef Muser() As StructuralMaterial, ByRef MyI As ProjectInformation, ByRef Mwood() As StructuralMaterial, ByRef MWindex() As Integer, ByRef P3 As Project3D_Deep)
        Dim i1 As Integer
        'FIRST Walls
        Try
            'FIRST walls
            For i1 = 0 To WL.GetUpperBound(0)
                PassMaterialChanges_ToWall(MSindex, MCindex, MRindex, MUindex, WL(i1), Msteel, Mconc, Mrebar, Muser)
            Next
        Catch ex As Exception

        End Try

        Try
            'Then RT walls
            For i1 = 0 To RT.Count - 1
                PassMaterialChanges_ToRTwall(MCindex, MRindex, RT(i1), Mconc, Mrebar)
            Next
        Catch ex As Exception

        End Try

        'Now Struts
        Try
            For i1 = 0 To STR.GetUpperBound(0)
                PassMaterialChanges_ToStrut(MSindex, MCindex, STR(i1), Msteel, Mconc, MyI)
            Next
        Catch ex As Exception

        End Try

        'Tiebacks
        Try
            For i1 = 0 To TB.GetUpperBound(0)
                ' Every tieback receives the steel code selected by the first design section's
                ' MySupportSteelCodeULT. An empty or missing DS therefore throws on the first call
                ' and skips the whole tieback group.
                PassMaterialChanges_ToTiebacks(MCindex, MRindex, TB(i1), Mconc, Mrebar, MyI, SteelCodes(DS(0).MySupportSteelCodeULT))
            Next
        Catch ex As Exception

        End Try

        'NEXT SLABS
        Try
            For i1 = 0 To SLB.GetUpperBound(0)
                PassMaterialChanges_ToSlabs(MCindex, MRindex, SLB(i1), Mconc, Mrebar, MyI)
            Next
        Catch ex As Exception

        End Try



        'NEXT DESIGN
        Try
            For i1 = 0 To DS.GetUpperBound(0)
                PassMaterialChanges_ToDS(MSindex, MCindex, MRindex, MUindex, DS(i1), Msteel, Mconc, Mrebar, Muser, P3)
            Next
        Catch ex As Exception

        End Try
        Try
            ' This is called once with the whole DS array, after every section has been remapped
            ' individually.
            PassMaterialChanges_ToDesignSectionMatChanges(DS, MSindex, MCindex, MRindex, MUindex)
        Catch ex As Exception

        End Try

        'TIMBER SECTIONS
        Try
            For i1 = 0 To P3.TimberLaggingSections.GetUpperBound(0)
                PassMaterialChanges_ToTimberLagging(MWindex, P3.TimberLaggingSections(i1), Mwood)
            Next

        Catch ex As Exception

        End Try

        'NEXT CONCRETE LAGGING SECTIONS
        Try
            For i1 = 0 To P3.ConcreteLaggingSections.GetUpperBound(0)
                ' Concrete lagging reuses the slab routine on each lagging section's MySlab.
                PassMaterialChanges_ToSlabs(MCindex, MRindex, P3.ConcreteLaggingSections(i1).MySlab, Mconc, Mrebar, MyI)
            Next
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' For each material kind, the element's stored index is looked up in the matching index array;
    ''' the position where it is found becomes the new index, and the element is refreshed from that
    ''' material. Example: MSindex = {0, 2, 3} turns SteelMatIndex 2 into 1 and 3 into 2. Index 1 is
    ''' no longer listed, so it falls back to 0, as does any lookup that throws.
    ''' </summary>
    Public Sub PassMaterialChanges_ToWall(ByRef MSindex() As Integer, ByRef MCindex() As Integer, ByRef MRindex() As Integer, ByRef MUindex() As Integer, ByRef W As Wall,
                                           ByRef Msteel() As StructuralMaterial, ByRef Mconc() As StructuralMaterial, ByRef Mrebar() As StructuralMaterial,
                                           ByRef Muser() As StructuralMaterial)
        'MATERIAL SECTIONS//
        Dim mi As Integer = Nothing
        Dim ii, nu, i1 As Integer
        mi = -1
        Try
            'STEEL
            nu = MSindex.GetUpperBound(0)
            For ii = 0 To nu
                ' Parsed as (MSindex(ii) = W.SteelMatIndex) = True, which is the same test as
                ' plain equality.
                If MSindex(ii) = W.SteelMatIndex = True Then
                    mi = ii
                    GoTo NxtMatx
                End If
            Next
            mi = 0
        Catch ex As Exception
            mi = 0
        End Try
NxtMatx:
        ' The material arrays are indexed outside the Try, so an empty Msteel throws out to the
        ' caller's group Catch.
        W.SteelMatIndex = mi
        W.Esteel = Msteel(mi).E
        W.FySteel = Msteel(mi).Ft(0)
        W.gSteel = Msteel(mi).g

        ' The wall's beam takes the same steel yield and modulus.
        W.Beam.Fy = W.FySteel
        W.Beam.E = W.Esteel

        'CONCRETE
        mi = -1
        Try
            nu = MCindex.GetUpperBound(0)
            For ii = 0 To nu
                If MCindex(ii) = W.ConcMatIndex Then
                    mi = ii
                    GoTo NxtMatc
                End If
            Next
            mi = 0

        Catch
            mi = 0
        End Try
NxtMatc:
        W.ConcMatIndex = mi
        W.Econc = Mconc(mi).E
        W.Fc = Mconc(mi).Fc
        W.gConc = Mconc(mi).g
        W.FcTP = Mconc(mi).FcTP

        ' Only the first diaphragm receives the concrete strength, and later the rebar yield.
        W.Diaphragm(0).Fc = Mconc(mi).Fc

        W.Beam.Fy = W.FySteel
        W.Beam.E = W.Esteel

        mi = -1
        Try
            nu = MRindex.GetUpperBound(0)
            For ii = 0 To nu
                ' ConcSteelIndex is the wall's rebar index, so it is remapped through MRindex.
                If MRindex(ii) = W.ConcSteelIndex Then
                    mi = ii
                    GoTo NxtMatr
                End If
            Next
            mi = 0
        Catch
            mi = 0
        End Try
NxtMatr:
        W.ConcSteelIndex = mi
        W.Diaphragm(0).Fy = Mrebar(mi).Ft(0)

        Try
            ' The outer Try skips this loop when the wall has no UserBeams array. Each beam's
            ' lookup has its own fallback to 0.
            For i1 = 0 To W.UserBeams.GetUpperBound(0)
                mi = -1
                Try
                    nu = MUindex.GetUpperBound(0)
                    For ii = 0 To nu
                        If MUindex(ii) = W.UserBeams(i1).UserMatIndex Then
                            mi = ii
                            GoTo NxtMatu
                        End If
                    Next
                    mi = 0
                Catch
                    mi = 0
                End Try
NxtMatu:
                W.UserBeams(i1).UserMatIndex = mi
                W.UserBeams(i1).E = Muser(mi).E
            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Remaps only the retaining wall's concrete and rebar indices, using the same lookup and
    ''' fallback as the wall routine. No material properties are copied onto the retaining wall.
    ''' </summary>
    Public Sub PassMaterialChanges_ToRTwall(ByRef MCindex() As Integer, ByRef MRindex() As Integer, ByRef W As RT_Wall,
                                           ByRef Mconc() As StructuralMaterial, ByRef Mrebar() As StructuralMaterial)
        'MATERIAL SECTIONS//
        Dim mi As Integer = Nothing
        Dim ii, nu, i1 As Integer
        mi = -1


        'CONCRETE
        mi = -1
        Try
            nu = MCindex.GetUpperBound(0)
            For ii = 0 To nu
                If MCindex(ii) = W.ConcMatIndex Then
                    mi = ii
                    GoTo NxtMatc
                End If
            Next
            mi = 0

        Catch
            mi = 0
        End Try
NxtMatc:
        W.ConcMatIndex = mi

        mi = -1
        Try
            nu = MRindex.GetUpperBound(0)
            For ii = 0 To nu
                If MRindex(ii) = W.ConcSteelIndex Then
                    mi = ii
                    GoTo NxtMatr
                End If
            Next
            mi = 0
        Catch
            mi = 0
        End Try
NxtMatr:
        W.ConcSteelIndex = mi

    End Sub
    ''' <summary>
    ''' Uses the same lookup-and-fallback scheme for a strut's steel and concrete. The steel step
    ''' also recomputes the strut's self-weight load.
    ''' </summary>
    Public Sub PassMaterialChanges_ToStrut(ByRef MSindex() As Integer, ByRef MCindex() As Integer, ByRef W As Strut,
                                           ByRef Msteel() As StructuralMaterial, ByRef Mconc() As StructuralMaterial,
                                           ByRef MyI As ProjectInformation)
        'MATERIAL SECTIONS//
        Dim mi As Integer = Nothing
        Dim ii, nu, i1 As Integer
        mi = -1
        'STEEL
        mi = -1
        Try
            nu = MSindex.GetUpperBound(0)
            For ii = 0 To nu
                If MSindex(ii) = W.SteelMatIndex = True Then
                    mi = ii
                    GoTo NxtMatx
                End If
            Next
            mi = 0
        Catch ex As Exception
            mi = 0
        End Try
NxtMatx:
        W.SteelMatIndex = mi
        W.BM.E = Msteel(mi).E

        ' Weight per unit length comes from the steel unit weight g and the section area A,
        ' converted by Calc_AreaLineLoad for the project's unit system. Changing a steel's g
        ' therefore changes the load of every strut that uses it.
        W.BM.W = Calc_AreaLineLoad(Msteel(mi).g, W.BM.A, MyI.UnitSystem, MyI)

        W.BM.Fy = Msteel(mi).Ft(0)

        'CONCRETE
        mi = -1
        Try
            nu = MCindex.GetUpperBound(0)
            For ii = 0 To nu
                If MCindex(ii) = W.ConcMatIndex Then
                    mi = ii
                    GoTo NxtMatc
                End If
            Next
            mi = 0

        Catch
            mi = 0
        End Try
NxtMatc:
        W.ConcMatIndex = mi
        ' The strut's concrete modulus and strength are refreshed from the remapped concrete
        ' entry.
        W.Econc = Mconc(mi).E
        W.FcConc = Mconc(mi).Fc

    End Sub

End Module
End Namespace
