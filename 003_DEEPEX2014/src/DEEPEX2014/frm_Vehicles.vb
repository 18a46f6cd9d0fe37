' Provides a modal dialog for editing the project's vehicles on a working copy, so the project is
' changed only when OK is pressed. The editing constructor copies Project3D.Vehicles into Utemp,
' fills the list, and blocks in ShowDialog. Selecting a list entry loads that vehicle into the
' text boxes, radio buttons and the two grids through Update_SUR. Each control's Validated handler
' writes its value back into Utemp at LST.SelectedIndex, so list order and Utemp order must stay
' aligned. OK regenerates coordinates, copies Utemp into the project and refreshes the design
' sections, while Cancel only hides the form.
Namespace DEEPEX2014
Public Class FRM_Vehicles
    ''' <summary>
    ''' Working copy of the vehicles being edited; entry N is shown as list item N and is Nothing
    ''' when no vehicles exist.
    ''' </summary>
    Private Utemp() As Vehicle
    ''' <summary>
    ''' Set to True only by the OK handler, so after ShowDialog returns the caller can tell OK from
    ''' Cancel or closing the form.
    ''' </summary>
    Public GetVals As Boolean = False

    ''' <summary>
    ''' Builds the form only to register its controls in the given XML document through
    ''' AddControlFormToXml; no vehicles are loaded and the dialog is not shown.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' nS is the list index selected on opening. The constructor returns only after the dialog is
    ''' hidden by OK or Cancel, because ShowDialog blocks.
    ''' </summary>
    Public Sub New(ByVal nS As Integer, ByVal nMaxS As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.InitFormLocale()
        'save an untouched surcharge set, in case of cancellation
        Dim UB As Integer
        ' GetUpperBound throws when Vehicles is Nothing, and the catch turns that into -1, so a
        ' project without vehicles opens with an empty list.
        Try                                                ' check for an old version of vehicles
            UB = Project3D.Vehicles.GetUpperBound(0)      'If 1st surcharges exists then add a SS
        Catch ex As Exception
            UB = -1
        End Try
        If UB < 0 Then
        Else
            Dim PR As Project3D_Deep = Project3D
            Try
                Dim J As Integer
                ' Each slot gets a fresh Vehicle and the project's vehicle is copied into it, so
                ' edits touch only Utemp until OK copies them back.
                ReDim Utemp(UB)
                Dim ntemp(0) As Double
                For J = 0 To UB
                    Utemp(J) = New Vehicle(1, 0, "Vehicle " & J, 1, PR.DesignSections(0).ProjectInfo.UnitSystem)
                    Project3D.Vehicles(J).Copy(Utemp(J))
                Next J
                Update_LST(Utemp)
                LST.Enabled = True
                ' Setting SelectedIndex raises LST_SelectedIndexChanged, which fills the controls;
                ' an nS outside the list throws and ends up in the error message box.
                LST.SelectedIndex = nS
            Catch ex As Exception
                MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, MyProgName + ": ERROR COPYING TEMPORARY UNIFORM AREA SURCHARGE")
            End Try
        End If

        Try

        Catch ex As Exception

        End Try

        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Appends names without clearing the list first, so it expects an empty list. A Nothing array
    ''' makes GetUpperBound throw, and the list and delete button are then disabled.
    ''' </summary>
    Private Sub Update_LST(ByRef WP() As Vehicle)
        Try
            Dim J As Integer
            Dim UB = WP.GetUpperBound(0)
            For J = 0 To WP.GetUpperBound(0)
                LST.Items.Add(WP(J).Name)
            Next J
            GRB_Act.Enabled = True
            Me.GroupBox1.Enabled = True
            Me.GroupBox2.Enabled = True
            BTNdelete.Enabled = True
        Catch ex As Exception
            LST.Enabled = False
            BTNdelete.Enabled = False
        End Try
    End Sub


    ''' <summary>
    ''' Fills every editor control from one vehicle. Exceptions inside the grid loops are swallowed,
    ''' so a short or missing array leaves the grid filled only up to the failing row.
    ''' </summary>
    Private Sub Update_SUR(ByRef S As Vehicle)

        Me.TXT_Name.Text = S.Name
        Me.TXT_Lfront.Text = S.Lfront
        Me.TXT_Lstart.Text = S.Lstart
        Me.TXT_Ltract.Text = S.Ltract
        Me.TXT_Lend.Text = S.Lend
        Me.TXT_Height.Text = S.Height
        Me.TXT_Width.Text = S.Width
        Me.TXT_WheelD.Text = S.WheelDiameter
        Me.TXT_WheelT.Text = S.WheelThick
        If DGR.Enabled = True Then
            DGR.Rows.Clear()
            Dim I As Integer
            Dim J As Integer
            Try
                ' AxleOffset sets the row count, and AxleWidth, AxleLoad and IsTandem are read at
                ' the same indices, so all four arrays are expected to have the same length.
                J = S.AxleOffset.GetUpperBound(0)
                Dim item As String
                For I = 0 To J
                    item = S.AxleOffset(I)
                    DGR.Rows.Add()
                    DGR.Item(0, I).Value = item
                    item = S.AxleWidth(I)
                    DGR.Item(1, I).Value = item
                    item = S.AxleLoad(I)
                    DGR.Item(2, I).Value = item
                    ' The tandem column holds 1 or 0, matching the test against 1 in
                    ' DGR_Validated.
                    If S.IsTandem(I) Then
                        DGR.Item(3, I).Value = 1
                    Else
                        DGR.Item(3, I).Value = 0
                    End If

                Next I
            Catch ex As Exception

            End Try
        End If
        If DGR_ACT.Enabled = True Then
            Dim I As Integer
            Dim J As Integer
            Try
                DGR_ACT.Rows.Clear()
            Catch ex As Exception

            End Try
            Try
                ' IsActive sets the row count for the action grid, and X, Y, Z and THETA are read
                ' at the same indices; row headers show the zero-based row number.
                J = S.IsActive.GetUpperBound(0)
                For I = 0 To J
                    DGR_ACT.Rows.Add()
                    DGR_ACT.Rows(I).HeaderCell.Value = I.ToString()
                    If S.IsActive(I) Then
                        DGR_ACT.Item(0, I).Value = 1
                    Else
                        DGR_ACT.Item(0, I).Value = 0
                    End If

                    DGR_ACT.Item(1, I).Value = S.X(I).ToString()
                    DGR_ACT.Item(2, I).Value = S.Y(I).ToString()
                    DGR_ACT.Item(3, I).Value = S.Z(I).ToString()
                    DGR_ACT.Item(4, I).Value = S.THETA(I).ToString()
                Next I
            Catch ex As Exception

            End Try
        End If

        ' Types 0, 1 and 2 each map to one radio button; any other value leaves the radio buttons
        ' as they were.
        Select Case S.Type
            Case 0
                RB_Type0.Checked = True
            Case 1
                RB_Type1.Checked = True
            Case 2
                RB_Type2.Checked = True
        End Select
    End Sub
    ''' <summary>
    ''' Commits the working copy to the project, then redraws and hides the form so that ShowDialog
    ''' in the constructor returns.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        Dim UB2 As Integer
        Dim I As Integer
        Try
            ' Utemp is Nothing after all vehicles are deleted, which GetUpperBound turns into an
            ' exception and then into -1.
            UB2 = (Utemp.GetUpperBound(0))
        Catch ex As Exception
            UB2 = -1
        End Try
        GetVals = True
        Dim PR = Project3D
        'copy obs from the temporary array to the App's array
        If UB2 >= 0 Then
            ' Coordinates are generated for each vehicle before copying; a failure for one vehicle
            ' is ignored and the loop goes on to the next.
            For I = 0 To UB2
                Try
                    Utemp(I).GenerateCoordinates()
                Catch ex As Exception
                    I = I
                End Try
            Next I
            Try
                ' The project array is resized to match Utemp, and every slot is then replaced by
                ' a new placeholder Vehicle, so Copy always has a target object.
                ReDim Preserve MOD_3D_Project.Project3D.Vehicles(UB2)

                For I = 0 To UB2
                    MOD_3D_Project.Project3D.Vehicles(I) = New Vehicle(I, 0, I, 0, 1)
                Next I

            Catch ex As Exception

            End Try
            Try

                For I = 0 To UB2
                    Utemp(I).Copy(MOD_3D_Project.Project3D.Vehicles(I))
                Next I


            Catch ex As Exception

            End Try
        Else
            Try
                ' With no vehicles left, the project's array is cleared rather than resized.
                MOD_3D_Project.Project3D.Vehicles = Nothing

            Catch ex As Exception

            End Try
        End If ' tests ub2 >=0

        ' The bitmaps and design sections are refreshed after the commit so they reflect the new
        ' vehicle set.
        UpdateBitmapsNow(PR.DesignSections, True, 0)
        PR.ResetALLDesignSections()

        Me.Hide()

    End Sub

    ''' <summary>
    ''' SelectedIndex is -1 when the list is cleared or nothing is selected, and then there is
    ''' nothing to load.
    ''' </summary>
    Private Sub LST_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST.SelectedIndexChanged
        Dim I As Integer = LST.SelectedIndex
        If I < 0 Then
            Return
        End If
        Try
            Update_SUR(Utemp(I))
        Catch ex As Exception

        End Try

    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' UB becomes the index of the new vehicle, equal to the current item count. With existing
    ''' items the new one is a clone of the last vehicle; for the first vehicle, values are derived
    ''' from the current design section's geometry instead.
    ''' </summary>
    Private Sub BTNNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNnew1.Click
        Dim UB As Integer
        Try
            UB = LST.Items.Count - 1
        Catch ex As Exception

        End Try
        If UB < 0 Then
            UB = -1
        End If
        UB = UB + 1
        Dim PR = Project3D

        ' Example: with 3 items UB is 3, Utemp grows to 4 slots, Utemp(3) gets a copy of Utemp(2)
        ' and is renamed "Vehicle 3", since Copy also carries the name over.
        If UB > 0 Then
            ReDim Preserve Utemp(UB)
            Dim ntemp(0) As Double
            Utemp(UB) = New Vehicle(UB, 0, "Vehicle " & UB, 1, PR.DesignSections(0).ProjectInfo.UnitSystem)
            Utemp(UB - 1).Copy(Utemp(UB))
            Utemp(UB).Name = "Vehicle " & UB
        Else
            Try
                Dim I As Integer
                Dim nS = Project3D.DesignSections(nDesignSection).GetNumberOfStages
                Dim Y(nS) As Double

                ' Xstart is the midpoint between the wall X and the X of the first surface point
                ' in stage 0, and Y holds the surface height at that X for each stage from 0 to
                ' nS.
                Dim Xstart As Double = 0.5 * (Project3D.DesignSections(nDesignSection).Staging(0).MyWall.X + Project3D.DesignSections(nDesignSection).Staging(0).S(0).SurfaceL(0).X)
                Dim ystart As Double = Project3D.DesignSections(nDesignSection).Staging(0).MyWall.Y
                For I = 0 To nS
                    Y(I) = Y_Surface(I, Xstart, Project3D.DesignSections(nDesignSection).Staging(0).S(I), Project3D.DesignSections(nDesignSection).Staging(0).MyWall, Project3D, False)
                Next I
                ' Vehicle_Add is given Utemp by reference and is expected to create entry 0, which
                ' the code below reads for the list name.
                Vehicle_Add(Utemp, Project3D.DesignSections(nDesignSection).StageCur, Y, Xstart, ystart, Project3D.GeneralInfo.UnitSystem)

            Catch ex As Exception

            End Try
        End If

        ' After the increment UB is at least 0 here, so the editing controls are enabled after
        ' each add.
        If UB >= 0 Then
            LST.Enabled = True
            GroupBox1.Enabled = True
            GroupBox2.Enabled = True
            GRB_Act.Enabled = True
            BTNdelete.Enabled = True
        End If
        Try
            LST.Items.Add(Utemp(UB).Name)
            ' Selecting the new item loads it into the editors through LST_SelectedIndexChanged.
            LST.SelectedIndex = UB
        Catch ex As Exception

        End Try
    End Sub
    Private Sub BTNdelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNdelete.Click
        Dim UB As Integer
        Try
            UB = LST.Items.Count - 1
        Catch ex As Exception
            UB = -1
        End Try
        If UB < 0 Then
            Return
        End If
        Dim I As Integer = LST.SelectedIndex
        If I < 0 Then
            Return
        End If
        ' Deleting the only vehicle clears Utemp to Nothing and disables the editors, which OK
        ' then turns into clearing the project's vehicles.
        If UB = 0 Then
            Utemp = Nothing
            LST.Items.Clear()
            GRB_Act.Enabled = False
            BTNdelete.Enabled = False
            Me.GroupBox1.Enabled = False
            Me.GroupBox2.Enabled = False
            Return
        End If

        Try
            Vehicle_Delete(Utemp, I)
            LST.Items.RemoveAt(I)
            ' Keeps the same position selected, or the new last item if the last one was removed.
            ' Example: with 3 items, deleting index 2 leaves 2 items and selects index 1.
            LST.SelectedIndex = Math.Min(I, LST.Items.Count - 1)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rejects empty, non-numeric and negative text by throwing, so the caller can show the
    ''' message.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        Else
            Dim s As String = sender.Text
            Dim l As Long
            Dim isnum As Boolean = IsNumeric(s)
            If Not isnum Then
                Throw New Exception("Enter a numeric value")
            Else
                If isnum Then
                    ' Assigning to a Long rounds the value first, so text such as "-0.4" becomes 0
                    ' and passes the sign check.
                    l = sender.Text
                    If l < 0 Then
                        Throw New Exception("Enter a positive value")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empty text is replaced by "0" rather than rejected; only non-numeric text throws.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim s As String = sender.Text
            Dim isnum As Boolean = IsNumeric(s)
            If Not isnum Then
                Throw New Exception("Enter a numeric value")
            End If
        End If
    End Sub
    ''' <summary>
    ''' UserAddedRow fires when the user starts typing in the new-row placeholder, and e.Row is the
    ''' fresh placeholder below it. Example: with 2 axle rows, typing in row 2 creates placeholder
    ''' 3, so UB is 2 and the arrays grow to 3 entries.
    ''' </summary>
    Private Sub DGR_AddRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGR.UserAddedRow
        Dim I As Integer = LST.SelectedIndex
        Try
            Dim UB = e.Row.Index - 1
            ReDim Preserve Utemp(I).AxleLoad(UB)
            ReDim Preserve Utemp(I).AxleOffset(UB)
            ReDim Preserve Utemp(I).AxleWidth(UB)
            ReDim Preserve Utemp(I).IsTandem(UB)
            Try
                ' The new row is filled with the array's default values, and tandem starts as 0.
                DGR.Item(0, UB).Value = Utemp(I).AxleOffset(UB)
                DGR.Item(1, UB).Value = Utemp(I).AxleWidth(UB)
                DGR.Item(2, UB).Value = Utemp(I).AxleLoad(UB)
                DGR.Item(3, UB).Value = 0

            Catch ex As Exception

            End Try


        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_NameVAL(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim I As Integer = LST.SelectedIndex
            Dim val As String
            ' An empty name is stored as a single space, and the list entry is renamed to match.
            If (Not TXT_Name.Text = "") Then
                val = TXT_Name.Text
                Utemp(I).Name = val
            Else
                Utemp(I).Name = " "
            End If
            LST.Items.Item(I) = Utemp(I).Name
        Catch ex As Exception

        End Try

    End Sub

    Private Sub DGR_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DGR.Validated
        Dim I As Integer
        Dim J As Integer
        Dim SEL As Integer
        Try
            SEL = LST.SelectedIndex
            ' Rows.Count includes the new-row placeholder, so subtracting 2 gives the last data
            ' row. Example: 3 axles plus the placeholder make 4 rows, and J is 2.
            J = DGR.Rows.Count - 2
            If J >= 0 Then
                ReDim Preserve Utemp(SEL).AxleLoad(J)
                ReDim Preserve Utemp(SEL).AxleOffset(J)
                ReDim Preserve Utemp(SEL).AxleWidth(J)
                ReDim Preserve Utemp(SEL).IsTandem(J)
                For I = 0 To J
                    Utemp(SEL).AxleOffset(I) = DGR.Item(0, I).Value
                    Utemp(SEL).AxleWidth(I) = DGR.Item(1, I).Value
                    Utemp(SEL).AxleLoad(I) = DGR.Item(2, I).Value
                    ' Only a tandem value equal to 1 counts as tandem; any other value stores
                    ' False.
                    If DGR.Item(3, I).Value = 1 Then
                        Utemp(SEL).IsTandem(I) = True
                    Else
                        Utemp(SEL).IsTandem(I) = False
                    End If

                Next I
            End If
        Catch ex As Exception
            ' If any cell fails to convert, the four axle arrays are reduced to a single entry.
            Try
                ReDim Preserve Utemp(SEL).AxleLoad(0)
                ReDim Preserve Utemp(SEL).AxleOffset(0)
                ReDim Preserve Utemp(SEL).AxleWidth(0)
                ReDim Preserve Utemp(SEL).IsTandem(0)
            Catch ex2 As Exception

            End Try

        End Try
    End Sub

    Private Sub DGR_ACT_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DGR_ACT.Validated
        If DGR_ACT.Enabled = True Then
            Try
                Dim I As Integer
                Dim J As Integer
                Dim SEL As Integer
                Dim LK As Integer
                Dim val As Double
                SEL = LST.SelectedIndex
                ' J is the last data row index, found the same way as in DGR_Validated.
                J = DGR_ACT.Rows.Count - 2
                If J >= 0 Then
                    ReDim Preserve Utemp(SEL).IsActive(J)
                    ReDim Preserve Utemp(SEL).Z(J)
                    ReDim Preserve Utemp(SEL).X(J)
                    ReDim Preserve Utemp(SEL).Y(J)
                    For I = 0 To J
                        ' An active flag of 0 or 1 is applied; any other value keeps the previous
                        ' IsActive entry.
                        LK = CInt(DGR_ACT.Item(0, I).Value)
                        DGR_ACT.Rows(I).HeaderCell.Value = I.ToString()
                        If LK = 0 Then
                            Utemp(SEL).IsActive(I) = False
                        ElseIf LK = 1 Then
                            Utemp(SEL).IsActive(I) = True
                        End If
                        val = DGR_ACT.Item(1, I).Value
                        Utemp(SEL).X(I) = val
                        val = DGR_ACT.Item(2, I).Value
                        Utemp(SEL).Y(I) = val
                        val = DGR_ACT.Item(3, I).Value
                        Utemp(SEL).Z(I) = val
                        val = DGR_ACT.Item(4, I).Value
                        Utemp(SEL).THETA(I) = val
                    Next I
                Else
                    ' With no data rows, the five action arrays are reset to one default element
                    ' each.
                    ReDim Utemp(SEL).IsActive(0)
                    ReDim Utemp(SEL).X(0)
                    ReDim Utemp(SEL).Y(0)
                    ReDim Utemp(SEL).Z(0)
                    ReDim Utemp(SEL).THETA(0)
                End If
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' A new action row starts as a copy of the row above it, so the user edits from the last
    ''' position instead of from zeros.
    ''' </summary>
    Private Sub DGR_ACT_AddRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGR_ACT.UserAddedRow
        Dim I As Integer = LST.SelectedIndex
        Try
            Dim UB = e.Row.Index - 1
            ReDim Preserve Utemp(I).IsActive(UB)
            ReDim Preserve Utemp(I).Z(UB)
            ReDim Preserve Utemp(I).X(UB)
            ReDim Preserve Utemp(I).Y(UB)
            ReDim Preserve Utemp(I).THETA(UB)
            Try
                If UB > 0 Then
                    Utemp(I).IsActive(UB) = Utemp(I).IsActive(UB - 1)
                    Utemp(I).X(UB) = Utemp(I).X(UB - 1)
                    Utemp(I).Y(UB) = Utemp(I).Y(UB - 1)
                    Utemp(I).Z(UB) = Utemp(I).Z(UB - 1)
                    Utemp(I).THETA(UB) = Utemp(I).THETA(UB - 1)
                End If
                If Utemp(I).IsActive(UB) Then
                    DGR_ACT.Item(0, UB).Value = 1
                Else
                    DGR_ACT.Item(0, UB).Value = 0
                End If

                DGR_ACT.Item(1, UB).Value = Utemp(I).X(UB)

                DGR_ACT.Item(2, UB).Value = Utemp(I).Y(UB)
                DGR_ACT.Item(3, UB).Value = Utemp(I).Z(UB)
                DGR_ACT.Item(4, UB).Value = Utemp(I).THETA(UB)
            Catch ex As Exception

            End Try


        Catch ex As Exception

        End Try
    End Sub
    Private Sub RB_Type_VAL(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Type0.Validated, RB_Type1.Validated, RB_Type2.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim I As Integer = LST.SelectedIndex
            ' Each type radio button's Tag holds its type number, which is stored as the vehicle's
            ' Type.
            Dim val As Integer = sender.tag
            Utemp(I).Type = val
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The text is checked by TXT_POS_Validating before this runs, and the string is converted on
    ''' assignment to the vehicle property. The same pattern is used by the other dimension handlers
    ''' below.
    ''' </summary>
    Private Sub TXT_Width_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_Width.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim I As Integer = LST.SelectedIndex
            Dim val As String = sender.Text
            Utemp(I).Width = val
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_Height_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_Height.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim I As Integer = LST.SelectedIndex
            Dim val As String = sender.Text
            Utemp(I).Height = val
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_WheelT_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_WheelT.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim I As Integer = LST.SelectedIndex
            Dim val As String = sender.Text
            Utemp(I).WheelThick = val
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_WheelD_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_WheelD.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim I As Integer = LST.SelectedIndex
            Dim val As String = sender.Text
            Utemp(I).WheelDiameter = val
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Lfront can only be edited when type 1 is selected, because of RB_Type0_CheckedChanged.
    ''' </summary>
    Private Sub TXT_Lfront_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Lfront.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim I As Integer = LST.SelectedIndex
            Dim val As String = sender.Text
            Utemp(I).Lfront = val
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_Lend_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Lend.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim I As Integer = LST.SelectedIndex
            Dim val As String = sender.Text
            Utemp(I).Lend = val
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_Lstart_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Lstart.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim I As Integer = LST.SelectedIndex
            Dim val As String = sender.Text
            Utemp(I).Lstart = val
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_Ltract_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_Ltract.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim I As Integer = LST.SelectedIndex
            Dim val As String = sender.Text
            Utemp(I).Ltract = val
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared check for the dimension boxes: empty text becomes 0, and non-numeric or negative text
    ''' cancels validation. That keeps focus in the box and shows the message; the Validated
    ''' handlers clear it once the value is accepted.
    ''' </summary>
    Private Sub TXT_POS_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Width.Validating, TXT_Lfront.Validating, TXT_Lstart.Validating, TXT_Lend.Validating, TXT_Height.Validating, TXT_WheelD.Validating, TXT_WheelT.Validating
        Try
            ValidateNumber(sender)
            Dim val As Double = sender.text
            If val < 0 Then
                Throw New Exception("Enter 0 or greater")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Front length and tractor length are editable only for type 1; types 0 and 2 disable both
    ''' boxes.
    ''' </summary>
    Private Sub RB_Type0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Type0.CheckedChanged, RB_Type1.CheckedChanged, RB_Type2.CheckedChanged
        Dim val As Integer = sender.tag
        Select Case val
            Case 0
                TXT_Lfront.Enabled = False
                TXT_Ltract.Enabled = False
            Case 1
                TXT_Lfront.Enabled = True
                TXT_Ltract.Enabled = True
            Case 2
                TXT_Lfront.Enabled = False
                TXT_Ltract.Enabled = False
        End Select
    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    Public Sub Form_loading(sender As Object, e As System.EventArgs) Handles Me.Load
        ' VoiceOffForForm is set while the form is loading and cleared below once the form is
        ' hidden.
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub
End Class
End Namespace
