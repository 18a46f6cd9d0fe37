' A modal dialog for editing one strut transition section. The object-taking constructor fills
' unit labels and controls from the object, blocks in ShowDialog, and copies the controls back
' only if OK succeeded; the other constructor only builds and localizes the form and registers its
' controls in an XML document. Shape codes 1 and 2 map to combo indices 0 and 1, and the shape
' combo and the three stiffener check boxes decide which panels are shown. The database buttons
' write or read the same fields as one text record in a .DEEPHT file through HydraulicStrut,
' always through a separate StrutTransition object.
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Public Class FRM_StrutTransition

    ''' <summary>
    ''' Set only by OK after every box has converted; it stays False on Cancel or when the window is
    ''' closed, so the constructor then leaves T untouched.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Builds the controls without loading or showing any data, then passes the form with the given
    ''' document and node to AddControlFormToXml.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' L'allinamento della localizzazione della maggior
        ' parte dei controlli del form non è consentito 
        ' quando la stringa di localizzazione è su più righe.
        ' E' necessario quindi modificare le propietà e gli appositi 
        ' tags non tradotti.
        ' Tutti i controlli del form vengono memorizzati nell'apposito file
        ' quindi l'evidenziazione dei controlli non tradotti è facilissimo

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

    End Sub

    ''' <summary>
    ''' T must hold a StrutTransition, because UpdateFRM and GetFRM take that type. ShowDialog
    ''' blocks until a button hides the form, so GetFRM only runs once the user has finished.
    ''' </summary>
    Public Sub New(ByRef T As Object)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        UpdateUnits(Project3D.GeneralInfo)
        UpdateFRM(T)
        ShowDialog()

        If GetVals Then
            GetFRM(T)
        End If

    End Sub

    Private Sub InitFormLocale()

        ' A localization failure is swallowed, so the form still opens with its designer texts.
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' All thirteen LAB_DX labels take UnitD, and only LAB_L1 takes UnitL.
    ''' </summary>
    Private Sub UpdateUnits(ByRef MyI As MODprojectInfo.ProjectInformation)


        LAB_DX1.Text = MyI.UnitD
        LAB_DX2.Text = MyI.UnitD
        LAB_DX3.Text = MyI.UnitD
        LAB_DX4.Text = MyI.UnitD
        LAB_DX5.Text = MyI.UnitD
        LAB_DX6.Text = MyI.UnitD
        LAB_DX7.Text = MyI.UnitD
        LAB_DX8.Text = MyI.UnitD
        LAB_DX11.Text = MyI.UnitD
        LAB_DX12.Text = MyI.UnitD
        LAB_DX13.Text = MyI.UnitD
        LAB_DX10.Text = MyI.UnitD
        LAB_DX9.Text = MyI.UnitD
        LAB_L1.Text = MyI.UnitL


    End Sub


    Private Sub UpdateFRM(ByRef T As StrutTransition)

        ' Any code other than 1 or 2 is shown as a pipe (index 0), so pressing OK would then store
        ' ShapeType 1.
        Select Case T.ShapeType

            Case 1 '"Pipe section"
                CBX_Type.SelectedIndex = 0

            Case 2 '"Hollow Rectangular section"
                CBX_Type.SelectedIndex = 1

            Case Else
                CBX_Type.SelectedIndex = 0
        End Select


        TXT_ID.Text = T.ID
        TXT_L.Text = T.L
        TXT_Bend.Text = T.Bend
        TXT_Bstart.Text = T.Bstart
        TXT_Dend.Text = T.Dend
        TXT_Dstart.Text = T.Dstart
        TXT_t.Text = T.t
        TXT_Tf.Text = T.tFlanges
        TXT_Hf_End.Text = T.ConnectionFlangeEnd
        TXT_Hf_Start.Text = T.ConnectionFlangeStart

        CHK_StiffenersCont.Checked = T.StiffennersConnect
        CHK_StiffLeft.Checked = T.HasStiffenersStart
        CHK_StiffRight.Checked = T.HasStiffenersEnd
        TXT_StiffT.Text = T.Tstiff
        TXT_Nstiff.Text = T.Nstiffeners
        TXT_StiffL_D.Text = T.Dstiff1
        TXT_StiffL_L.Text = T.Lstiff1
        TXT_StiffR_D.Text = T.Dstiff2
        TXT_StiffR_L.Text = T.Lstiff2

        ' Called directly because the CheckedChanged handlers fire only when a box actually
        ' changes value, so the panels could otherwise keep their previous state.
        EnableStiffPanels(T.StiffennersConnect, T.HasStiffenersStart, T.HasStiffenersEnd)

    End Sub

    Private Sub GetFRM(ByRef T As StrutTransition)

        ' With no selection (index -1) ShapeType keeps its old value.
        Select Case CBX_Type.SelectedIndex

            Case 0 '"Pipe section"
                T.ShapeType = 1

            Case 1 '"Hollow Rectangular section"
                T.ShapeType = 2

            Case Else

        End Select

        ' CDbl uses the current culture and throws on empty or non-numeric text. Fields assigned
        ' before the bad box are already changed on T, which is why OK tests on a scratch object.
        T.L = CDbl(TXT_L.Text)
        T.Bend = CDbl(TXT_Bend.Text)
        T.Bstart = CDbl(TXT_Bstart.Text)
        T.Dend = CDbl(TXT_Dend.Text)
        T.Dstart = CDbl(TXT_Dstart.Text)
        T.t = CDbl(TXT_t.Text)
        T.tFlanges = CDbl(TXT_Tf.Text)
        T.ConnectionFlangeEnd = CDbl(TXT_Hf_End.Text)
        T.ConnectionFlangeStart = CDbl(TXT_Hf_Start.Text)

        T.ID = TXT_ID.Text
        ' The ID is never stored empty: an empty box becomes a single space.
        If T.ID = "" Then T.ID = " "

        T.StiffennersConnect = CHK_StiffenersCont.Checked
        T.HasStiffenersStart = CHK_StiffLeft.Checked
        T.HasStiffenersEnd = CHK_StiffRight.Checked
        T.Tstiff = CDbl(TXT_StiffT.Text)
        ' CInt rounds fractional text to even, so "2.5" gives 2 and "3.5" gives 4.
        T.Nstiffeners = CInt(TXT_Nstiff.Text)
        T.Dstiff1 = CDbl(TXT_StiffL_D.Text)
        T.Lstiff1 = CDbl(TXT_StiffL_L.Text)
        T.Dstiff2 = CDbl(TXT_StiffR_D.Text)
        T.Lstiff2 = CDbl(TXT_StiffR_L.Text)

    End Sub

    Private Sub CBX_Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Type.SelectedIndexChanged

        Dim IsHollow As Boolean = False
        Select Case CBX_Type.SelectedIndex

            Case 0 '"Pipe section"

            Case 1 '"Hollow Rectangular section"
                IsHollow = True

            Case Else

        End Select
        ' The B panels are shown only for the hollow rectangular shape, but the Bstart and Bend
        ' boxes are still loaded and read while hidden.
        PAN_B1.Visible = IsHollow
        PAN_B2.Visible = IsHollow

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Hide ends ShowDialog in the constructor, which then reads GetVals.
        ' The boxes are read into a scratch object first, so a bad box keeps the dialog open.
        Try
            GetFRM(New StrutTransition)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MyProgName & ":  Note")
            Exit Sub
        End Try
        GetVals = True
        Hide()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' GetVals stays False, so any edits are discarded.
        Hide()

    End Sub

    Private Sub BTN_DataBaseSave_Click(sender As Object, e As EventArgs) Handles BTN_DataBaseSave.Click

        Dim DMY As String

        Dim SaveFileDialog1 As New SaveFileDialog
        SaveFileDialog1.Filter = "DeepEX Hydraulic-Mechanical strut transition section data (*.DEEPHT)" & Chr(34) & "|*.DEEPHT"
        SaveFileDialog1.FilterIndex = 0
        SaveFileDialog1.AddExtension = True
        ' The proposed file name is the section ID.
        SaveFileDialog1.FileName = TXT_ID.Text
        SaveFileDialog1.InitialDirectory = ParentDirectory & "TXTdata\StrutDatabase"
        Dim result As System.Windows.Forms.DialogResult = SaveFileDialog1.ShowDialog
        If result = Windows.Forms.DialogResult.OK Then
            Dim file As Integer = 189
            ' From here on, any error stops the save and is reported to the user.
            On Error GoTo SaveFailed
            Dim s As New StrutTransition
            GetFRM(s)

            Dim STR As New MOD_HydraulicStruts.HydraulicStrut(False)
            ' The "~" separator and MyVersion are the same ones the load handler passes to
            ' TransitionFromDataBaseString.
            DMY = STR.TransitionToDataBaseString("~", MyVersion, s, Project3D.GeneralInfo)

            ' File number 189 is fixed, so any handle still open under it is closed before Output
            ' mode truncates and rewrites the chosen file.
            FileClose(file)
            FileOpen(file, SaveFileDialog1.FileName, OpenMode.Output)
            PrintLine(file, DMY)
            FileClose(file)

        End If
        Exit Sub

SaveFailed:
        ' Closes the handle so that a failure part-way through writing does not leave number 189
        ' open.
        FileClose(189)
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, MyProgName & ":  Note")

    End Sub


    Private Sub tplLoad_Click(sender As System.Object, e As System.EventArgs) Handles BTN_DataBase.Click

        Dim DMY As String 'data to import
        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.Filter = "DeepEX Hydraulic-Mechanical strut transition section data data (*.DEEPHT)" & Chr(34) & "|*.DEEPHT"
        openFileDialog1.FilterIndex = 0
        openFileDialog1.AddExtension = True
        openFileDialog1.InitialDirectory = Application.StartupPath
        openFileDialog1.InitialDirectory = ParentDirectory & "TXTdata\StrutDatabase"

        Dim result As System.Windows.Forms.DialogResult = openFileDialog1.ShowDialog()
        ' Proceeds only if the user confirmed and the chosen file exists.
        If result = Windows.Forms.DialogResult.OK And IO.File.Exists(openFileDialog1.FileName) Then
            ' Failing statements are now skipped silently. If the parse call itself throws, res
            ' keeps its default False and the failure message is shown.
            On Error Resume Next

            DMY = FileToString(openFileDialog1.FileName, 189)
            FileClose(189)
            Dim STR As New MOD_HydraulicStruts.HydraulicStrut(False)
            Dim s As New StrutTransition
            Dim res As Boolean = STR.TransitionFromDataBaseString(s, "~", MyVersion, DMY, Project3D.GeneralInfo)

            If res Then
                ' LangNumber 1 selects the Italian messages; any other value gives English.
                If LangNumber <> 1 Then
                    MsgBox("Hydraulic transition section added from database", MsgBoxStyle.OkOnly, MyProgName & ":  Note")
                Else
                    MsgBox("Hydraulic transition section importato correttamente", MsgBoxStyle.OkOnly, MyProgName & ":  Conferma Importazione")
                End If

                ' Only a successful import refills the controls, including the check boxes and
                ' panels. The caller's object changes only if OK is pressed afterwards.
                UpdateFRM(s)

            Else

                If LangNumber <> 1 Then
                    MsgBox("Hydraulic transition strut section could not be added from database", MsgBoxStyle.OkOnly, MyProgName & ":  Note")
                Else
                    MsgBox("Sectione no importato correttamente", MsgBoxStyle.OkOnly, MyProgName & ":  No Importazione")
                End If

            End If

        End If

    End Sub


    ''' <summary>
    ''' Each of the three handlers reads all three boxes, applies the panel rules, and writes the
    ''' same values back. Assigning an unchanged Checked value raises no event, so there is no loop.
    ''' </summary>
    Private Sub CHK_StiffenersCont_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_StiffenersCont.CheckedChanged

        Dim IsContB As Boolean = CHK_StiffenersCont.Checked
        Dim HasL As Boolean = CHK_StiffLeft.Checked
        Dim HasR As Boolean = CHK_StiffRight.Checked

        EnableStiffPanels(IsContB, HasL, HasR)

        CHK_StiffRight.Checked = HasR
        CHK_StiffLeft.Checked = HasL
        CHK_StiffenersCont.Checked = IsContB
    End Sub

    Private Sub CHK_StiffLeft_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_StiffLeft.CheckedChanged

        Dim IsContB As Boolean = CHK_StiffenersCont.Checked
        Dim HasL As Boolean = CHK_StiffLeft.Checked
        Dim HasR As Boolean = CHK_StiffRight.Checked

        EnableStiffPanels(IsContB, HasL, HasR)

        CHK_StiffRight.Checked = HasR
        CHK_StiffLeft.Checked = HasL
        CHK_StiffenersCont.Checked = IsContB
    End Sub

    Private Sub CHK_StiffRight_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_StiffRight.CheckedChanged

        Dim IsContB As Boolean = CHK_StiffenersCont.Checked
        Dim HasL As Boolean = CHK_StiffLeft.Checked
        Dim HasR As Boolean = CHK_StiffRight.Checked

        EnableStiffPanels(IsContB, HasL, HasR)

        CHK_StiffRight.Checked = HasR
        CHK_StiffLeft.Checked = HasL
        CHK_StiffenersCont.Checked = IsContB

    End Sub

    ''' <summary>
    ''' Continuous stiffeners enable both groups and hide both length panels. Without continuity,
    ''' left only enables the left group, disables the right one and keeps PAN_Stiff1 visible. With
    ''' no boxes checked, PAN_Stiff1 is hidden. The ByRef arguments are never modified.
    ''' </summary>
    Private Sub EnableStiffPanels(ByRef IsContB As Boolean, ByRef HasLeft As Boolean, ByRef HasRight As Boolean)

        Dim EnL As Boolean
        Dim EnR As Boolean
        If IsContB Then
            EnL = True
            EnR = True
        Else
            EnL = HasLeft
            EnR = HasRight
        End If
        Dim PanEn As Boolean
        If EnL Or EnR Then PanEn = True

        PAN_Stiff1.Visible = PanEn
        GRB_StiffL.Enabled = EnL
        GRB_StiffR.Enabled = EnR
        PAN_LstiffL.Visible = Not (IsContB)
        PAN_LstiffR.Visible = Not (IsContB)

    End Sub

    Private Sub TXT_StiffR_D_TextChanged(sender As Object, e As EventArgs) Handles TXT_StiffR_D.TextChanged

    End Sub

    Private Sub Label7_Click(sender As Object, e As EventArgs) Handles Label7.Click

    End Sub
End Class
End Namespace
