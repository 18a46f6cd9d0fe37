Imports System.ComponentModel
Imports DEEPEX.USerControls
Imports DEEPEX.Utils.Forms

Imports DEEPEX2014
Imports DEEPEX2014.DEEPEX.Utils.Forms
Imports GeometryEx.GeometryEx
Imports SharedFunctions.SharedFunctions

Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits Form

    ''' <summary>
    ''' Updates the drop-down lists in the form for the shape of the wall
    ''' </summary>
    Private Sub UpdateShapeLists()

        MOD_SheetPiles.PopulateSheetPileList(CBX_SheetPile1)
        ' Soldier pile and ring steel lists are filled from the same database and size standard of
        ' the current design section.
        MOD_SteelBeams.UpdateBeamListFromDataBase(CBX_SoldierPile1, PROJECT3D.DesignSections(ModMain.nDesignSection).SizeStandard, ModMain.ReadMetricSteelMemberDatabase, False, False, ModMain.ReadCanadianSteelMemberDatabase)

        MOD_SteelBeams.UpdateBeamListFromDataBase(CBX_RING_SteelSection, PROJECT3D.DesignSections(ModMain.nDesignSection).SizeStandard, ModMain.ReadMetricSteelMemberDatabase, False, False, ModMain.ReadCanadianSteelMemberDatabase)

        ' An empty material list makes SelectedIndex = 0 throw; the failure is swallowed and the
        ' combo box is left without a selection.
        Try
            MOD_Materials.UpdateMaterialList(CBX_RingSteelMat, PROJECT3D.Steel)
            CBX_RingSteelMat.SelectedIndex = 0
        Catch EX As Exception


        End Try


    End Sub

    ''' <summary>
    ''' Assigns wall parameters from the current walls to the form
    ''' </summary>
    Private Sub UpdateMyWallForm(ByVal W1 As Wall)

        ' A wall type without a case here, such as 6, leaves the radio buttons in their previous
        ' state.
        Select Case W1.WallType
            Case 0
                RB_SoldierPile.Checked = True
            Case 1
                RB_SheetPile.Checked = True
            Case 2
                RB_SecantPile.Checked = True
            Case 3
                RB_TangentPile.Checked = True
            Case 4
                RB_DiaphragmWall.Checked = True
            Case 5
                RB_SPTCWall.Checked = True
            Case 7
                RB_RT_Wall.Checked = True
        End Select

        TXT_Dwall.Text = CStr(W1.W)
        TXT_Sact.Text = CStr(W1.Sact)
        TXT_Spas.Text = CStr(W1.Spass)
        TXT_Swall.Text = CStr(W1.S)

        CBX_SoldierPile1.Text = W1.Beam.DES
        CBX_SheetPile1.Text = W1.Sheet.Designation

    End Sub

    ''' <summary>
    ''' Assigns the current parameters in the form to the wall properties
    ''' </summary>
    Private Sub GetWall(ByRef W1 As Wall)

        Dim n As Integer = 0
        Dim M As Integer = 0

        ' Nothing is written to the wall while InitVals is set.
        If InitVals Then Exit Sub

        ' Each checked button overwrites WallType in turn; if none is checked, WallType keeps its
        ' previous value.
        If RB_SoldierPile.Checked Then W1.WallType = 0
        If RB_SheetPile.Checked Then W1.WallType = 1

        If RB_SecantPile.Checked Then W1.WallType = 2
        If RB_TangentPile.Checked Then W1.WallType = 3
        If RB_DiaphragmWall.Checked Then W1.WallType = 4
        If RB_SPTCWall.Checked Then W1.WallType = 5
        If RB_RT_Wall.Checked Then W1.WallType = 7

        W1.Sheet.Designation = CBX_SheetPile1.Text

    End Sub

    ''' <summary>
    ''' Automatically dimensions the wall parameters based on wall type
    ''' n=0 - Soldier pile
    ''' n=1 - Sheet pile
    ''' n=2 - Secant pile
    ''' n=3 - Tangent pile
    ''' n=4 - PCC/CIP
    ''' n=5 - SPTC
    ''' n=7 - other wall types
    ''' </summary>
    Private Sub AutoDimensionWall(ByVal n As Integer, ByRef MyW As Wall)

        ' Only values 1 (English) and 2 (SI) are handled; any other unit system leaves the wall
        ' unchanged.
        Dim UnitSystem As Integer = 1
        UnitSystem = Project3D.GeneralInfo.UnitSystem

        If UnitSystem = 1 Then 'if English
            Select Case n
                Case 0   'if soldier pile is selected 
                    MyW.W = Math.Round(MyW.Beam.D / 12, 2) 'width (ft) of the wall is taken as the depth (ft) of the member 
                    ' A spacing of 1.5 ft or more from an earlier design is kept; only smaller
                    ' values are reset.
                    If MyW.S < 1.5 Then MyW.S = 6 'if previously defined spacing <1.5, default spacing is set = 6 ft
                    MyW.Sact = Math.Round(MyW.Beam.bf / 12, 2) 'the actual spacing = flange (width) thickness.
                    ' For a 6 ft spacing and Sact = 0.67 ft, Spass = min(3, 2.01) = 2.01 ft.
                    MyW.Spass = Math.Min(MyW.S / 2, MyW.Sact * 3) 'the CTC spacing = minimum of (existing spacing/2) or (3* Sact)

                Case 1   'if sheet pile is selected
                    MyW.W = Math.Round(MyW.Sheet.h / 12, 2) 'width (ft) of the wall is taken as the thickness (ft) of the sheet pile
                    MyW.S = 1 ' spacing (ft) = 1
                    MyW.Sact = 1 ' Actual spacing (ft) = 1
                    MyW.Spass = 1 'spacing (ft) CTC = 1
                Case 2  ' if secant pile is selected
                    MyW.W = Math.Round((((MyW.Beam.D ^ 2 + MyW.Beam.bf ^ 2) ^ 0.5) + 3) / 12, 2) 'wall width (ft) = square root of sum of squares of the depth (ft) and the flange width(ft) +3 in, then dividing by 12 (to convert in to ft)
                    ' For D = 12 in and bf = 9 in, W = (15 + 3) / 12 = 1.5 ft, so S = 2 * 1.5 - 1
                    ' = 2.0 ft.
                    MyW.S = 2 * MyW.W - 1 ' spacing (ft) between piles = 2* wall width - 1
                    ' The floor of 1 ft only applies when W is below 1 ft.
                    MyW.S = Math.Round(Math.Max(MyW.S, 1), 2) 'spacing (ft) = maximum of (the defined spacing (ft) or 1 (ft))
                    MyW.Sact = MyW.S 'Actual spacing (ft) = spacing (ft)
                    MyW.Spass = MyW.S 'CTC spacing (ft) = spacing (ft)
                Case 3 'If tangent pile is selected
                    MyW.W = Math.Round((((MyW.Beam.D ^ 2 + MyW.Beam.bf ^ 2) ^ 0.5) + 3) / 12, 2)
                    MyW.S = MyW.W 'The spacing (ft) between piles = wall width (ft), to establish a tangent pile there is a zero gap between piles
                    MyW.Sact = MyW.S
                    MyW.Spass = MyW.W

                Case 4  'if it is C.I.P wall
                    MyW.W = Math.Round(MyW.Diaphragm(0).H / 12, 2) 'wall width (ft)=height (ft) of concrete diaphragm and convert H(in) to W(ft)
                    MyW.S = Math.Round(MyW.Diaphragm(0).Bf / 12, 3) 'spacing (ft) = concrete diaphragm flange width (ft)
                    MyW.Spass = MyW.S 'CTC spacing = spacing (ft), there is zero gap between diaphragms
                    MyW.Sact = MyW.S 'Actual spacing = spacing (ft)
                Case 5  'if SPTC is selected
                    MyW.W = Math.Round(MyW.Diaphragm(0).H / 12, 2) ' wall width (ft) = height (in)of diaphragm /12 (to convert in to ft)
                    ' The wall is at least as wide as the pile diagonal plus 3 in, so a beam wider
                    ' than the diaphragm governs; for H = 24 in and a 1.5 ft diagonal, W stays 2.0
                    ' ft.
                    MyW.W = Math.Max(MyW.W, Math.Round((((MyW.Beam.D ^ 2 + MyW.Beam.bf ^ 2) ^ 0.5) + 3) / 12, 2))
                    ' Raises the diaphragm height to the wall width in inches and never lowers it;
                    ' for W = 2.0 ft and H = 20 in, H becomes 24 in.
                    MyW.Diaphragm(0).H = Math.Max(Math.Round(MyW.W * 12, 1), MyW.Diaphragm(0).H)
                    MyW.S = MyW.S
                    ' A spacing of 1.5 ft or more is kept; otherwise it is three wall widths
                    ' capped at 5 ft, e.g. W = 2.0 gives min(5, 6) = 5.
                    If MyW.S < 1.5 Then MyW.S = Math.Min(5, Math.Round(3 * MyW.W, 2)) 'spacing (ft) between piles = minimum of (5, 3*wall with) 
                    MyW.Spass = MyW.S 'CTC spacing = spacing (ft)
                    MyW.Sact = MyW.S  'Actual spacing = spacing (ft)
                ' Type 7 resets only the spacings; the wall width keeps its previous value.
                Case 7
                    MyW.S = 1 ' spacing (ft) = 1
                    MyW.Sact = 1 ' Actual spacing (ft) = 1
                    MyW.Spass = 1 'spacing (ft) CTC = 1
            End Select
        End If


        If UnitSystem = 2 Then ' if SI
            Select Case n
                Case 0 'if solider pile
                    MyW.W = Math.Round(MyW.Beam.D / 100, 2) 'S I wall thickness (m) = depth (mm) /100 (convert from mm to m)
                    ' A spacing of 0.3 m or more from an earlier design is kept; only smaller
                    ' values are reset.
                    If MyW.S < 0.3 Then MyW.S = 2 'if previously defined pile spacing (m)<0.3, set the default spacing = 2m
                    MyW.Sact = Math.Round(MyW.Beam.bf / 100, 2) 'Actual spacing = flange width (mm) /100 (convert from mm to m)
                    MyW.Spass = Math.Min(MyW.S / 2, MyW.Sact * 3) 'the CTC spacing = minimum of (existing spacing/2) or (3* Sact)

                Case 1 'if sheet pile is selected
                    MyW.W = Math.Round(MyW.Sheet.h / 100, 2) 'wall thickness (m)=sheet pile thickness (mm)/100 (convert form mm to m)
                    MyW.S = 1 'spacing (m) = 1
                    MyW.Sact = 1 'actual spacing (m) = 1
                    MyW.Spass = 1 ' Spacing (m) CTC = 1
                Case 2 'if secant pile is selected
                    MyW.W = Math.Round((((MyW.Beam.D ^ 2 + MyW.Beam.bf ^ 2) ^ 0.5) + 10) / 100, 2) ' wall thickness = square root of sum of square of the depth (mm)+ flange width (mm) +10 mm, then the whole thing is divided by 100 to convert from mm into m
                    MyW.S = 2 * MyW.W - 0.25 'pile spacing (m) = 2*wall thickness (m) - 0.25
                    ' For W = 0.4 m, S = 0.8 - 0.25 = 0.55 m; the 0.3 m floor only applies for W
                    ' below 0.275 m.
                    MyW.S = Math.Round(Math.Max(MyW.S, 0.3), 2) ' pile spacing (m) = maximum of (pile spacing (m) or 0.3m)
                    MyW.Sact = MyW.S 'Actual spacing = spacing (m)
                    MyW.Spass = MyW.S ' CTC spacing = spacing (m)
                Case 3 ' if wall is a tangent pile
                    MyW.W = Math.Round((((MyW.Beam.D ^ 2 + MyW.Beam.bf ^ 2) ^ 0.5) + 10) / 100, 2) ' wall thickness = square root of sum of squares of the depth (mm)+ the Beam.bf (mm), and add 10 mm, this is then divided by 100 to convert into m
                    MyW.S = Math.Round(MyW.W, 2) ' pile spacing (m) = wall thickness (m),  a zero gap between piles, continuous face (a tangent pile)
                    MyW.Sact = MyW.S 'Actual spacing = spacing 
                    MyW.Spass = MyW.W 'CTC spacing (m) = wall thickness
                Case 4 'is the wall is a C.I.P wall
                    MyW.W = Math.Round(MyW.Diaphragm(0).H / 100, 2) ' wall thickness (m) = height (mm) of the concrete diaphragm wall /100 (convert in m)
                    MyW.S = Math.Round(MyW.Diaphragm(0).Bf / 100, 3) ' spacing (m) = flange width (mm) of diaphragm/100 (convert to m)
                    MyW.Spass = MyW.S ' CTC Spacing (m) = spacing (m), zero gap between diaphragm piles
                    MyW.Sact = MyW.S ' Actual spacing = spacing (m)
                Case 5 'is the wall is an SPTC
                    MyW.W = Math.Round(MyW.Diaphragm(0).H / 100, 2) ' wall thickness (m) = height (mm) /100 (convert in m)
                    MyW.W = Math.Max(MyW.W, Math.Round((((MyW.Beam.D ^ 2 + MyW.Beam.bf ^ 2) ^ 0.5) + 10) / 100, 2))
                    MyW.Diaphragm(0).H = Math.Max(Math.Round(MyW.W * 100, 1), MyW.Diaphragm(0).H)
                    MyW.S = MyW.S 'pile spacing (m) = pile spacing (m)
                    ' A spacing of 0.3 m or more is kept; otherwise it is three wall widths capped
                    ' at 1.5 m, e.g. W = 0.4 gives 1.2.
                    If MyW.S < 0.3 Then MyW.S = Math.Min(1.5, Math.Round(3 * MyW.W, 2))
                    MyW.Spass = MyW.S ' CTC spacing = pile spacing (m)
                    MyW.Sact = MyW.S ' Actual spacing= pile spacing (m)
                Case 7
                    MyW.S = 1 ' spacing (m) = 1
                    MyW.Sact = 1 'actual spacing (m) = 1
                    MyW.Spass = 1 ' Spacing (m) CTC = 1
            End Select
        End If

    End Sub


    ''' <summary>
    ''' Validated fires only when Validating was not cancelled; clearing the error here removes a
    ''' message left by an earlier failed attempt.
    ''' </summary>
    Private Sub TXT_TOP_Validated(sender As Object, e As EventArgs) Handles TXT_Top.Validated
        ErrorProvider1.SetError(CType(sender, Windows.Forms.Control), "")
        Dim strN As String = sender.text

        MyW1.Top = CDbl(sender.Text)

    End Sub

    Private Sub TXT_TOP_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Top.Validating
        Try
            ValidateNumber(sender)


        Catch ex As Exception
            ' Cancelling keeps focus in the box until a valid number is entered, and the error
            ' icon shows the message.
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Windows.Forms.Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_Hwall_Validated(sender As Object, e As EventArgs) Handles TXT_Hwall.Validated
        ErrorProvider1.SetError(CType(sender, Windows.Forms.Control), "")
        Dim strN As String = sender.text

        MyW1.L = CDbl(sender.Text)
        Dim dd = CDbl(TXT_D.Text)
        ' Keeps D no greater than the wall height; setting Text in code does not raise Validating
        ' for TXT_D.
        If dd > MyW1.L Then TXT_D.Text = CStr(MyW1.L)
    End Sub

    Private Sub TXT_Hwall_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Hwall.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Windows.Forms.Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_B_Validated(sender As Object, e As EventArgs) Handles TXT_B.Validated
        ErrorProvider1.SetError(CType(sender, Windows.Forms.Control), "")
        Dim strN As String = sender.text
    End Sub

    Private Sub TXT_B_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_B.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim A = CDbl(sender.Text)
            Dim D As Double, U As String
            If PROJECT3D.GeneralInfo.UnitSystem = 1 Then
                D = 4 : U = "ft"
            Else
                D = 1 : U = "m"
            End If
            ' Widths below 4 ft or 1 m are rejected; the message box shows first, and the throw
            ' routes the same text to the error provider.
            If A < D Then

                Dim mymessage As String = "The minimum excavation width must be greater than " & CStr(D) & " " & U
                MsgBox(mymessage, MsgBoxStyle.OkOnly, "DEEP Warning:")
                Throw New Exception(mymessage)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Windows.Forms.Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_D_Validated(sender As Object, e As EventArgs) Handles TXT_D.Validated
        ErrorProvider1.SetError(CType(sender, Windows.Forms.Control), "")
        Dim strN As String = sender.text
        Dim dd = CDbl(sender.Text)
        Dim hww = CDbl(TXT_Hwall.Text)
        ' The reverse of the TXT_Hwall rule: the wall height is raised to at least D.
        If hww < dd Then TXT_Hwall.Text = CStr(dd)
    End Sub

    Private Sub TXT_D_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_D.Validating
        Try
            ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Windows.Forms.Control), ex.Message)
        End Try

    End Sub

    Private Sub RB_Strut_CheckedChanged()
        ' Any exception is swallowed, so a failure partway leaves the support controls only partly
        ' updated.
        Try

            If CBX_Support.SelectedIndex = 1 Then


                PBX_Supports.Image = ImageList_Structures2.Images(2)
                GRB_2.Visible = False 'this grbox is for tie back options only.
                GRB_StrutOpt.Visible = True 'this is grbox for strut or upper raker options only.
                UpdateStrutSections(CBX_StrutType.SelectedIndex, CBX_Index, MySPIndex)
                TXT_Angle.Enabled = False
                TXT_AngleB.Enabled = False
                TXT_K.Enabled = False
                PBX_Tie_Setback.Visible = False
                LAB_Setback.Text = "Bench Setback"
                LAB_Setback.Visible = False
                TXT_Lb.Visible = False

                If PROJECT3D.GeneralInfo.UnitSystem = 1 Then
                    TXT_S.Text = CStr(ProblemType_3D_ArbitaryPerimeter)
                Else
                    TXT_S.Text = CStr(6) 'spacing = 6 m

                End If

            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub UpdateStrutSections(ByRef IsHYD As Integer, ByRef CBX As ComboBox, ByRef MySPIndex As Integer)

        ' The list is cleared before the Try, so a failure while filling it leaves the combo box
        ' empty.
        CBX.Items.Clear()


        ' n stays 0 for a type code other than 0, 1 or 2, so the check below still runs against an
        ' empty list.
        Dim n As Integer
        Try


            Select Case IsHYD
                Case 1
                    ' Selects the first hydraulic strut; an empty collection makes this throw into
                    ' the catch.
                    n = Project3D.HydraulicStruts.Count - 1 : For I = 0 To n : CBX.Items.Add(Project3D.HydraulicStruts(I).Name) : Next : CBX.SelectedIndex = 0

                Case 0
                    ' Struts is an array and uses its upper bound, while the other section lists
                    ' are collections and use Count - 1.
                    n = Project3D.Struts.GetUpperBound(0) : For I = 0 To n : CBX.Items.Add(Project3D.Struts(I).Name) : Next
                Case 2 'its a timber strut

                    n = Project3D.TimberStrutSections.Count - 1  'upper bound
                    For I = 0 To n : CBX.Items.Add(Project3D.TimberStrutSections(I).Name) : Next


                    CBX.SelectedIndex = Math.Max(Project3D.TimberStrutSections.Count - 3, 0) 'set to third largest timber section

            End Select

            ' The stored index wins over any selection made above; an index past the end falls
            ' back to the first item, and an empty list makes this throw into the catch.
            If MySPIndex <= n Then CBX.SelectedIndex = MySPIndex Else CBX.SelectedIndex = 0
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RB_Tieback_CheckedChanged()
        Try

            ' This handler also runs for other support choices and then hides the tieback-only
            ' controls; a handler that shows LAB_Setback or PBX_Tie_Setback must run after this
            ' one or they end up hidden.
            If CBX_Support.SelectedIndex = 0 Then


                PBX_Supports.Image = ImageList_Structures2.Images(1)
                GRB_2.Visible = True 'this grbox is for tie back options only.
                GRB_StrutOpt.Visible = False 'this is grbox for strut or upper raker options only.
                LAB_Lxif.Visible = True
                LAB_Setback.Visible = True
                PBX_Tie_Setback.Visible = True
                LAB_AngleB.Visible = True
                TXT_AngleB.Visible = True
                TXT_Lfix.Visible = True

                TXT_Lb.Visible = True
                LAB_Setback.Text = "Setback Lb"
                LAB_Setback.Visible = True

                CBX_Index.Enabled = True 'enable list of tiebacks
                TXT_Angle.Enabled = True
                TXT_AngleB.Enabled = True
                TXT_K.Enabled = False
                CHK_RakersToSamePoint.Visible = False
                PBX_Tie_Setback.Image = IMGL_TB_Bench.Images(0)
                PBX_Tie_Setback.Visible = True
                Dim I As Integer, n As Integer

                n = Project3D.Tiebacks.GetUpperBound(0)
                CBX_Index.Items.Clear()

                For I = 0 To n : CBX_Index.Items.Add(Project3D.Tiebacks(I).Name) : Next
                If MySPIndex <= n Then CBX_Index.SelectedIndex = MySPIndex Else CBX_Index.SelectedIndex = 0
                If PROJECT3D.GeneralInfo.UnitSystem = 1 Then
                    TXT_S.Text = CStr(8) 'spacing = 8 ft
                Else
                    TXT_S.Text = CStr(3) 'spacing = 3 m

                End If

                EnableDisableTiebackFreeL()

            Else

                LAB_Lxif.Visible = False
                LAB_Setback.Visible = False
                PBX_Tie_Setback.Visible = False
                LAB_AngleB.Visible = False
                TXT_AngleB.Visible = False
                TXT_Lfix.Visible = False

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub RB_Raker_CheckedChanged()
        Try

            If CBX_Support.SelectedIndex = 2 Then


                PBX_Supports.Image = ImageList_Structures2.Images(3)
                GRB_2.Visible = False 'this grbox is for tie back options only.
                GRB_StrutOpt.Visible = True 'this is grbox for strut or upper raker options only.
                UpdateStrutSections(CBX_StrutType.SelectedIndex, CBX_Index, MySPIndex)
                PBX_Tie_Setback.Image = IMGL_TB_Bench.Images(1)
                PBX_Tie_Setback.Visible = True
                CBX_Index.Enabled = True
                TXT_Angle.Enabled = True
                TXT_AngleB.Enabled = False
                TXT_K.Enabled = False
                TXT_Lb.Visible = True

                LAB_Setback.Text = "Bench Setback"
                LAB_Setback.Visible = True
                CHK_RakersToSamePoint.Visible = True
                If PROJECT3D.GeneralInfo.UnitSystem = 1 Then
                    TXT_S.Text = CStr(ProblemType_QuayWallSegmental)
                Else
                    TXT_S.Text = CStr(5) 'spacing = 5m

                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub RB_Slab_CheckedChanged()
        Try

            If CBX_Support.SelectedIndex = 3 Then


                PBX_Supports.Image = ImageList_Structures2.Images(4)
                GRB_2.Visible = False 'this grbox is for tie back options only.
                GRB_StrutOpt.Visible = False 'this is grbox for strut or upper raker options only.

                Dim I As Integer, n As Integer

                n = Project3D.Slabs.GetUpperBound(0)
                CBX_Index.Items.Clear()

                For I = 0 To n : CBX_Index.Items.Add(Project3D.Slabs(I).Name) : Next
                If MySPIndex <= n Then CBX_Index.SelectedIndex = MySPIndex Else CBX_Index.SelectedIndex = 0
                CBX_Index.Enabled = True 'enable list of slabs
                TXT_Angle.Enabled = False
                TXT_AngleB.Enabled = False
                TXT_K.Enabled = False
                TXT_Lb.Visible = False
                LAB_Setback.Visible = False
                LAB_Setback.Text = "Bench Setback"
                PBX_Tie_Setback.Visible = False
                CHK_RakersToSamePoint.Visible = False
                If PROJECT3D.GeneralInfo.UnitSystem = 1 Then
                    TXT_S.Text = CStr(1) 'spacing = 1 ft
                Else
                    TXT_S.Text = CStr(1) 'spacing = 1 m

                End If

            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub RB_Fixed_CheckedChanged()
        Try

            If CBX_Support.SelectedIndex = 4 Then


                PBX_Supports.Image = ImageList_Structures2.Images(7)
                GRB_2.Visible = False 'this grbox is for tie back options only.
                GRB_StrutOpt.Visible = False 'this is grbox for strut or upper raker options only.
                CBX_Index.Enabled = False
                TXT_Angle.Enabled = False
                TXT_AngleB.Enabled = False
                TXT_K.Enabled = False
                TXT_Lb.Visible = False
                LAB_Setback.Text = "Bench Setback"
                LAB_Setback.Visible = False
                PBX_Tie_Setback.Visible = False
                CHK_RakersToSamePoint.Visible = False


                If PROJECT3D.GeneralInfo.UnitSystem = 1 Then
                    TXT_S.Text = CStr(1) 'spacing = 1 ft
                Else
                    TXT_S.Text = CStr(1) 'spacing = 1 m

                End If

            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub RB_Spring_CheckedChanged()
        Try

            If CBX_Support.SelectedIndex = 5 Then


                PBX_Supports.Image = ImageList_Structures2.Images(8)
                GRB_2.Visible = False 'this grbox is for tie back options only.
                GRB_StrutOpt.Visible = False 'this is grbox for strut or upper raker options only.

                Dim I As Integer, n As Integer

                n = Springs.GetUpperBound(0)
                CBX_Index.Items.Clear()

                ' A failure while listing springs is swallowed here so the control setup below
                ' still runs.
                Try
                    n = Springs.GetUpperBound(0)
                    For I = 0 To n : CBX_Index.Items.Add(Springs(I).Name) : Next
                    If MySPIndex <= n Then CBX_Index.SelectedIndex = MySPIndex Else CBX_Index.SelectedIndex = 0
                Catch ex As Exception

                End Try

                CHK_RakersToSamePoint.Visible = False
                ' Springs are not picked from the list; the stiffness box is enabled instead.
                CBX_Index.Enabled = False
                TXT_Angle.Enabled = False
                TXT_AngleB.Enabled = False
                TXT_K.Enabled = True
                TXT_Lb.Visible = False
                LAB_Setback.Text = "Bench Setback"
                LAB_Setback.Visible = False
                PBX_Tie_Setback.Visible = False


                If PROJECT3D.GeneralInfo.UnitSystem = 1 Then
                    TXT_S.Text = CStr(1) 'spacing = 1 ft
                Else
                    TXT_S.Text = CStr(1) 'spacing = 1 m

                End If

            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
