' Lets the user edit statistical settings for each soil before they are committed to the project:
' standard deviations, lower (LIMmD) and upper (LIMmU) limits, variation flags, a percentage
' switch and distribution choices. The parameterless constructor loads the project soils into the
' working array MySoils, fills SoilsList and the controls, and then blocks in ShowDialog until OK
' or Cancel hides the form. List position k always maps to MySoils(k + 1), because slot 0 is kept
' out of the list. Each text box is checked in its Validating handler and stored into the selected
' soil in its Validated handler, and checkboxes and combo boxes store when the user changes them.
' Only BTNOk_Click, through GetSoilStats, writes MySoils back to Project3D.Soils.
Namespace DEEPEX2014
Public Class FRM_SoilStatistics
    ''' <summary>
    ''' Highest soil index in MySoils. Slot 0 is not one of the listed soils, so a soil Count of 4
    ''' gives 3.
    ''' </summary>
    Dim MyNsoils As Integer
    ''' <summary>
    ''' Working soils indexed 1 to MyNsoils, matching Project3D.Soils. Every handler edits the entry
    ''' at SoilsList.SelectedIndex + 1, and nothing reaches the project until GetSoilStats runs.
    ''' </summary>
    Dim MySoils() As MODsoils.Soil

    ''' <summary>
    ''' Builds the form only to register its controls in the given XML for translation. It loads no
    ''' soils and does not show the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        InitializeComponent()
        InitFormLocale()
        'add translation functionality
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

    End Sub

    ''' <summary>
    ''' Order matters here. The soils are loaded first. UpdateSoilsForm must fill SoilsList before
    ''' SelectedIndex is set. ShowDialog comes last, so the constructor returns only after the form
    ''' has been hidden.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        MyNsoils = Project3D.Soils.Count - 1 'Number of soil materials 
        ' The array is sized to cover slot 0 plus every project soil, so the copy loop below never
        ' runs past its end.
        ReDim MySoils(MyNsoils)
        MySoils(0) = New MODsoils.Soil(False)

        Dim i As Integer
        For i = 1 To MyNsoils
            Project3D.Soils(i).CopyTo(MySoils(i), True, True)
        Next

        ' The empty Try blocks let the dialog open even when there are no soils. In that case
        ' UpdateForm(1) would index past the array, and setting SelectedIndex = 0 on an empty list
        ' would throw.
        Try
            UpdateSoilsForm(1)
        Catch ex As Exception
        End Try

        Try
            UpdateForm(1)
        Catch ex As Exception

        End Try

        Try
            ' Selecting the first item raises SoilsList_SelectedIndexChanged, which loads soil 1
            ' again with a valid selection in place. Handlers fired by that load then write into
            ' soil 1.
            SoilsList.SelectedIndex = 0
        Catch ex As Exception
        End Try

        ' ShowDialog blocks here. It returns when BTNOk_Click or BTNCancel_Click calls Hide,
        ' because hiding a modal form ends its dialog.
        ShowDialog()

    End Sub

    ''' <summary>
    ''' Rebuilds SoilsList from Project3D.Soils, one entry for each soil from 1 to MODsoils.Nsoils,
    ''' so list position k names soil k + 1. The loop reuses the parameter as its counter, so the
    ''' value passed in has no effect.
    ''' </summary>
    Sub UpdateSoilsForm(ByVal i As Integer)

        Dim nSoils As Integer
        nSoils = MODsoils.Nsoils

        ' Clearing the list can leave the selection at -1. SoilsList_SelectedIndexChanged skips
        ' that value through its i >= 1 test.
        SoilsList.Items.Clear()
        ' ReDim without Preserve discards the array filled in the constructor. MySoils is resized
        ' from MODsoils.Nsoils and refilled from the project here, and slot 0 is left at its
        ' default.
        ReDim MySoils(nSoils)

        MyNsoils = MODsoils.Nsoils
        For i = 1 To nSoils
            SoilsList.Items.Add(Project3D.Soils(i).Name)
            ' Assigns the project entry directly, instead of calling CopyTo as the constructor
            ' does.
            MySoils(i) = Project3D.Soils(i)
        Next

    End Sub

    ''' <summary>
    ''' Loads soil i into every control: the standard-deviation boxes, the lower and upper limit
    ''' boxes, the checkboxes and the distribution combo boxes. It then enables or disables each
    ''' parameter's inputs from its checkbox. Numeric fields become text through implicit
    ''' conversion.
    ''' </summary>
    Sub UpdateForm(ByVal i As Integer)

        TXT_STD_c.Text = MySoils(i).STD_c
        TXT_STD_fr.Text = MySoils(i).STD_Fr
        TXT_STD_Su.Text = MySoils(i).STD_Su
        TXT_STD_E.Text = MySoils(i).STD_E
        TXT_STD_K.Text = MySoils(i).STD_K
        TXT_STD_mE.Text = MySoils(i).STD_mE
        TXT_STD_Rur.Text = MySoils(i).STD_Rur
        TXT_STD_Kx.Text = MySoils(i).STD_Kx
        TXT_STD_Kz.Text = MySoils(i).STD_Kz

        TXT_LIMmD_c.Text = MySoils(i).LIMmD_c
        TXT_LIMmD_fr.Text = MySoils(i).LIMmD_Fr
        TXT_LIMmD_Su.Text = MySoils(i).LIMmD_Su
        TXT_LIMmD_E.Text = MySoils(i).LIMmD_E
        TXT_LIMmD_K.Text = MySoils(i).LIMmD_K
        TXT_LIMmD_mE.Text = MySoils(i).LIMmD_mE
        TXT_LIMmD_Rur.Text = MySoils(i).LIMmD_Rur
        TXT_LIMmD_Kx.Text = MySoils(i).LIMmD_Kx
        TXT_LIMmD_Kz.Text = MySoils(i).LIMmD_Kz

        TXT_LIMmU_c.Text = MySoils(i).LIMmU_c
        TXT_LIMmU_fr.Text = MySoils(i).LIMmU_Fr
        TXT_LIMmU_Su.Text = MySoils(i).LIMmU_Su
        TXT_LIMmU_E.Text = MySoils(i).LIMmU_E
        TXT_LIMmU_K.Text = MySoils(i).LIMmU_K
        TXT_LIMmU_mE.Text = MySoils(i).LIMmU_mE
        TXT_LIMmU_Rur.Text = MySoils(i).LIMmU_Rur
        TXT_LIMmU_Kx.Text = MySoils(i).LIMmU_Kx
        TXT_LIMmU_Kz.Text = MySoils(i).LIMmU_Kz

        TXT_STD_c.Text = MySoils(i).STD_c
        TXT_STD_fr.Text = MySoils(i).STD_Fr
        TXT_STD_Su.Text = MySoils(i).STD_Su
        TXT_STD_E.Text = MySoils(i).STD_E
        TXT_STD_K.Text = MySoils(i).STD_K
        TXT_STD_mE.Text = MySoils(i).STD_mE
        TXT_STD_Rur.Text = MySoils(i).STD_Rur

        ' Setting Checked in code raises CheckedChanged, which toggles LAB_PER. It does not raise
        ' Click, so CHK_PerCent_Click does not write the value back while a soil is loading.
        CHK_PerCent.Checked = MySoils(i).Use_Percentages

        ' Each Checked value that actually changes raises that checkbox's CheckedChanged handler,
        ' which writes the flag to MySoils(SelectedIndex + 1). When this method is called from
        ' SoilsList_SelectedIndexChanged, that entry is soil i, so the same value is written back.
        CHK_c.Checked = MySoils(i).VAR_C
        CHK_Fr.Checked = MySoils(i).VAR_FR
        CHK_Su.Checked = MySoils(i).VAR_Su
        CHK_E.Checked = MySoils(i).VAR_E
        CHK_K.Checked = MySoils(i).VAR_K
        CHK_mE.Checked = MySoils(i).VAR_mE
        CHK_Rur.Checked = MySoils(i).VAR_Rur
        CHK_Kx.Checked = MySoils(i).VAR_Kx
        CHK_Kz.Checked = MySoils(i).VAR_Kz

        ' The global combo index equals the stored value, but each per-parameter combo is shifted
        ' by one, so a stored -1 shows as item 0. Math.Max keeps the index from going below 0. For
        ' example, a stored 2 selects item 3 and a stored -5 selects item 0. Setting SelectedIndex
        ' in code does not raise SelectionChangeCommitted, so loading writes nothing back.
        CBX_Distribution.SelectedIndex = Math.Max(MySoils(i).DistributionTypeGlobal, 0)
        CBX_DIST_FR.SelectedIndex = Math.Max(MySoils(i).DistributionType_FR + 1, 0)
        CBX_DIST_c.SelectedIndex = Math.Max(MySoils(i).DistributionType_C + 1, 0)
        CBX_DIST_SU.SelectedIndex = Math.Max(MySoils(i).DistributionType_Su + 1, 0)
        CBX_DIST_E.SelectedIndex = Math.Max(MySoils(i).DistributionType_E + 1, 0)
        CBX_DIST_K.SelectedIndex = Math.Max(MySoils(i).DistributionType_K + 1, 0)
        CBX_DIST_Kx.SelectedIndex = Math.Max(MySoils(i).DistributionType_Kx + 1, 0)
        CBX_DIST_Kz.SelectedIndex = Math.Max(MySoils(i).DistributionType_Kz + 1, 0)

        ' CheckedChanged fires only when the state changes. A checkbox already in the right state
        ' from the previous soil would therefore not update its group, so this block sets the
        ' enabling for every parameter regardless. The mE and Rur groups have no distribution
        ' combo.
        Dim Val As Boolean

        If CHK_Fr.Checked = True Then Val = True Else Val = False
        TXT_STD_fr.Enabled = Val
        TXT_LIMmD_fr.Enabled = Val
        TXT_LIMmU_fr.Enabled = Val
        CBX_DIST_FR.Enabled = Val

        If CHK_c.Checked = True Then Val = True Else Val = False
        TXT_STD_c.Enabled = Val
        TXT_LIMmD_c.Enabled = Val
        TXT_LIMmU_c.Enabled = Val
        CBX_DIST_c.Enabled = Val

        If CHK_Su.Checked = True Then Val = True Else Val = False
        TXT_STD_Su.Enabled = Val
        TXT_LIMmD_Su.Enabled = Val
        TXT_LIMmU_Su.Enabled = Val
        CBX_DIST_SU.Enabled = Val

        If CHK_E.Checked = True Then Val = True Else Val = False
        TXT_STD_E.Enabled = Val
        TXT_LIMmD_E.Enabled = Val
        TXT_LIMmU_E.Enabled = Val
        CBX_DIST_E.Enabled = Val

        If CHK_K.Checked = True Then Val = True Else Val = False
        TXT_STD_K.Enabled = Val
        TXT_LIMmD_K.Enabled = Val
        TXT_LIMmU_K.Enabled = Val
        CBX_DIST_K.Enabled = Val

        If CHK_mE.Checked = True Then Val = True Else Val = False
        TXT_STD_mE.Enabled = Val
        TXT_LIMmD_mE.Enabled = Val
        TXT_LIMmU_mE.Enabled = Val

        If CHK_Rur.Checked = True Then Val = True Else Val = False
        TXT_STD_Rur.Enabled = Val
        TXT_LIMmD_Rur.Enabled = Val
        TXT_LIMmU_Rur.Enabled = Val

        If CHK_Kx.Checked = True Then Val = True Else Val = False
        TXT_STD_Kx.Enabled = Val
        TXT_LIMmD_Kx.Enabled = Val
        TXT_LIMmU_Kx.Enabled = Val
        CBX_DIST_Kx.Enabled = Val

        If CHK_Kz.Checked = True Then Val = True Else Val = False
        TXT_STD_Kz.Enabled = Val
        TXT_LIMmD_Kz.Enabled = Val
        TXT_LIMmU_Kz.Enabled = Val
        CBX_DIST_Kz.Enabled = Val

    End Sub

    ''' <summary>
    ''' Used by the standard-deviation boxes. Empty text, non-numeric text and values below zero
    ''' each throw with a message that the Validating handler shows, while zero passes. For example,
    ''' "-0.5" passes IsNumeric but fails the sign test, and "abc" stops at IsNumeric. The sender is
    ''' late-bound, so any control with a Text property works.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        Dim val As Double
        Dim valStr As String
        Dim valBool As Boolean

        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If

        'Compare text entered into the textbox, attempting to convert the
        'text into a number
        valStr = sender.Text
        valBool = IsNumeric(valStr)
        If valBool = False Then
            Throw New Exception("Enter a numeric value")
        End If

        If valBool Then
            ' CDbl keeps the fraction, so any value below zero is rejected. A conversion error
            ' throws, which the caller shows as the error.
            val = CDbl(sender.Text)
            If val < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Used by the limit boxes. Empty text is replaced with "0" and accepted, and any numeric text
    ''' passes, including negative values. Only non-numeric text throws.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        Dim valStr As String
        Dim valBool As Boolean

        If sender.Text.Length = 0 Then
            ' Because "0" is written during Validating, the matching Validated handler then stores
            ' 0 instead of an empty string.
            sender.Text = "0"
            Exit Sub
        End If

        'Compare text entered into the textbox, attempting to convert the
        'text into a number
        valStr = sender.Text
        valBool = IsNumeric(valStr)
        If valBool = False Then
            Throw New Exception("Enter a numeric value")
        End If

    End Sub

    ''' <summary>
    ''' Runs only after Validating succeeds, because setting e.Cancel keeps focus in the box and
    ''' suppresses Validated. It clears the error icon and stores the text in the selected soil
    ''' through implicit conversion. valStr is not read afterwards.
    ''' </summary>
    Private Sub TXT_fr_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_STD_fr.Validated

        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        ' List position k maps to MySoils(k + 1). For example, the third item (index 2) edits soil
        ' 3, and with no selection the index becomes 0.
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).STD_Fr = sender.Text

    End Sub

    ''' <summary>
    ''' A failed check sets e.Cancel, which holds focus in the box until the text is valid, and
    ''' shows the exception message on the error icon. Every standard-deviation box below repeats
    ''' this pairing.
    ''' </summary>
    Private Sub TXT_fr_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_STD_fr.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same Validated pattern as above, storing into STD_c.
    ''' </summary>
    Private Sub TXT_c_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_STD_c.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).STD_c = sender.Text
    End Sub

    Private Sub TXT_c_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_STD_c.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_Su_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_STD_Su.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).STD_Su = sender.Text
    End Sub

    Private Sub TXT_Su_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_STD_Su.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_E_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_STD_E.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).STD_E = sender.Text
    End Sub

    Private Sub TXT_E_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_STD_E.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' STD_K follows the same store-on-Validated step, so the field changes only once the text has
    ''' passed ValidatePositiveNumber.
    ''' </summary>
    Private Sub TXT_K_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_STD_K.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).STD_K = sender.Text
    End Sub

    Private Sub TXT_K_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_STD_K.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The Kx and Kz deviation boxes use the same checks and storage as the others.
    ''' </summary>
    Private Sub TXT_Kx_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_STD_Kx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).STD_Kx = sender.Text
    End Sub

    Private Sub TXT_Kx_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_STD_Kx.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_Kz_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_STD_Kz.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).STD_Kz = sender.Text
    End Sub

    Private Sub TXT_Kz_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_STD_Kz.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_mE_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_STD_mE.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).STD_mE = sender.Text
    End Sub

    Private Sub TXT_mE_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_STD_mE.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The last standard-deviation pair. From here on, the limit boxes use ValidateNumber instead.
    ''' </summary>
    Private Sub TXT_Rur_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_STD_Rur.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).STD_Rur = sender.Text
    End Sub

    Private Sub TXT_Rur_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_STD_Rur.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The lower-limit boxes follow the same Validated/Validating pairing but validate with
    ''' ValidateNumber. An empty box is stored as 0, and negative limits are accepted.
    ''' </summary>
    Private Sub TXT_LIMmD_fr_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmD_fr.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmD_Fr = sender.Text
    End Sub

    ''' <summary>
    ''' Failure handling is identical to the deviation boxes: focus stays put and the message
    ''' appears on the error icon.
    ''' </summary>
    Private Sub TXT_LIMmD_fr_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmD_fr.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the lower limit for c into the soil at SelectedIndex + 1.
    ''' </summary>
    Private Sub TXT_LIMmD_c_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmD_c.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmD_c = sender.Text
    End Sub

    Private Sub TXT_LIMmD_c_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmD_c.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LIMmD_Su_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmD_Su.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmD_Su = sender.Text
    End Sub

    Private Sub TXT_LIMmD_Su_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmD_Su.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LIMmD_E_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmD_E.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmD_E = sender.Text
    End Sub

    Private Sub TXT_LIMmD_E_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmD_E.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LIMmD_K_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmD_K.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmD_K = sender.Text
    End Sub

    Private Sub TXT_LIMmD_K_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmD_K.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LIMmD_mE_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmD_mE.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmD_mE = sender.Text
    End Sub

    Private Sub TXT_LIMmD_mE_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmD_mE.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LIMmD_Rur_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmD_Rur.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmD_Rur = sender.Text
    End Sub

    Private Sub TXT_LIMmD_Rur_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmD_Rur.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LIMmD_Kx_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmD_Kx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmD_Kx = sender.Text
    End Sub

    Private Sub TXT_LIMmD_Kx_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmD_Kx.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LIMmD_Kz_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmD_Kz.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmD_Kz = sender.Text
    End Sub

    Private Sub TXT_LIMmD_Kz_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmD_Kz.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The upper-limit boxes repeat the lower-limit pattern, storing into the LIMmU fields. Each
    ''' box is validated on its own.
    ''' </summary>
    Private Sub TXT_LIMmU_fr_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmU_fr.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmU_Fr = sender.Text
    End Sub

    ''' <summary>
    ''' ValidateNumber here too, so an empty upper limit becomes 0 before it is stored.
    ''' </summary>
    Private Sub TXT_LIMmU_fr_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmU_fr.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LIMmU_c_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmU_c.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmU_c = sender.Text
    End Sub

    Private Sub TXT_LIMmU_c_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmU_c.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LIMmU_Su_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmU_Su.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmU_Su = sender.Text
    End Sub

    Private Sub TXT_LIMmU_Su_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmU_Su.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LIMmU_E_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmU_E.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmU_E = sender.Text
    End Sub

    Private Sub TXT_LIMmU_E_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmU_E.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LIMmU_K_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmU_K.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmU_K = sender.Text
    End Sub

    Private Sub TXT_LIMmU_K_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmU_K.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LIMmU_Kx_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmU_Kx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmU_Kx = sender.Text
    End Sub

    Private Sub TXT_LIMmU_Kx_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmU_Kx.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the upper Kz limit. The value takes effect in the project only when OK is pressed.
    ''' </summary>
    Private Sub TXT_LIMmU_Kz_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmU_Kz.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmU_Kz = sender.Text
    End Sub

    Private Sub TXT_LIMmU_Kz_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmU_Kz.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LIMmU_mE_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmU_mE.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmU_mE = sender.Text
    End Sub

    Private Sub TXT_LIMmU_mE_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmU_mE.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_LIMmU_Rur_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_LIMmU_Rur.Validated
        ErrorProvider1.SetError(sender, "")
        Dim valStr As String
        valStr = sender.text
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).LIMmU_Rur = sender.Text
    End Sub

    Private Sub TXT_LIMmU_Rur_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_LIMmU_Rur.Validating
        Try
            ValidateNumber(sender)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Copies the selected soil's standard deviations, limits, variation flags and percentage
    ''' switch onto every other listed soil in MySoils. For example, with 3 soils and the second
    ''' item selected, iSoil is 2, and soils 1 and 3 are overwritten. The controls need no refresh
    ''' because the selected soil itself is unchanged, and the project is untouched until OK.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim i, nSoils, iSoil As Integer
        nSoils = SoilsList.Items.Count
        iSoil = SoilsList.SelectedIndex + 1
        For i = 1 To nSoils
            If i <> iSoil Then
                MySoils(i).STD_Fr = MySoils(iSoil).STD_Fr
                MySoils(i).STD_c = MySoils(iSoil).STD_c
                MySoils(i).STD_Su = MySoils(iSoil).STD_Su
                MySoils(i).STD_E = MySoils(iSoil).STD_E
                MySoils(i).STD_mE = MySoils(iSoil).STD_mE
                MySoils(i).STD_K = MySoils(iSoil).STD_K
                MySoils(i).STD_Rur = MySoils(iSoil).STD_Rur

                MySoils(i).LIMmD_Fr = MySoils(iSoil).LIMmD_Fr
                MySoils(i).LIMmU_Fr = MySoils(iSoil).LIMmU_Fr
                MySoils(i).LIMmD_c = MySoils(iSoil).LIMmD_c
                MySoils(i).LIMmU_c = MySoils(iSoil).LIMmU_c
                MySoils(i).LIMmD_Su = MySoils(iSoil).LIMmD_Su
                MySoils(i).LIMmU_Su = MySoils(iSoil).LIMmU_Su
                MySoils(i).LIMmD_E = MySoils(iSoil).LIMmD_E
                MySoils(i).LIMmU_E = MySoils(iSoil).LIMmU_E
                MySoils(i).LIMmD_K = MySoils(iSoil).LIMmD_K
                MySoils(i).LIMmU_K = MySoils(iSoil).LIMmU_K
                MySoils(i).LIMmD_mE = MySoils(iSoil).LIMmD_mE
                MySoils(i).LIMmU_mE = MySoils(iSoil).LIMmU_mE
                ' LIMmL_Rur is copied as well, although no control on this form edits it.
                MySoils(i).LIMmL_Rur = MySoils(iSoil).LIMmL_Rur
                MySoils(i).LIMmD_Rur = MySoils(iSoil).LIMmD_Rur
                MySoils(i).LIMmU_Rur = MySoils(iSoil).LIMmU_Rur

                ' The variation flags are copied but the distribution types are not, so each soil
                ' keeps its own combo choices.
                MySoils(i).VAR_FR = MySoils(iSoil).VAR_FR
                MySoils(i).VAR_C = MySoils(iSoil).VAR_C
                MySoils(i).VAR_Su = MySoils(iSoil).VAR_Su
                MySoils(i).VAR_E = MySoils(iSoil).VAR_E
                MySoils(i).VAR_K = MySoils(iSoil).VAR_K
                MySoils(i).VAR_mE = MySoils(iSoil).VAR_mE
                MySoils(i).VAR_Rur = MySoils(iSoil).VAR_Rur

                MySoils(i).Use_Percentages = MySoils(iSoil).Use_Percentages
            End If
        Next

    End Sub

    ''' <summary>
    ''' Enables or disables this parameter's deviation box, limit boxes and distribution combo to
    ''' match the checkbox, then stores the flag in the selected soil. With no selection the flag
    ''' goes to slot 0.
    ''' </summary>
    Private Sub CHK_Fr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Fr.CheckedChanged
        Dim Val As Boolean
        If CHK_Fr.Checked = True Then Val = True Else Val = False
        TXT_STD_fr.Enabled = Val
        TXT_LIMmD_fr.Enabled = Val
        TXT_LIMmU_fr.Enabled = Val
        CBX_DIST_FR.Enabled = Val
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).VAR_FR = Val
    End Sub

    ''' <summary>
    ''' Same toggle-and-store pattern for the c group.
    ''' </summary>
    Private Sub CHK_c_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_c.CheckedChanged
        Dim Val As Boolean
        If CHK_c.Checked = True Then Val = True Else Val = False
        TXT_STD_c.Enabled = Val
        TXT_LIMmD_c.Enabled = Val
        TXT_LIMmU_c.Enabled = Val
        CBX_DIST_c.Enabled = Val

        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).VAR_C = Val
    End Sub

    Private Sub CHK_Su_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Su.CheckedChanged
        Dim Val As Boolean
        If CHK_Su.Checked = True Then Val = True Else Val = False
        TXT_STD_Su.Enabled = Val
        TXT_LIMmD_Su.Enabled = Val
        TXT_LIMmU_Su.Enabled = Val
        CBX_DIST_SU.Enabled = Val

        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).VAR_Su = Val
    End Sub

    Private Sub CHK_E_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_E.CheckedChanged
        Dim Val As Boolean
        If CHK_E.Checked = True Then Val = True Else Val = False
        TXT_STD_E.Enabled = Val
        TXT_LIMmD_E.Enabled = Val
        TXT_LIMmU_E.Enabled = Val
        CBX_DIST_E.Enabled = Val

        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).VAR_E = Val
    End Sub

    Private Sub CHK_K_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_K.CheckedChanged
        Dim Val As Boolean
        If CHK_K.Checked = True Then Val = True Else Val = False
        TXT_STD_K.Enabled = Val
        TXT_LIMmD_K.Enabled = Val
        TXT_LIMmU_K.Enabled = Val
        CBX_DIST_K.Enabled = Val

        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).VAR_K = Val
    End Sub

    ''' <summary>
    ''' mE has no distribution combo, so only its three text boxes are toggled.
    ''' </summary>
    Private Sub CHK_mE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_mE.CheckedChanged
        Dim Val As Boolean
        If CHK_mE.Checked = True Then Val = True Else Val = False
        TXT_STD_mE.Enabled = Val
        TXT_LIMmD_mE.Enabled = Val
        TXT_LIMmU_mE.Enabled = Val

        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).VAR_mE = Val
    End Sub

    ''' <summary>
    ''' Rur likewise has no distribution combo.
    ''' </summary>
    Private Sub CHK_Rur_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Rur.CheckedChanged
        Dim Val As Boolean
        If CHK_Rur.Checked = True Then Val = True Else Val = False
        TXT_STD_Rur.Enabled = Val
        TXT_LIMmD_Rur.Enabled = Val
        TXT_LIMmU_Rur.Enabled = Val

        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).VAR_Rur = Val
    End Sub

    ''' <summary>
    ''' Only the label's visibility follows the checkbox here. The stored value is written by
    ''' CHK_PerCent_Click, so loading a soil does not change it.
    ''' </summary>
    Private Sub CHK_PerCent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_PerCent.CheckedChanged
        If CHK_PerCent.Checked = True Then
            LAB_PER.Visible = True
        Else
            LAB_PER.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Reloads the controls for the newly selected soil. No selection (-1) gives i = 0, which is
    ''' skipped, and errors during loading are swallowed.
    ''' </summary>
    Private Sub SoilsList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoilsList.SelectedIndexChanged

        Dim i As Integer = SoilsList.SelectedIndex + 1
        Try
            If i >= 1 Then
                UpdateForm(i)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Compares each working soil with the project's copy. Any difference counts as a change, and
    ''' so does an exception such as an index past the end of either array, which triggers the
    ''' confirmation prompt. OK marks DesignSections(0).Staging(0).S(0) as not calculated and saves,
    ''' Cancel hides the form without saving, and with no change the soils are saved without asking.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNOk.Click

        Dim Flag As Boolean = True
        Dim i As Integer
        Dim Msg As String
        Dim resp As Integer

        Try
            For i = 1 To MODsoils.Nsoils
                If MODsoils.CompareSoils(MySoils(i), Project3D.Soils(i)) = False Then Flag = False
            Next
        Catch ex As Exception
            Flag = False
        End Try

        If Flag = False Then
            Msg = "New soil information on existing layers has been entered." & vbCrLf
            Msg = Msg & "This will reset analysis results. " & vbCrLf
            Msg = Msg & "Do you want to proceed?"
            ' MsgBox returns a MsgBoxResult, compared here with Ok. Any other answer takes the
            ' path that hides without saving.
            resp = MsgBox(Msg, MsgBoxStyle.OkCancel)
            If resp = MsgBoxResult.Ok Then
                Project3D.DesignSections(0).Staging(0).S(0).IsCalculated = False
            Else
                Hide()
                Return
            End If
        End If

        ' Reached both after confirmation and when nothing changed. GetSoilStats does not read its
        ' argument.
        GetSoilStats(1)
        Hide()

    End Sub

    ''' <summary>
    ''' Hides without copying MySoils into the project, which ends ShowDialog in the constructor.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNCancel.Click
        Hide()
    End Sub

    ''' <summary>
    ''' Resizes Project3D.Soils to the list count through RedimPreserve and sets MODsoils.Nsoils to
    ''' match. It then copies each working soil from 1 to Nsoils into the project through CopyTo.
    ''' The list count, not MyNsoils, decides how many soils are written.
    ''' </summary>
    Sub GetSoilStats(ByVal i As Integer)
        Dim j, Nsoils As Integer
        Nsoils = SoilsList.Items.Count
        MODsoils.Soil.RedimPreserve(Project3D.Soils, Nsoils, True)
        MODsoils.Nsoils = Nsoils
        For j = 1 To MODsoils.Nsoils
            MySoils(j).CopyTo(Project3D.Soils(j), True, False)
        Next
        ' Slot 0 is not copied from MySoils. Only its colour is set, to soil 1's.
        Project3D.Soils(0).Color = Project3D.Soils(1).Color
    End Sub

    Private Sub InitFormLocale()

        MOD_Localization.InitFormLocale(Me)

    End Sub

    ''' <summary>
    ''' VoiceOffForForm is set True while this form is showing and reset in Form_VisibleChanged once
    ''' the form hides.
    ''' </summary>
    Sub Form_loading(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        VoiceOffForForm = True

    End Sub


    Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged


        If Me.Visible = False Then VoiceOffForForm = False

    End Sub

    ''' <summary>
    ''' Click is raised by user toggles but not by Checked being set in code, so only a user change
    ''' is stored in the selected soil.
    ''' </summary>
    Private Sub CHK_PerCent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CHK_PerCent.Click

        Dim nr As Integer = SoilsList.SelectedIndex + 1
        MySoils(nr).Use_Percentages = CHK_PerCent.Checked
    End Sub

    ''' <summary>
    ''' Same toggle-and-store pattern for the Kx group, including its distribution combo.
    ''' </summary>
    Private Sub CHK_Kx_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Kx.CheckedChanged
        Dim Val As Boolean
        If CHK_Kx.Checked = True Then Val = True Else Val = False
        TXT_STD_Kx.Enabled = Val
        TXT_LIMmD_Kx.Enabled = Val
        TXT_LIMmU_Kx.Enabled = Val
        CBX_DIST_Kx.Enabled = Val

        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).VAR_Kx = Val
    End Sub

    Private Sub CHK_Kz_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Kz.CheckedChanged
        Dim Val As Boolean
        If CHK_Kz.Checked = True Then Val = True Else Val = False
        TXT_STD_Kz.Enabled = Val
        TXT_LIMmD_Kz.Enabled = Val
        TXT_LIMmU_Kz.Enabled = Val
        CBX_DIST_Kz.Enabled = Val

        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).VAR_Kz = Val
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only for a user choice, so UpdateForm's programmatic index
    ''' changes never reach these handlers. The global choice is stored unshifted.
    ''' </summary>
    Private Sub CBX_Distribution_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Distribution.SelectionChangeCommitted
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).DistributionTypeGlobal = CBX_Distribution.SelectedIndex
    End Sub

    ''' <summary>
    ''' Stores the combo index minus one, which undoes UpdateForm's shift. For example, item 0 is
    ''' saved as -1 and item 3 as 2.
    ''' </summary>
    Private Sub CBX_DIST_FR_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DIST_FR.SelectionChangeCommitted
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).DistributionType_FR = CBX_DIST_FR.SelectedIndex - 1
    End Sub

    Private Sub CBX_DIST_c_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DIST_c.SelectionChangeCommitted
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).DistributionType_C = CBX_DIST_c.SelectedIndex - 1
    End Sub

    Private Sub CBX_DIST_Su_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DIST_SU.SelectionChangeCommitted
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).DistributionType_Su = CBX_DIST_SU.SelectedIndex - 1
    End Sub

    Private Sub CBX_DIST_E_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DIST_E.SelectionChangeCommitted
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).DistributionType_E = CBX_DIST_E.SelectedIndex - 1
    End Sub

    ''' <summary>
    ''' Same minus-one mapping for the K distribution.
    ''' </summary>
    Private Sub CBX_DIST_K_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DIST_K.SelectionChangeCommitted
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).DistributionType_K = CBX_DIST_K.SelectedIndex - 1
    End Sub

    Private Sub CBX_DIST_Kx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DIST_Kx.SelectionChangeCommitted
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).DistributionType_Kx = CBX_DIST_Kx.SelectedIndex - 1
    End Sub

    ''' <summary>
    ''' Same minus-one mapping for Kz. Like the other combos, it writes to slot 0 when no soil is
    ''' selected.
    ''' </summary>
    Private Sub CBX_DIST_Kz_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DIST_Kz.SelectionChangeCommitted
        Dim nr As Integer
        nr = SoilsList.SelectedIndex + 1
        MySoils(nr).DistributionType_Kz = CBX_DIST_Kz.SelectedIndex - 1
    End Sub
End Class
End Namespace
