' Event handlers on the soil-layer form copy each edited text box into the MySoils entry for the
' row selected in SoilList1, where list row k maps to MySoils(k + 1). Each box follows the
' WinForms order of events. Validating checks the text and, on failure, sets e.Cancel and an
' ErrorProvider message so focus stays in the box. Validated runs only after a successful check;
' it clears the message, stores the value and, for cohesion, undrained strength and friction,
' moves the matching trackbar. Friction angle edits pass through Recheck_SoilKlat, which settles
' the stored angles, may recompute the Ka, Kp and KoNC ratios, and rewrites the friction and ratio
' boxes.
Namespace DEEPEX2014
Partial Public Class SoilData
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs only after TXTname_Validating has accepted the name, so the duplicate scan here repeats
    ''' that check before the name is written to three places: the list row, the box and the soil
    ''' record.
    ''' </summary>
    Private Sub TXTname_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTname.Validated
        ' This handles acceptance of the Name entry for the selected soil by unique name.
        'Declare local variable
        ErrorProvider1.SetError(sender, "")
        Dim SoilSelect, index As Integer
        Dim str As String = sender.text
        ' SelectedIndex is zero-based while MySoils is addressed from 1, so row 0 writes
        ' MySoils(1).
        SoilSelect = SoilList1.SelectedIndex
        Dim Layername As String
        Try
            ' Check to be sure new name isn't already used.
            For index = 0 To SoilList1.Items.Count - 1
                Layername = SoilList1.Items.Item(index).ToString
                ' CompareMethod.Text makes the match case-insensitive, so "Clay" and "CLAY"
                ' collide; the selected row itself is skipped so re-entering its own name is
                ' allowed.
                If StrComp(str, Layername, CompareMethod.Text) = 0 And index <> SoilSelect Then
                    Throw New System.Exception("This layer name already exists. Enter another layer name.")
                End If
            Next index
            SoilList1.Items.Item(SoilSelect) = str
            TXTname.Text = str
            ' If no row is selected, SoilSelect is -1, and the Item assignment above throws first;
            ' the Catch then shows that message instead of writing a record.
            MySoils(SoilSelect + 1).Name = str
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Rejecting a duplicate here cancels the focus change, which keeps Validated from storing it.
    ''' </summary>
    Private Sub TXTname_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXTname.Validating
        'verify the name entered is unique
        Dim NoOfLayers, index, SelectedIndex As Integer 'store number of layers in soil profile
        NoOfLayers = SoilList1.Items.Count
        SelectedIndex = SoilList1.SelectedIndex
        Try
            Dim NameText As String = sender.Text
            Dim str As String
            For index = 1 To NoOfLayers
                ' The loop runs 1 to NoOfLayers, so index - 1 gives the zero-based list row; with
                ' three layers it reads rows 0, 1 and 2.
                str = SoilList1.Items.Item(index - 1)


                ' Both sides are uppercased and compared with CompareMethod.Text, so any
                ' difference in case still counts as a match.
                If StrComp(NameText.ToUpper, str.ToUpper, CompareMethod.Text) = 0 And SelectedIndex <> index - 1 Then
                    Throw New System.Exception("Soil name must be unique.")
                End If

            Next index
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TTXname_keypressed(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTname.KeyPress
        ' Define semicolon as prohibition in input because semicolon is used as delimeter
        Dim str As String
        ' The text is uppercased here but written back only on a semicolon or Enter; other keys
        ' leave the box as typed.
        str = Sender.text
        str = str.ToUpper

        ' Typing ";" strips any semicolons already in the text, writes the uppercased result back,
        ' and Handled = True keeps the semicolon from being inserted.
        If e.KeyChar.ToString = ";" Then
            str = str.Replace(";", "")
            Sender.Text = str
            e.Handled = True
        ElseIf e.KeyChar.ToString = " " Then
            Exit Sub
        ElseIf e.KeyChar = Chr(13) Then
            Sender.Text = str
        End If
    End Sub

    Private Sub TXTdescribe_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Describe.Validated
        ' This handles acceptance of the Description entry for the selected soil.
        'Declare local variable
        ErrorProvider1.SetError(sender, "")
        Dim str As String = sender.text
        Dim SoilSelect As Integer
        SoilSelect = SoilList1.SelectedIndex
        Try
            ' A blank description is stored as a single space, so the record never holds an empty
            ' string.
            If str = "" Then str = " "
            MySoils(SoilSelect + 1).Description = str

        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub TXTdescribe_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Describe.Validating
        Dim NoOfLayers, SelectedIndex As Integer 'store number of layers in soil profile
        NoOfLayers = SoilList1.Items.Count
        SelectedIndex = SoilList1.SelectedIndex
        Dim str As String
        Try
            str = sender.Text
            ' An empty box is given a single space before Validated reads it, matching the
            ' substitution made there.
            If str = "" Then sender.Text = " "
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TTXdescribe_keypressed(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXT_Describe.KeyPress

        Dim str As String
        str = Sender.text
        str = str.ToUpper

        ' Typing "~" turns tildes already in the text into spaces, uppercases the box and
        ' suppresses the keystroke, so no tilde can be entered.
        If e.KeyChar.ToString = "~" Then
            str = str.Replace("~", " ")
            Sender.Text = str
            e.Handled = True
        ElseIf e.KeyChar.ToString = " " Then
            Exit Sub
        ElseIf e.KeyChar = Chr(13) Then
            Sender.Text = str
        End If

    End Sub

    Private Sub TXTc_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTc.Validated
        ErrorProvider1.SetError(sender, "")
        Dim str As String = sender.text
        Dim SoilSelect As Integer
        SoilSelect = SoilList1.SelectedIndex + 1
        ' The raw text goes into the record through implicit conversion before the Try, so a
        ' conversion failure here is not caught by the block below.
        MySoils(SoilSelect).c = (sender.Text)
        Dim myInt As Integer
        Try
            ' CType to Integer rounds to the nearest whole number, with halves going to even, so
            ' 12.5 sets the trackbar to 12; setting a value outside the trackbar range throws, and
            ' the empty Catch leaves only the stored cohesion updated.
            myInt = CType(MySoils(SoilSelect).c, Integer)
            TRC_C.Value = myInt 'Set Trackbar value.
        Catch ex As Exception
            'do nothing
        End Try
    End Sub


    ' Cohesion: Positive number of 0 or greater
    Private Sub TXTc_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXTc.Validating
        Try
            ' Any exception from ValidateNumber drops to the Catch, which cancels and shows its
            ' message.
            ValidateNumber(sender)
            Dim temp_C As Double
            ' Assigning the text to a Double also throws on non-numeric text, which is caught the
            ' same way.
            temp_C = sender.text


            If temp_C < 0 Then
                ' LangNumber 1 selects the Italian message; every other value uses English.
                If ModMain.LangNumber <> 1 Then
                    Throw New System.Exception("Value must be 0 or greater")
                Else
                    Throw New System.Exception("Valore >= 0")
                End If
            End If
            ' Cnew is the warning threshold and also the value offered to the user; 100 applies
            ' unless the unit system is 2 or higher.
            Dim Cnew As Double = 100
            ' Only soil type row 0 in CBX_SoilType gets the high-cohesion prompt; other types
            ' accept any value of 0 or more.
            If CBX_SoilType.SelectedIndex = 0 Then
                If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem >= 2 Then
                    Cnew = 5
                    ' The base value 5 is scaled by the ratio of two UnitConvert entries and
                    ' rounded to one decimal; with UnitSystem 2 both entries are UnitConvert(1),
                    ' so Cnew stays 5.
                    Cnew = Math.Round(Cnew * UnitConvert(1).c / UnitConvert(MOD_3D_Project.Project3D.GeneralInfo.UnitSystem - 1).c, 1)
                End If
                If temp_C > Cnew Then
                    Dim MyMessage As String = "Possible unreasonable cohesion for a sand layer" & vbCrLf

                    MyMessage = MyMessage & "Would you like to use, c'=" & Cnew & " " & MOD_3D_Project.Project3D.GeneralInfo.UnitC & "?"
                    Dim MyTitle As String = "Warning: Possible Unreasonable Value"
                    If LangNumber = 1 Then
                        'Italian
                        MyMessage = "Il valore di coesione inserito potrebbe non essere realistico." & vbCrLf
                        MyMessage = MyMessage & "Si vuole usare c'=" & Cnew & " " & MOD_3D_Project.Project3D.GeneralInfo.UnitC & "?"
                        MyTitle = MyProgName & ":  Avviso"
                    End If
                    If MsgBox(MyMessage, MsgBoxStyle.YesNo, MyTitle) = MsgBoxResult.Yes Then
                        ' Answering Yes replaces the text with the threshold, which Validated then
                        ' stores; answering No keeps the entered value, since the prompt never
                        ' cancels.
                        sender.text = Cnew
                    End If
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXTSu_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Su.Validated
        ErrorProvider1.SetError(sender, "")
        Dim str As String = sender.text
        Dim SoilSelect As Integer
        SoilSelect = SoilList1.SelectedIndex + 1
        ' The value is stored before the trackbar update, so a trackbar failure, which the empty
        ' Catch swallows, still leaves the new Su in the record.
        MySoils(SoilSelect).Su = (sender.Text)
        Dim Suvalue As Integer
        Try
            Suvalue = CType(MySoils(SoilSelect).Su, Integer)
            TRC_Su.Value = Suvalue 'Set Trackbar value.
        Catch ex As Exception
            'do nothing
        End Try
    End Sub


    ' Undrained Shear Strength: Positive number of 0 or greater
    Private Sub TXTSu_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Su.Validating, TXT_SuStart.Validating
        Dim su As Double
        Try
            ValidatePositiveNumber(sender)
            su = sender.text
            ' This repeats the sign check after ValidatePositiveNumber and uses its own English
            ' message.
            If su < 0 Then
                Throw New System.Exception("Value must be 0 or greater")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXTSuStart_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_SuStart.Validated
        ErrorProvider1.SetError(sender, "")
        Dim str As String = sender.text
        Dim SoilSelect As Integer
        SoilSelect = SoilList1.SelectedIndex + 1
        ' SuStart has no trackbar, so only the record is updated.
        MySoils(SoilSelect).SuStart = (sender.Text)
    End Sub

    Private Sub TXT_fclaySuSVE_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_fClaysSuSVE.Validated
        ErrorProvider1.SetError(sender, "")
        Dim str As String = sender.text
        Dim SoilSelect As Integer
        SoilSelect = SoilList1.SelectedIndex + 1
        MySoils(SoilSelect).fClaySVEslope = (sender.Text)
    End Sub


    Private Sub TXT_fclaySuSVE_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_fClaysSuSVE.Validating
        '        Verify the any value is okay
        Dim sufclaySlopeFactor As Double
        Try
            ValidateNumber(sender)
            ' Assigning the text to a Double throws on non-numeric input, so this line works as a
            ' numeric check on top of ValidateNumber; no range is enforced.
            sufclaySlopeFactor = sender.text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXTFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTfr.Validated
        ErrorProvider1.SetError(sender, "")
        Dim str As String = sender.text
        Dim SoilSelect As Integer
        Dim FR As Double
        SoilSelect = SoilList1.SelectedIndex + 1
        ' The text was accepted by TXTFr_Validating, so it converts to a number here.
        FR = sender.Text
        Dim FRpeak, FRcv As Double
        Try
            ' The peak and constant-volume boxes may show "Omitted", which fails conversion; each
            ' then falls back to FR, so an omitted angle equals the friction angle.
            FRpeak = CType(TXT_FRpeak.Text, Double)
        Catch ex As Exception
            FRpeak = FR
        End Try
        Try
            FRcv = CType(TXT_FRcv.Text, Double)
        Catch ex As Exception
            FRcv = FR
        End Try
        ' Recheck_SoilKlat must run before FR is stored, because it compares the new angle with
        ' the old MySoils FR to decide whether ratios need recomputing; storing first would make
        ' them equal and skip the recalculation.
        Recheck_SoilKlat(SoilSelect, FR, FRcv, FRpeak)
        MySoils(SoilSelect).FR = (sender.Text)
        TXT_KaCV.Text = MySoils(SoilSelect).KaCV
        TXT_KaP.Text = MySoils(SoilSelect).KaP
        TXT_KpCV.Text = MySoils(SoilSelect).KpCV
        TXT_KpP.Text = MySoils(SoilSelect).KpP
        TXT_KoNC.Text = MySoils(SoilSelect).KoNC
        Try
            ' The trackbar takes the integer-rounded angle; an out-of-range value is ignored and
            ' the stored angle is kept.
            TRC_Fr.Value = CType(MySoils(SoilSelect).FR, Integer) 'Set Trackbar value.
        Catch ex As Exception
            'do nothing
        End Try
    End Sub


    ' Soil effective Friction angle: Positive number of 0 or greater
    Private Sub TXTFr_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXTfr.Validating
        '        Verify the Soil effective Friction angle is Positive and not Abstract Empty
        Dim fr As Double
        Dim frmax As Double
        Try
            ValidateNumber(sender)
            fr = sender.text
            If fr < 0 Then
                If ModMain.LangNumber <> 1 Then
                    Throw New System.Exception("Friction angle must be greater than 0.")
                Else
                    Throw New System.Exception("Angolo di attrito >=0")
                End If
            End If
            Dim FRnew As Double
            FRnew = sender.text
            ' 50 is the warning ceiling: entering 55 asks whether to use 50, and Yes rewrites the
            ' box before Validated stores it.
            frmax = 50
            If FRnew > frmax Then
                Dim MyMessage As String = "Possible unreasonable effective friction angle for soil type" & vbCrLf

                MyMessage = MyMessage & "Would you like to use, FR'=" & frmax & "?"
                Dim MyTitle As String = "Warning: Possible Unreasonable Value"
                If LangNumber = 1 Then
                    'Italian
                    MyMessage = "Il valore di angolo di attrito inserito potrebbe non essere realistico." & vbCrLf
                    MyMessage = MyMessage & " Si vuole usare FR=" & frmax & "?"
                    MyTitle = MyProgName & ":  Avviso"
                End If
                If MsgBox(MyMessage, MsgBoxStyle.YesNo, MyTitle) = MsgBoxResult.Yes Then
                    sender.text = frmax
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Sets FR, FRpeak and FRcv for soil n from the three passed angles, recomputes Ka, Kp and KoNC
    ''' when CHK_Auto_KaKP is ticked and an angle has changed, then refreshes every friction and
    ''' ratio box. Callers must pass the new angles before writing them to the record, since the old
    ''' record values are what the changes are detected against. CHK_Caquot_KeriselKP switches Kp
    ''' from Rankine_Kp to Kp_ButteeTable, while Ka always comes from Rankine_Ka.
    ''' </summary>
    Private Sub Recheck_SoilKlat(ByRef n As Integer, ByVal FRnew As Double, ByVal FRcvNew As Double, ByVal FRpeakNew As Double)
        'this code assumes updated FRnew, FRcvNew, and FRpeakNew has already been returned from numericupdown inputs, if earlier value used
        'code returns new values for ratios KaCV, KaP, KoNC, KpCV, KpP, unless changed;
        Dim FRin As Double = FRnew
        Dim FRold As Double = MySoils(n).FR
        Dim FRholdCV As Double
        Dim FRholdP As Double
        Dim Kpcv, Kpp, Kacv, Kap, KoNC As Double
        Dim FRcvOld As Double
        Dim FRpOld As Double
        Dim FRtest As Boolean
        Dim FRpInput As Boolean
        ' SoilType 1 takes the second branch, which tracks FRcv and FRpeak changes separately;
        ' every other type recomputes only when FR itself changes.
        If MySoils(n).SoilType <> 1 Then
            If CHK_Auto_KaKP.Checked And FRin <> MySoils(n).FR Then
                MySoils(n).FR = FRin
                If CHK_Caquot_KeriselKP.Checked = False Then
                    Kap = MODsoils.Rankine_Ka(FRin)
                    Kpp = MODsoils.Rankine_Kp(FRin)
                    Kacv = MODsoils.Rankine_Ka(MySoils(n).FRcv)
                    Kpcv = MODsoils.Rankine_Kp(MySoils(n).FRcv)
                Else
                    Kap = MODsoils.Rankine_Ka(FRin)
                    FRcvOld = 0
                    FRpOld = 0
                    FRtest = False
                    FRpInput = True
                    ' Both table calls here pass zeros in the first two positions and False, True
                    ' in the last two, so they differ only in the angle supplied.
                    Kpp = MODsoils.Kp_ButteeTable(FRcvOld, FRpOld, FRin, FRtest, FRpInput)
                    Kacv = MODsoils.Rankine_Ka(MySoils(n).FRcv)
                    FRpOld = 0
                    FRcvOld = 0
                    FRpInput = False
                    FRtest = True
                    Kpcv = MODsoils.Kp_ButteeTable(FRpOld, FRcvOld, MySoils(n).FRcv, FRpInput, FRtest)
                End If
                MySoils(n).KaP = Math.Round(Kap, 3)
                MySoils(n).KpP = Math.Round(Kpp, 3)
                ' KoNC = 1 - sin(FR) with FR in degrees; for FR 30 this gives 1 - 0.5 = 0.5.
                KoNC = 1 - Math.Sin(MySoils(n).FR * Math.PI / 180)
                ' FRold is the angle before this edit; a peak or constant-volume angle that
                ' matched it was standing in for FR and is moved along with it.
                If FRold = MySoils(n).FRpeak Then MySoils(n).FRpeak = MySoils(n).FR
                If FRold = MySoils(n).FRcv Then
                    ' When FRcv equalled the old FR, the constant-volume ratios take the new
                    ' peak-angle values, which keeps the two sets identical.
                    MySoils(n).KaCV = Math.Round(Kap, 3)
                    MySoils(n).KpCV = Math.Round(Kpp, 3)
                    MySoils(n).FRpeak = MySoils(n).FR
                End If
                MySoils(n).KoNC = Math.Round(KoNC, 3)
            End If
            ' Whatever the automatic step did, the three angles end as the values passed in.
            MySoils(n).FR = FRnew
            MySoils(n).FRpeak = FRpeakNew
            MySoils(n).FRcv = FRcvNew
        ElseIf MySoils(n).SoilType = 1 Then
            If CHK_Auto_KaKP.Checked = True Then
                FRholdCV = MySoils(n).FRcv
                FRholdP = MySoils(n).FRpeak
                KoNC = MySoils(n).KoNC
                'First test if FR input in Project menu changed FR value;
                If FRin <> MySoils(n).FR Then
                    MySoils(n).FR = FRin
                    KoNC = 1 - Math.Sin(MySoils(n).FR * Math.PI / 180)
                Else
                    KoNC = MySoils(n).KoNC
                End If
                ' The constant-volume ratios are recomputed only when the new FRcv differs from
                ' the held value; FRpeak is set to FRcvNew here, and the peak block below replaces
                ' it when the peak angle also changed.
                If FRholdCV <> FRcvNew Then
                    If CHK_Caquot_KeriselKP.Checked = False Then
                        Kacv = MODsoils.Rankine_Ka(FRcvNew)
                        Kpcv = MODsoils.Rankine_Kp(FRcvNew)
                    Else
                        Kacv = MODsoils.Rankine_Ka(FRcvNew)
                        FRcvOld = 0
                        FRpOld = 0
                        FRtest = False
                        FRpInput = True
                        Kpcv = MODsoils.Kp_ButteeTable(FRcvOld, FRpOld, FRcvNew, FRtest, FRpInput)
                    End If
                    MySoils(n).KaCV = Math.Round(Kacv, 3)
                    MySoils(n).KpCV = Math.Round(Kpcv, 3)
                    MySoils(n).FRpeak = FRcvNew
                End If
                ' The peak ratios follow the same pattern with FRpeakNew.
                If FRholdP <> FRpeakNew Then
                    If CHK_Caquot_KeriselKP.Checked = False Then
                        Kap = MODsoils.Rankine_Ka(FRpeakNew)
                        Kpp = MODsoils.Rankine_Kp(FRpeakNew)
                    Else
                        Kap = MODsoils.Rankine_Ka(FRpeakNew)
                        'Rankine Ka or Kp not valid for FR greater than PI/2 - FRmin, so rarely valid, for FR~50, must be ~47.5-43 = 4.5%
                        FRpOld = 0
                        FRcvOld = 0
                        FRpInput = False
                        FRtest = True
                        Kpp = MODsoils.Kp_ButteeTable(FRpOld, FRcvOld, FRpeakNew, FRpInput, FRtest)
                    End If
                    MySoils(n).KaP = Math.Round(Kap, 3)
                    MySoils(n).KpP = Math.Round(Kpp, 3)
                    MySoils(n).FRpeak = FRpeakNew
                End If
                MySoils(n).KoNC = Math.Round(KoNC, 3)
            End If
            MySoils(n).FR = FRnew
            MySoils(n).FRpeak = FRpeakNew
            ' This comparison has to run before FRcv is overwritten two lines below; a changed
            ' FRcv of 30 gives KoNC 0.5, stored here without the rounding used inside the
            ' automatic block.
            If FRcvNew <> MySoils(n).FRcv Then
                KoNC = 1 - Math.Sin(FRcvNew * Math.PI / 180)
            Else
                KoNC = MySoils(n).KoNC
            End If
            MySoils(n).KoNC = KoNC
            MySoils(n).FRcv = FRcvNew
        End If
        ' yAngle is the peak minus constant-volume angle; for peak 36 and constant-volume 32 it is
        ' 4.
        MySoils(n).yAngle = MySoils(n).FRpeak - MySoils(n).FRcv
        TXTfr.Text = MySoils(n).FR
        ' An angle equal to FR is shown as "Omitted"; the Validated handlers turn "Omitted" back
        ' into FR, so the display round-trips to the same values.
        If MySoils(n).FRcv <> MySoils(n).FR Then
            TXT_FRcv.Text = MySoils(n).FRcv
        Else
            TXT_FRcv.Text = "Omitted"
        End If
        If MySoils(n).FRpeak <> MySoils(n).FR Then
            TXT_FRpeak.Text = MySoils(n).FRpeak
        Else
            TXT_FRpeak.Text = "Omitted"
        End If
        TXT_KaCV.Text = MySoils(n).KaCV
        TXT_KaP.Text = MySoils(n).KaP
        TXT_KpCV.Text = MySoils(n).KpCV
        TXT_KpP.Text = MySoils(n).KpP
        TXT_KoNC.Text = MySoils(n).KoNC
    End Sub
    ''' <summary>
    ''' Values that fail conversion into the record are ignored, which leaves the previous FRu in
    ''' place.
    ''' </summary>
    Private Sub TXT_FRu_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Fru.Validated
        ErrorProvider1.SetError(sender, "")
        Dim SoilSelect As Integer
        Dim STRfru As String = sender.text
        SoilSelect = SoilList1.SelectedIndex + 1
        Try
            MySoils(SoilSelect).FRu = STRfru
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    Private Sub TXT_FrCV_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_FRcv.Validated
        ErrorProvider1.SetError(sender, "")
        Dim SoilSelect As Integer
        Dim strfrCV As String = sender.text
        SoilSelect = SoilList1.SelectedIndex + 1
        Dim FR, FRcv, FRp As Double
        Try
            ' If TXTfr does not convert, FR keeps its default of 0, and the fallbacks below then
            ' also use 0.
            FR = CType(TXTfr.Text, Double)
        Catch ex As Exception
        End Try
        Try
            FRp = CType(TXT_FRpeak.Text, Double)
        Catch ex As Exception
            FRp = FR
        End Try
        ' "Omitted" in the constant-volume box fails conversion and becomes FR, so
        ' Recheck_SoilKlat treats it as equal to the friction angle.
        Try
            FRcv = CType(TXT_FRcv.Text, Double)
        Catch ex As Exception
            FRcv = FR
        End Try
        ' Next lines reset Kp and Ka for new FRcv value
        'need to set FR,FRCV, and FRpeak value before recheck soilklat
        Recheck_SoilKlat(SoilSelect, FR, FRcv, FRp)
    End Sub

    ''' <summary>
    ''' Shared by the FRu and FRcv boxes; an empty entry is normalised to "Omitted" and accepted
    ''' without a numeric check.
    ''' </summary>
    Private Sub TXT_FRcv_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Fru.Validating, TXT_FRcv.Validating
        ' Verify the friction angle is a number of 0 or greater, or omitted
        Try
            Dim str As String = ""
            str = sender.text
            If str = "" Or str = "Omitted" Then
                sender.text = "Omitted"
            Else

                ValidateNumber(sender)
                Dim t As Double
                ' This converts the main friction box too, so non-numeric text there also cancels
                ' validation of this box.
                Dim fr As Double = CType(TXTfr.Text, Double)
                t = sender.text
                ' The angle only has to be 0 or more; it is not compared with the main friction
                ' angle.
                If t < 0 Then Throw New System.Exception("Constant shear friction angle >=0")
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

End Class
End Namespace
