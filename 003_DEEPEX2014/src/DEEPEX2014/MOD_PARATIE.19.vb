' Builds text fragments for an analysis input script. The fragments are per-layer soil "change"
' commands, the general material definitions, distributed wall load lines, a wall's default
' material name with its modulus, and a DRED spacing-reduction line. Every change builder uses the
' same SL.TYPE rule: -1 writes only the u- form, 0 writes both the u- and d- forms, 1 writes only
' the d- form, and any other value writes nothing. PAR_AddGeneralMaterials fills the caller's name
' arrays with short names. WINPARA_SetDefaultWallMaterial rebuilds a wall's name with the same
' prefix, index, underscore and 8-character rule, so both produce the same text for the same
' material.
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_PARATIE
    ''' <summary>
    ''' Emits commands only when IsCL(iSL) is False, which is the reverse of the Su, Eu, Kwu and
    ''' UBEHAVI builders; those need True. For example, TYPE 0, LayerBaseDes "L", nL1 3 and VAL 0.5
    ''' give "change L3 u-kp 0.5" followed by "change L3 d-kp 0.5".
    ''' </summary>
    Public Function PAR_CHANGEcommand_Kp(ByRef IsCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByVal nL1 As Integer, ByRef SL As SOIL_CHANGE, ByRef iSL As Integer, ByRef LayerBaseDes As String) As String
        Dim C As String = ""
        Dim nL As Integer = nL1
        If IsCL(iSL) = False Then
            If SL.TYPE = -1 Then 'Must add a point to the boring
                C = C & "change " & LayerBaseDes & nL & " u-kp " & SL.VAL & vbCrLf
            ElseIf SL.TYPE = 0 Then 'The surface point has already been added to the boring
                C = C & "change " & LayerBaseDes & nL & " u-kp " & SL.VAL & vbCrLf
                C = C & "change " & LayerBaseDes & nL & " d-kp " & SL.VAL & vbCrLf
            ElseIf SL.TYPE = 1 Then
                C = C & "change " & LayerBaseDes & nL & " d-kp " & SL.VAL & vbCrLf
            End If
        End If
        ' An empty string tells the caller there is no command for this layer.
        If C <> "" Then
            Return C
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Has no flag check, so a command is produced for every layer whose TYPE is -1, 0 or 1.
    ''' </summary>
    Public Function PAR_CHANGEcommand_STIFAC(ByRef MyB As MOD_BoringClass.Boring, ByVal nL1 As Integer, ByRef SL As SOIL_CHANGE, ByRef LayerBaseDes As String) As String
        Dim C As String = ""
        Dim nL As Integer = nL1
        If SL.TYPE = -1 Then 'Must add a point to the boring
            C = C & "change " & LayerBaseDes & nL & " u-stifac " & SL.VAL & vbCrLf
        ElseIf SL.TYPE = 0 Then 'The surface point has already been added to the boring
            C = C & "change " & LayerBaseDes & nL & " u-stifac " & SL.VAL & vbCrLf
            C = C & "change " & LayerBaseDes & nL & " d-stifac " & SL.VAL & vbCrLf
        ElseIf SL.TYPE = 1 Then
            C = C & "change " & LayerBaseDes & nL & " d-stifac " & SL.VAL & vbCrLf
        End If
        If C <> "" Then
            Return C
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Same flag rule as Eu and Kwu: commands are written only when IsCL(iSL) is True. SL.VAL is
    ''' divided by a unit factor before it is written.
    ''' </summary>
    Public Function PAR_CHANGEcommand_Su(ByRef IsCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByVal nL1 As Integer, ByRef SL As SOIL_CHANGE, ByVal MyU As Integer, ByRef iSL As Integer, ByRef LayerBaseDes As String, ByRef MyI As ProjectInformation) As String
        Dim C As String = ""
        Dim nL As Integer = nL1
        ' With MyU below 2 the value is divided by 1000; for example, VAL 50 is written as 0.05.
        ' With MyU of 2 or more, dividing by 1/ConvC multiplies the value by MyI.ConvC.
        Dim conv As Double = 1000
        If MyU >= 2 Then
            conv = 1 / MyI.ConvC
        End If

        If IsCL(iSL) = True Then
            If SL.TYPE = -1 Then 'Must add a point to the boring
                C = C & "change " & LayerBaseDes & nL & " u-su " & SL.VAL / conv & vbCrLf
            ElseIf SL.TYPE = 0 Then 'The surface point has already been added to the boring
                C = C & "change " & LayerBaseDes & nL & " u-su " & SL.VAL / conv & vbCrLf
                C = C & "change " & LayerBaseDes & nL & " d-su " & SL.VAL / conv & vbCrLf
            ElseIf SL.TYPE = 1 Then
                C = C & "change " & LayerBaseDes & nL & " d-su " & SL.VAL / conv & vbCrLf
            End If
        End If
        If C <> "" Then
            Return C
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Same pattern as the Su builder, but SL.VAL is written unchanged.
    ''' </summary>
    Public Function PAR_CHANGEcommand_Eu(ByRef IsCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByVal nL1 As Integer, ByRef SL As SOIL_CHANGE, ByRef iSL As Integer, ByRef LayerBaseDes As String) As String
        Dim C As String = ""
        Dim nL As Integer = nL1

        If IsCL(iSL) = True Then
            If SL.TYPE = -1 Then 'Must add a point to the boring
                C = C & "change " & LayerBaseDes & nL & " u-eu " & SL.VAL & vbCrLf
            ElseIf SL.TYPE = 0 Then 'The surface point has already been added to the boring
                C = C & "change " & LayerBaseDes & nL & " u-eu " & SL.VAL & vbCrLf
                C = C & "change " & LayerBaseDes & nL & " d-eu " & SL.VAL & vbCrLf
            ElseIf SL.TYPE = 1 Then
                C = C & "change " & LayerBaseDes & nL & " d-eu " & SL.VAL & vbCrLf
            End If

        End If
        If C <> "" Then
            Return C
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Same as the Eu builder, but it writes the kwu keywords.
    ''' </summary>
    Public Function PAR_CHANGEcommand_Kwu(ByRef IsCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByVal nL1 As Integer, ByRef SL As SOIL_CHANGE, ByRef iSL As Integer, ByRef LayerBaseDes As String) As String


        Dim C As String = ""
        Dim nL As Integer = nL1

        If IsCL(iSL) = True Then
            If SL.TYPE = -1 Then 'Must add a point to the boring
                C = C & "change " & LayerBaseDes & nL & " u-kwu " & SL.VAL & vbCrLf
            ElseIf SL.TYPE = 0 Then 'The surface point has already been added to the boring
                C = C & "change " & LayerBaseDes & nL & " u-kwu " & SL.VAL & vbCrLf
                C = C & "change " & LayerBaseDes & nL & " d-kwu " & SL.VAL & vbCrLf
            ElseIf SL.TYPE = 1 Then
                C = C & "change " & LayerBaseDes & nL & " d-kwu " & SL.VAL & vbCrLf
            End If
        End If

        If C <> "" Then
            Return C
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Writes a single letter in place of a number. The letter comes from SL.VAR: 11 gives "d" and
    ''' 12 gives "u".
    ''' </summary>
    Public Function PAR_CHANGEcommand_UBEHAVI(ByRef IsCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByVal nL1 As Integer, ByRef SL As SOIL_CHANGE, ByRef iSL As Integer, ByRef LayerBaseDes As String) As String

        Dim C As String = ""
        Dim nL As Integer = nL1
        Dim bu As String

        If IsCL(iSL) = True Then
            ' For any other VAR, bu is never assigned and concatenates as an empty string, so the
            ' command ends right after the keyword.
            If SL.VAR = 11 Then bu = "d"
            If SL.VAR = 12 Then bu = "u"
            If SL.TYPE = -1 Then 'Must add a point to the boring
                C = C & "change " & LayerBaseDes & nL & " u-behavi " & bu & vbCrLf
            ElseIf SL.TYPE = 0 Then 'The surface point has already been added to the boring
                C = C & "change " & LayerBaseDes & nL & " u-behavi " & bu & vbCrLf
                C = C & "change " & LayerBaseDes & nL & " d-behavi " & bu & vbCrLf
            ElseIf SL.TYPE = 1 Then
                C = C & "change " & LayerBaseDes & nL & " d-behavi " & bu & vbCrLf
            End If
        End If
        If C <> "" Then
            Return C
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Like the STIFAC builder, it has no flag check and writes SL.VAL unchanged.
    ''' </summary>
    Public Function PAR_CHANGEcommand_PERM(ByRef MyB As MOD_BoringClass.Boring, ByVal nL1 As Integer, ByRef SL As SOIL_CHANGE, ByRef LayerBaseDes As String) As String
        Dim C As String = ""
        Dim nL As Integer = nL1

        If SL.TYPE = -1 Then 'Must add a point to the boring
            C = C & "change " & LayerBaseDes & nL & " u-perm " & SL.VAL & vbCrLf
        ElseIf SL.TYPE = 0 Then 'The surface point has already been added to the boring
            C = C & "change " & LayerBaseDes & nL & " u-perm " & SL.VAL & vbCrLf
            C = C & "change " & LayerBaseDes & nL & " d-perm " & SL.VAL & vbCrLf
        ElseIf SL.TYPE = 1 Then
            C = C & "change " & LayerBaseDes & nL & " d-perm " & SL.VAL & vbCrLf
        End If

        If C <> "" Then
            Return C
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Same output as PAR_CHANGEcommand_PERM, but TYPE and VAL are passed directly, so a caller
    ''' without a SOIL_CHANGE can use it.
    ''' </summary>
    Public Function PAR_CHANGEcommand_PERM_BASE(ByRef MyB As MOD_BoringClass.Boring, ByVal nL1 As Integer, ByRef TYPE As Integer, ByRef VAL As Double, ByRef LayerBaseDes As String) As String
        Dim C As String = ""
        Dim nL As Integer = nL1

        If TYPE = -1 Then 'Must add a point to the boring
            C = C & "change " & LayerBaseDes & nL & " u-perm " & VAL & vbCrLf
        ElseIf TYPE = 0 Then 'The surface point has already been added to the boring
            C = C & "change " & LayerBaseDes & nL & " u-perm " & VAL & vbCrLf
            C = C & "change " & LayerBaseDes & nL & " d-perm " & VAL & vbCrLf
        ElseIf TYPE = 1 Then
            C = C & "change " & LayerBaseDes & nL & " d-perm " & VAL & vbCrLf
        End If

        If C <> "" Then
            Return C
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Writes one commented "material" block for each entry of five material lists: concrete,
    ''' steel, rebar, user and timber. It also resizes each name array (MCS, MSS, MRS, MUS, MTIMBS)
    ''' to its list's upper bound and fills it, so name index i matches material index i for later
    ''' lookups.
    ''' </summary>
    Public Function PAR_AddGeneralMaterials(ByRef MC() As StructuralMaterial, ByRef MST() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyI As ProjectInformation, ByRef MCS() As String, ByRef MSS() As String, ByRef MRS() As String, ByRef MUSER() As StructuralMaterial, ByRef MUS() As String, OptDefinePoisson As Boolean, ByRef MTIMB() As StructuralMaterial, ByRef MTIMBS() As String) As String
        Dim i As Integer
        '*NOTE MyI.ConvE: not required if software is expecting consistent units.
        Dim s As String = ""
        Dim Econv As Double = 1000
        If MyI.UnitSystem = 1 Then Econv = 144
        If MyI.UnitSystem >= 2 Then Econv = MyI.ConvE
        ' This assignment comes last, so every E written below is scaled by ConvE times ConvEL.
        ' For example, E 30 with ConvE 1000 and ConvEL 1 is written as 30000.
        Econv = MyI.ConvE * MyI.ConvEL

        Dim A5 As String = "     "
        s = s & "*START GENERAL MATERIALS" & vbCrLf
        s = s & A5 & "* GENERAL CONCRETE MATERIALS - CONVERTED TO CONSISTENT UNITS WITH FORCE/LENGTH^2" & vbCrLf
        'Add Materials to material Window
        ReDim Preserve MCS(MC.GetUpperBound(0))
        ' Reset to empty at the top of each loop pass, so a material without Poisson output does
        ' not inherit the previous one's string.
        Dim PoissonString As String
        For i = 0 To MC.GetUpperBound(0)
            MCS(i) = "CONC_" & i & "_" & MC(i).Name
            PoissonString = ""
            MCS(i) = MCS(i).Replace(" ", "_")
            ' Math.Min keeps Substring in range for names shorter than 8 characters. For example,
            ' index 0 with name "C30 A" becomes "CONC_0_C30_A" and then "CONC_0_C". From index 10
            ' up, the prefix alone fills all 8 characters.
            MCS(i) = MCS(i).Substring(0, Math.Min(MCS(i).Length, 8))
            s = s & A5 & "*Concrete material: " & i & " Name= " & MC(i).Name & ", E= " & Math.Round(MC(i).E, 3) & MyI.UnitFy & vbCrLf
            If OptDefinePoisson = True Then
                ' Only concrete and steel get the Poisson ratio. It follows E as " 0 0 v", with v
                ' rounded to 3 decimals.
                PoissonString = " 0 0 " & Math.Round(MC(i).v, 3)
            End If
            ' The comment line above shows E rounded as entered with MyI.UnitFy. This command line
            ' carries the scaled E, and the blank line after it separates the blocks.
            s = s & A5 & A5 & "material " & MCS(i) & " " & MC(i).E * Econv & PoissonString & vbCrLf & vbCrLf
        Next i

        ' GENERAL STEEL MEMBER MATERIALS CONSISTENT UNITS WITH FORCE/LENGTH^2
        s = s & A5 & "* GENERAL STEEL MEMBER MATERIALS - CONVERTED TO CONSISTENT UNITS WITH FORCE/LENGTH^2" & vbCrLf
        'Add Materials to material Window
        ReDim Preserve MSS(MST.GetUpperBound(0))
        For i = 0 To MST.GetUpperBound(0)
            MSS(i) = "STEEL_" & i & "_" & MST(i).Name
            PoissonString = ""
            MSS(i) = MSS(i).Replace(" ", "_")
            MSS(i) = MSS(i).Substring(0, Math.Min(MSS(i).Length, 8))
            s = s & A5 & "*Steel material: " & i & " Name= " & MST(i).Name & ", E= " & Math.Round(MST(i).E, 3) & MyI.UnitFy & vbCrLf
            If OptDefinePoisson = True Then
                PoissonString = " 0 0 " & Math.Round(MST(i).v, 3)
            End If
            s = s & A5 & A5 & "material " & MSS(i) & " " & MST(i).E * Econv & PoissonString & vbCrLf & vbCrLf
        Next

        ' GENERAL REBAR MATERIALS -
        '   Converted to consistent units with force/length^2
        '   Used for ANCHORS
        s = s & "* GENERAL REBAR MATERIALS - CONVERTED TO CONSISTENT UNITS WITH FORCE/LENGTH^2, USED FOR ANCHORS" & vbCrLf
        'Add Materials to material Window
        ReDim Preserve MRS(MREB.GetUpperBound(0))
        ' Same naming rule as concrete, with the REB_ prefix and no Poisson option.
        For i = 0 To MREB.GetUpperBound(0)
            MRS(i) = "REB_" & i & "_" & MREB(i).Name
            MRS(i) = MRS(i).Replace(" ", "_")
            MRS(i) = MRS(i).Substring(0, Math.Min(MRS(i).Length, 8))
            s = s & A5 & "*Rebar material: " & i & " Name= " & MREB(i).Name & ", E= " & Math.Round(MREB(i).E, 3) & MyI.UnitFy & vbCrLf
            s = s & A5 & A5 & "material " & MRS(i) & " " & MREB(i).E * Econv & vbCrLf & vbCrLf
        Next

        ' USER DEFINED MATERIALS
        '   Converted to consistent units with force/length^2
        '   Used for ANCHORS
        s = s & A5 & "* USER DEFINED MATERIALS - CONVERTED TO CONSISTENT UNITS WITH FORCE/LENGTH^2, USED FOR ANCHORS" & vbCrLf
        'Add Materials to material Window
        ReDim Preserve MUS(MUSER.GetUpperBound(0))
        ' User names are built from the index only. Each one is at least 8 characters, so
        ' Substring(0, 8) cannot overrun without a Math.Min guard. For example, index 3 gives
        ' "USER_3_U" and index 12 gives "USER_12_".
        For i = 0 To MUSER.GetUpperBound(0)
            MUS(i) = "USER_" & i & "_U"
            MUS(i) = MUS(i).Replace(" ", "_")
            MUS(i) = MUS(i).Substring(0, 8)
            s = s & A5 & "*User material: " & i & " Name= " & MUSER(i).Name & ", E= " & Math.Round(MUSER(i).E, 3) & MyI.UnitFy & vbCrLf
            s = s & A5 & A5 & "material " & MUS(i) & " " & MUSER(i).E * Econv & vbCrLf & vbCrLf
        Next i

        ' TIMBER
        s = s & A5 & "* TIMBER MATERIALS - CONVERTED TO CONSISTENT UNITS WITH FORCE/LENGTH^2, USED FOR ANCHORS" & vbCrLf
        'Add Materials to material Window
        ReDim Preserve MTIMBS(MTIMB.GetUpperBound(0))
        ' Same naming rule as concrete, with the TIMB_ prefix.
        For i = 0 To MTIMB.GetUpperBound(0)
            MTIMBS(i) = "TIMB_" & i & "_" & MTIMB(i).Name
            MTIMBS(i) = MTIMBS(i).Replace(" ", "_")
            MTIMBS(i) = MTIMBS(i).Substring(0, Math.Min(MTIMBS(i).Length, 8))
            s = s & A5 & "*Timber material: " & i & " Name= " & MTIMB(i).Name & ", E= " & Math.Round(MTIMB(i).E, 3) & MyI.UnitFy & vbCrLf
            s = s & A5 & A5 & "material " & MTIMBS(i) & " " & MTIMB(i).E * Econv & vbCrLf & vbCrLf
        Next

        ' Closes the block opened by the "*START GENERAL MATERIALS" line.
        s = s & "* END GENERAL MATERIALS " & vbCrLf
        Return s
    End Function
    ''' <summary>
    ''' Writes a step load on wall Wname for column i of the surcharge arrays. Row 1 (depth and
    ''' load) comes first and row 0 second. Each load is multiplied by LF and rounded to 10
    ''' decimals; for example, Qx 2 with LF 1.5 is written as 3.
    ''' </summary>
    Public Function PAR_AddWallSurcharge(ByRef SUR As MOD_StripSurcharges.Surcharge, ByRef tempSpace1 As String, ByRef i As Integer, ByRef Wname As String, ByRef LF As Double) As String
        Dim s As String = ""
        s = s & tempSpace1 & tempSpace1 & "dload step " & Wname & " " & SUR.z(1, i) & " " & Math.Round(SUR.Qx(1, i) * LF, 10) & " " & SUR.z(0, i) & " " & Math.Round(SUR.Qx(0, i) * LF, 10) & vbCrLf  'Depth, load
        Return s
    End Function

    ''' <summary>
    ''' Same line format as PAR_AddWallSurcharge, taking explicit values: the bottom depth and load
    ''' come before the top ones, matching that method's row 1 then row 0 order.
    ''' </summary>
    Public Function PAR_AddWallPressure(ByRef zTop As Double, ByRef zBot As Double, ByRef qxTop As Double, ByRef qxBot As Double, ByRef tempSpace1 As String, ByRef i As Integer, ByRef Wname As String, ByRef LF As Double) As String
        Dim s As String = ""
        s = s & tempSpace1 & tempSpace1 & "dload step " & Wname & " " & zBot & " " & Math.Round(qxBot * LF, 10) & " " & zTop & " " & Math.Round(qxTop * LF, 10) & vbCrLf  'Depth, load
        Return s
    End Function

    ''' <summary>
    ''' Returns the wall's material name through matST and its modulus through Estandard. The index
    ''' fields are capped first, so every array lookup below stays within the current material
    ''' lists.
    ''' </summary>
    Sub WINPARA_SetDefaultWallMaterial(ByRef MyW As MOD_Walls.Wall, ByRef Windex As Integer, ByRef matST As String, ByRef Estandard As String, ByRef MC() As StructuralMaterial, ByRef MST() As StructuralMaterial, ByVal ShapeType As Integer, ByRef MTIMB() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial)
        Dim usingconc As Boolean
        MyW.ConcMatIndex = Math.Min(MyW.ConcMatIndex, MC.GetUpperBound(0))
        MyW.SteelMatIndex = Math.Min(MyW.SteelMatIndex, MST.GetUpperBound(0))
        MyW.ConcSteelIndex = Math.Min(MyW.ConcSteelIndex, RebarSteel.GetUpperBound(0))
        MyW.TimberMatIndex = Math.Min(MyW.TimberMatIndex, MTIMB.GetUpperBound(0))

        ' For ShapeType 2, the choice depends only on WallType, as shown in the Else branch.
        ' Otherwise a flag is set: True for WallType 0 with class index 33 or 42, and True for
        ' WallType 10. For every other WallType it stays False.
        If ShapeType <> 2 Then
            If MyW.WallType = 0 Then
                usingconc = (MyW.WallTypeClassIndex = 33 Or MyW.WallTypeClassIndex = 42)
            ElseIf MyW.WallType = 10 Then
                usingconc = True
            End If

            ' With the flag False: WallType 4 takes concrete, 6 takes "0_WUSER" with the first
            ' user beam's E, and 7 takes concrete entry 0 and leaves Estandard as passed. All
            ' others take steel.
            If usingconc = False Then
                If MyW.WallType = 4 Then
                    matST = "CONC_" & MyW.ConcMatIndex & "_" & MC(MyW.ConcMatIndex).Name
                    Estandard = MyW.Econc
                ElseIf MyW.WallType = 6 Then
                    matST = "0_WUSER"
                    Estandard = MyW.UserBeams(0).E
                ElseIf MyW.WallType = 7 Then
                    matST = "CONC_" & 0 & "_" & MC(0).Name
                Else
                    matST = "STEEL_" & MyW.SteelMatIndex & "_" & MST(MyW.SteelMatIndex).Name
                    Estandard = MyW.Esteel
                    ' For WallType 0, 2 or 3 with UseReinforcement set, the steel choice just made
                    ' is replaced by the wall's concrete material and Econc.
                    If MyW.WallType = 2 Or MyW.WallType = 3 Or MyW.WallType = 0 Then
                        'I don't think we have a way to enter a steel section with a different concrete material.
                        'When we read before release 21, the section MUST HAVE been using same material.
                        'Unless the designer chooses to add rebars.
                        'THE FLAG TO START LOOKING for steel as plate reinforcement or for anchors.
                        If MyW.UseReinforcement Then
                            matST = "CONC_" & MyW.ConcMatIndex & "_" & MC(MyW.ConcMatIndex).Name
                            Estandard = MyW.Econc
                        End If
                    End If
                End If
            Else
                ' With the flag True, class index 48 takes steel and any other class takes timber.
                ' Timber reads E from the timber list rather than from a wall field.
                If MyW.WallTypeClassIndex = 48 Then
                    matST = "STEEL_" & MyW.SteelMatIndex & "_" & MST(MyW.SteelMatIndex).Name
                    Estandard = MyW.Esteel
                Else
                    'Timbers
                    matST = "TIMB_" & MyW.TimberMatIndex & "_" & MTIMB(MyW.TimberMatIndex).Name
                    Estandard = MTIMB(MyW.TimberMatIndex).E
                End If
            End If
        Else
            ' Here WallType 1, 8 or 9 takes steel and every other type takes concrete.
            If MyW.WallType = 1 Or MyW.WallType = 8 Or MyW.WallType = 9 Then
                matST = "STEEL_" & MyW.SteelMatIndex & "_" & MST(MyW.SteelMatIndex).Name
                Estandard = MyW.Esteel
            Else
                matST = "CONC_" & MyW.ConcMatIndex & "_" & MC(MyW.ConcMatIndex).Name
                Estandard = MyW.Econc
            End If
        End If

        ' Applies the same space replacement and 8-character cut as PAR_AddGeneralMaterials, so
        ' the name matches the one declared there. For example, "STEEL_1_S 355" becomes
        ' "STEEL_1_".
        matST = matST.Replace(" ", "_")
        Dim ll As Integer = Math.Min(matST.Length, 8)
        matST = matST.Substring(0, ll)


    End Sub
    ''' <summary>
    ''' Builds the DRED command from three ratios of the wall's spacings to its horizontal spacing
    ''' S. It fills CalcString1 by reference with explanatory comment lines and returns the command
    ''' line itself.
    ''' </summary>
    Public Function PAR_Generate_DRED_WALL(ByRef MyW As MOD_Walls.Wall, ByRef ST As MOD_StageClass.Stage, ByRef MyN As Integer, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef MyWi As MOD_WallTemplate.WallInstance, ByRef MyI As ProjectInformation) As String
        Dim yelX As String
        Dim ReductionApplies As Boolean = False
        Dim hRW As Double
        Dim Sw As Double, Sp As Double, Sa As Double, Swat As Double
        Dim ReductionP As Double, ReductionA As Double
        Dim SintallationDepth As Double = 0

        Sw = MyW.S
        Sa = MyW.Sact 'Set earth uphill and water uphill separately
        Sp = MyW.Spass 'Set earth passive (downhill) separately
        Swat = MyW.Swater

        ' Each ratio is rounded to 4 decimals before it is compared with 1. For example, S 2,
        ' Spass 1 and Swater 2 give Re 0.5 and Ru 1, so a reduction applies.
        hRW = Math.Round(Swat / Sw, 4) 'Set earth uphill and water uphill separately
        ReductionP = Math.Round(Sp / Sw, 4)  'Set earth passive (downhill) separately
        ReductionA = Math.Round(Sa / Sw, 4)

        ' Only the water and passive ratios decide whether the command is needed. If both are
        ' exactly 1, the method returns Nothing even when the active ratio differs.
        If hRW <> 1 Then
            ReductionApplies = True
        End If
        If ReductionP <> 1 Then
            ReductionApplies = True
        End If
        If ReductionApplies = False Then
            Return Nothing
        End If
        ' The depth defaults to the smaller Y of two points: the last left surface point and the
        ' first right surface point of the stage.
        SintallationDepth = Math.Min(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)
        ' When the wall uses its own passive elevation, ELpass becomes the depth, and the command
        ' is produced only for MyN 0. Any higher MyN returns Nothing before CalcString1 is
        ' written.
        If MyWi.UseElPass = True Then
            SintallationDepth = MyWi.ELpass
            If MyN > 0 Then
                Return Nothing
            End If
        End If

        CalcString1 = tempSpace1 & "*Reduction effects for wall spacing are applied with the Dred command:" & vbCrLf
        CalcString1 = CalcString1 & tempSpace1 & "* Wall spacing: Horizontal S= " & Math.Round(Sw, 3) & " " & MyI.UnitL & ", For water pressures Sact= " & Math.Round(Sa, 3) & " " & MyI.UnitL & ", For earth pressures Spass= " & Math.Round(Sp, 3) & " " & MyI.UnitL & vbCrLf
        CalcString1 = CalcString1 & tempSpace1 & "* Reduction factors Resisting: Earth downhill Re= Sres/S= " & ReductionP & ", Earth uphill Ract= Sact/S= " & ReductionA & ", Water Ru= Swater/S = " & hRW & vbCrLf
        CalcString1 = CalcString1 & tempSpace1 & "* DRED   Zred     Re    Ru.down    Ract   Ru.uphill " & vbCrLf
        ' The water ratio hRW appears twice, in the downhill and uphill water positions. This
        ' follows the column order given in the header line above.
        yelX = tempSpace1 & "DRED " & SintallationDepth & " " & ReductionP & " " & hRW & " " & ReductionA & " " & hRW & vbCrLf

        If yelX <> "" Then
            Return yelX
        End If
    End Function
End Module
End Namespace
