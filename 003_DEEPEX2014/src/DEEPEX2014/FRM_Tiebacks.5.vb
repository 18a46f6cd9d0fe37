' Lets the user edit the tieback sections held in MyTB1, whose entries match LST_Tiebacks item for
' item, with the list's selected index choosing which entry each handler changes. The sections can
' be imported from the anchor database form or from .DEEPG files, saved to .DEEPG files, switched
' between types, or set from a steel beam designation, a pipe designation or a standard strand.
' After the section geometry changes, most paths recompute Fmax and Fall with TiebackFmax and then
' refresh the form through UpdateTBform or UpdateBasicParam. The type radio buttons share their
' Tag number between the click handler, which stores it, and the CheckedChanged handler, which
' shows the matching panels.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_Anchors
Imports DEEPEX2014.MOD_STR
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_Strands
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_Tiebacks
Imports DEEPEX2014.MOD_Struts


Namespace DEEPEX2014
Partial Class FRM_Tiebacks
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only when the database form reports values to pass. Answering Yes writes the import
    ''' over the selected entry. Answering No appends a new entry after the current last one.
    ''' </summary>
    Private Sub BTN_Import_Click(sender As Object, e As EventArgs) Handles BTN_Import.Click
        Dim MyFORM As New FRM_AnchorDataBase
        If MyFORM.PassValues = True Then
            Dim MyMessage As String
            MyMessage = "Select YES to replace the current section with the imported section." & vbCrLf
            MyMessage = MyMessage & "Select No to add the imported section as a new section." & vbCrLf
            ' Starts at the last index so the No branch can append at index + 1 and copy settings
            ' from the entry that was last.
            Dim index As Integer = MyTB1.GetUpperBound(0)
            If MsgBox(MyMessage, MsgBoxStyle.YesNo, "Warning: Replace section?") = vbYes Then
                index = LST_Tiebacks.SelectedIndex
                MyFORM.PassToTieback(MyTB1(index))
                UpdateMaterials1()
                LST_Tiebacks.Items(index) = MyTB1(index).Name
            Else
                index = index + 1
                ReDim Preserve MyTB1(index)
                ' The new entry takes FSgeo and AllSTR from the previous last entry and gets
                ' default colours before PassToTieback fills in the rest.
                MyTB1(index).FSgeo = MyTB1(index - 1).FSgeo
                MyTB1(index).AllSTR = MyTB1(index - 1).AllSTR
                MyTB1(index).FixColor = Color.Gray
                MyTB1(index).StrandColor = Color.Black

                MyFORM.PassToTieback(MyTB1(index))
                UpdateMaterials1()
                LST_Tiebacks.Items.Add(MyTB1(index).Name)

            End If
            ' Selects the replaced or appended entry so the form shows the imported section.
            LST_Tiebacks.SelectedIndex = index
        End If

    End Sub
    Private Sub EfgGroupBox_ShearResistance_Enter(sender As Object, e As EventArgs) Handles EfgGroupBox_ShearResistance.Enter

    End Sub
    ''' <summary>
    ''' Both group boxes follow the toggle's pressed state.
    ''' </summary>
    Private Sub TOG_AdvancedGEO_PressedChanged(sender As Object, e As EventArgs) Handles TOG_AdvancedGEO.PressedChanged
        EfgGroupBox7.Visible = TOG_AdvancedGEO.Pressed
        EfgGroupBox_ShearResistance.Visible = TOG_AdvancedGEO.Pressed

    End Sub

    ''' <summary>
    ''' Each type button's Tag holds its type number, read late-bound through sender. The outer Try
    ''' discards errors, such as index -1 when nothing is selected. The inner Try lets type 2 skip
    ''' the recalculation while UpdateTBform still runs.
    ''' </summary>
    Private Sub RB_Type_Click(sender As Object, e As EventArgs) Handles RB_Type_2.Click, RB_Type_1.Click, RB_Type_0.Click,
             RB_BeamMicropile.Click, RB_Pipe.Click
        Try
            Dim index As Integer = LST_Tiebacks.SelectedIndex
            MyTB1(index).Type = sender.tag
            Try
                If MyTB1(index).Type = 2 Then
                    ' generic strand area is already loaded and is not updated vs # of strands
                    Exit Try
                ElseIf MyTB1(index).Type = 3 Or MyTB1(index).Type = 4 Then
                    ' Types 3 and 4 count as one member, so Afree equals Astrand.
                    MyTB1(index).Nstrands = 1
                End If
                ' Example: Astrand 1.4 and Nstrands 4 give Afree 5.6, rounded to 6 decimals.
                MyTB1(index).Afree = Math.Round(MyTB1(index).Astrand * MyTB1(index).Nstrands, 6)
                TXT_Afree.Text = MyTB1(index).Afree
                ' Fmax uses Rtb from the design section's ULT steel code. Fall here uses the
                ' tieback's own AllSTR value.
                MyTB1(index).Fmax = Math.Round(TiebackFmax(MyTB1(index), Project3D.GeneralInfo,
                                                           SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
                MyTB1(index).Fall = Math.Round(TiebackFmax(MyTB1(index), Project3D.GeneralInfo, MyTB1(index).AllSTR), 2)
                Tieback_SetSxxZxxIxx(MyTB1(index), Project3D.GeneralInfo)
            Catch ex As Exception

            End Try
            UpdateTBform(MyTB1(index))

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Exactly one flag is set from the Tag, and the others stay False. Types 0 and 1 each show
    ''' their own panel, 2 enables the area panel, 3 shows the pipe panel and 4 shows the beams
    ''' panel.
    ''' </summary>
    Private Sub RB_Type_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Type_2.CheckedChanged, RB_Type_1.CheckedChanged,
        RB_Type_0.CheckedChanged, RB_BeamMicropile.CheckedChanged, RB_Pipe.CheckedChanged

        Dim b0, b1, b2, b3, b4 As Boolean
        Select Case sender.tag
            Case 0 : b0 = True
            Case 1 : b1 = True
            Case 2 : b2 = True
            Case 3 : b3 = True
            Case 4 : b4 = True
        End Select

        PAN_Type0.Visible = b0
        PAN_Type1.Visible = b1
        PAN_Type0.Enabled = b0
        PAN_Type1.Enabled = b1
        PAN_Area.Enabled = b2
        PAN_PipeSection.Visible = b3
        Panel_Beams.Visible = b4
    End Sub
    ''' <summary>
    ''' SelectionChangeCommitted fires only for a choice the user commits, not for code setting the
    ''' index. After the lookup, the list entry and name box are overwritten with the combo text,
    ''' and any error is discarded.
    ''' </summary>
    Private Sub CBX_SteelSection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SteelSection.SelectionChangeCommitted
        Try
            Dim index As Integer = LST_Tiebacks.SelectedIndex
            Dim MyBeam0 As String = CBX_SteelSection.SelectedItem
            BeamSectionEnterNew(MyBeam0)
            If index >= 0 Then
                LST_Tiebacks.Items(index) = MyBeam0
                TXT_Name.Text = MyBeam0
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' KeyPress fires before the key reaches the text, so MyText holds the text typed so far,
    ''' upper-cased. A comma is stripped and swallowed. Enter stores the text as the name and looks
    ''' up the beam.
    ''' </summary>
    Private Sub CBX_SteelSection_keypressed(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CBX_SteelSection.KeyPress

        Dim MyText As String = Sender.text
        MyText = MyText.ToUpper
        If e.KeyChar = "," Then
            MyText = MyText.Replace(",", "")
            Sender.Text = MyText
            e.Handled = True
        ElseIf e.KeyChar = ControlChars.Cr Then
            Dim index As Integer = LST_Tiebacks.SelectedIndex
            MyTB1(index).Name = MyText
            CBX_SteelSection.Text = MyText
            TXT_Name.Text = MyText
            BeamSectionEnterNew(MyText)
        Else
            MyText = MyText
        End If

    End Sub
    ''' <summary>
    ''' Copies section properties from the steel member database into the selected tieback only when
    ''' the lookup succeeds. On failure nothing changes.
    ''' </summary>
    Private Sub BeamSectionEnterNew(ByVal Beamdesignation As String)

        Dim MyBeam As SteelBeam = New SteelBeam
        Dim result As Boolean
        result = GetSteelBeamFromDataBaseNew(Beamdesignation, MyBeam, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True)
        If result Then
            Dim index As Integer = LST_Tiebacks.SelectedIndex
            ' Efree and Fy are saved first and written back after the property copy, so the lookup
            ' leaves them as they were.
            Dim tempFree As Double = MyTB1(index).Efree
            Dim tempFy As Double = MyTB1(index).Fy
            MyTB1(index).Nstrands = 1
            MyTB1(index).Dstrand = MyBeam.D
            ' Dfix becomes at least the diagonal of the D by bf rectangle. Example: D 10 and bf 5
            ' give 11.18, which replaces any smaller Dfix.
            MyTB1(index).Dfix = Math.Max(MyTB1(index).Dfix, Math.Sqrt(MyBeam.D ^ 2 + MyBeam.bf ^ 2))
            MyTB1(index).Afree = MyBeam.A
            MyTB1(index).Ixx = MyBeam.Ixx
            MyTB1(index).Iyy = MyBeam.Iyy
            MyTB1(index).Sxx = MyBeam.Sxx
            MyTB1(index).Syy = MyBeam.Syy
            MyTB1(index).Zxx = MyBeam.Zxx
            MyTB1(index).Zyy = MyBeam.Zyy
            MyTB1(index).Name = MyBeam.DES
            MyTB1(index).Efree = tempFree
            MyTB1(index).Fy = tempFy
            MyTB1(index).Name = MyBeam.DES
            MyTB1(index).BeamDes = MyBeam.DES
            MyTB1(index).StrandColor = Color.Crimson
            ' Fmax uses the ULT steel code's Rtb and Fall the ALL code's Rtb, both rounded to 2
            ' decimals.
            MyTB1(index).Fmax = Math.Round(TiebackFmax(MyTB1(index), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
            MyTB1(index).Fall = Math.Round(TiebackFmax(MyTB1(index), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeALL).Rtb), 2)
            TXT_Fmax.Text = MyTB1(index).Fmax
            TXT_Fall.Text = MyTB1(index).Fall

            LST_Tiebacks.Items(index) = MyTB1(index).Name
            Call UpdateBasicParam(MyTB1(index))
        End If

    End Sub

    ''' <summary>
    ''' PipeSectionEnter is called outside the Try, so only the list and name updates have their
    ''' errors discarded.
    ''' </summary>
    Private Sub CBX_Pipe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Pipe.SelectedIndexChanged
        Dim MyPipe0 As String = CBX_Pipe.SelectedItem

        Call PipeSectionEnter(MyPipe0)
        Try
            Dim index As Integer = LST_Tiebacks.SelectedIndex
            If index >= 0 Then
                LST_Tiebacks.Items(index) = MyPipe0
                TXT_Name.Text = MyPipe0
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Works like the steel section key handler: a comma is stripped, and Enter stores the
    ''' upper-cased text and parses it as a pipe.
    ''' </summary>
    Private Sub CBX_Pipe_keypressed(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CBX_Pipe.KeyPress

        Dim MyText As String = Sender.text
        MyText = MyText.ToUpper
        If e.KeyChar = "," Then
            MyText = MyText.Replace(",", "")
            Sender.Text = MyText
            e.Handled = True
        ElseIf e.KeyChar = ControlChars.Cr Then
            Dim index As Integer = LST_Tiebacks.SelectedIndex
            MyTB1(index).Name = MyText
            CBX_Pipe.Text = MyText
            TXT_Name.Text = MyText
            Call PipeSectionEnter(MyText)
        Else
            MyText = MyText
        End If

    End Sub
    ''' <summary>
    ''' Parses designations of the form prefix, diameter, X, thickness. PM and CHS values are
    ''' converted from millimetres, and PP values are used as entered unless the unit system is
    ''' above 1. Any parse failure jumps to label 400, which only sets the name.
    ''' </summary>
    Private Sub PipeSectionEnter(ByVal PipeDesignation As String)
        Dim Des As String = PipeDesignation.ToUpper
        ' The appended CrLf ends the thickness field. It also guarantees at least two characters
        ' for TEST, so an empty designation gives TEST = CrLf and falls to the Else branch.
        Des = Des.TrimEnd(" ") & vbCrLf
        Dim Length As Integer = Des.Length
        Dim TEST As String
        Dim DIA, thick As Double
        Dim Cnt As Integer
        TEST = Des(0) & Des(1)
        ' remove anything inside parentheses before evaluating
        If Des.Contains(")") Then
            Dim i1, i2, flen As Integer
            i1 = Des.IndexOf("(")
            i2 = Des.IndexOf(")")
            ' Deletes from "(" through ")", so "PM 114.3(X)X6" becomes "PM
            ' 114.3X6". Only the first pair is removed.
            flen = i2 - i1 + 1
            If i1 > 0 AndAlso i2 > i1 Then Des = Des.Remove(i1, flen)
        End If
        ' CHS is one character longer than PM, so reading starts at position 3 instead of 2.
        If StrComp(TEST, "PM", vbTextCompare) = 0 Or Des.StartsWith("CHS") Then
            Cnt = 2
            If Des.StartsWith("CHS") Then Cnt = 3
            TEST = GetTextToChar(Des, Cnt, Length, "X", True)
            Try
                DIA = CDbl(TEST)
            Catch
                GoTo 400
            End Try
            ' Moves past the diameter text and the X so the next read takes the thickness up to
            ' the line end. Example: "PM 114.3X6" gives a diameter of 114.3 and a thickness of 6.
            Cnt = Cnt + TEST.Length + 1
            TEST = GetTextToChar(Des, Cnt, Length, vbCrLf, True)
            Try
                thick = CDbl(TEST)
            Catch
                GoTo 400
            End Try
            ' A wall thicker than the radius would give a negative internal diameter, so the
            ' designation is rejected.
            If thick > DIA / 2.0# Then GoTo 400
            ' The branch is chosen by the design section's unit system, while the scaling ratio
            ' uses the project's unit system.
            If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem = 1 Then ' ENGLISH DEFINED BY PROJECT - DS
                ' Unit system 1 divides millimetres by 25.4.
                DIA = DIA / 25.4
                thick = thick / 25.4
            Else
                ' Other systems divide by 10 and then scale by UnitConvert(1).Dx over the project
                ' system's entry.
                DIA = DIA / 10 * UnitConvert(1).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                thick = thick / 10 * UnitConvert(1).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
            End If

        ElseIf StrComp(TEST, "PP", vbTextCompare) = 0 Then
            Cnt = 2
            TEST = GetTextToChar(Des, Cnt, Length, "X", True)
            Try
                DIA = CDbl(TEST)
            Catch
                GoTo 400
            End Try
            Cnt = Cnt + TEST.Length + 1
            TEST = GetTextToChar(Des, Cnt, Length, vbCrLf, True)
            Try
                thick = CDbl(TEST)
            Catch
                GoTo 400
            End Try
            If thick > DIA / 2.0# Then GoTo 400
            ' PP values are rescaled by the UnitConvert(0) ratio only for unit systems above 1,
            ' and are otherwise kept as typed.
            If Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem > 1 Then
                DIA = DIA * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                thick = thick * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
            Else

            End If
        Else
            GoTo 400
        End If
        ' Cnt is reused as the target index. Clamping to 0 makes a missing selection update the
        ' first tieback.
        Cnt = LST_Tiebacks.SelectedIndex
        Cnt = Math.Max(Cnt, 0)
        MyTB1(Cnt).Dstrand = DIA
        MyTB1(Cnt).StrandColor = Color.Crimson
        MyTB1(Cnt).Nstrands = 1
        MyTB1(Cnt).Dfix = Math.Max(MyTB1(Cnt).Dfix, DIA)
        ' Example: a diameter of 114.3 and a thickness of 6 give 102.3, in whatever units the
        ' conversion produced.
        MyTB1(Cnt).Dinternal = DIA - 2 * thick
        MyTB1(Cnt).Ixx = PipeI(DIA, thick, Project3D.GeneralInfo.RoundIX)
        ' A circular section has the same properties about both axes.
        MyTB1(Cnt).Iyy = MyTB1(Cnt).Ixx
        MyTB1(Cnt).Sxx = PipeSxx(DIA, thick, Project3D.GeneralInfo.RoundSX)
        MyTB1(Cnt).Syy = MyTB1(Cnt).Sxx
        MyTB1(Cnt).Afree = PipeA(DIA, thick, Project3D.GeneralInfo.RoundA)
        ' Zxx uses the RoundSX rounding setting, as Sxx does.
        MyTB1(Cnt).Zxx = PipeZ(DIA, thick, Project3D.GeneralInfo.RoundSX)
        MyTB1(Cnt).Name = PipeDesignation
        MyTB1(Cnt).BeamDes = PipeDesignation
        MyTB1(Cnt).Fmax = Math.Round(TiebackFmax(MyTB1(Cnt), Project3D.GeneralInfo,
                                                 SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
        MyTB1(Cnt).Fall = Math.Round(TiebackFmax(MyTB1(Cnt), Project3D.GeneralInfo,
                          SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeALL).Rtb), 2)
        TXT_Fmax.Text = MyTB1(Cnt).Fmax
        TXT_Fall.Text = MyTB1(Cnt).Fall

        LST_Tiebacks.Items(Cnt) = MyTB1(Cnt).Name

        Call UpdateBasicParam(MyTB1(Cnt))
400:    Cnt = LST_Tiebacks.SelectedIndex
        Cnt = Math.Max(Cnt, 0)
        MyTB1(Cnt).Name = PipeDesignation

        Exit Sub

    End Sub
    ''' <summary>
    ''' Writes the selected tieback as one line from TiebackToDatabase, using "~" as the separator,
    ''' to the chosen file. The default file name is the tieback's name.
    ''' </summary>
    Private Sub tplSaveAs_Click(sender As Object, e As EventArgs) Handles BTN_DataBaseSave.Click
        Dim MyDialog As New SaveFileDialog
        MyDialog.Filter = "DeepEX ground anchor section data (*.DEEPG)""|*.DEEPG"
        MyDialog.FilterIndex = 0
        MyDialog.AddExtension = True
        Dim idex As Integer = LST_Tiebacks.SelectedIndex
        MyDialog.FileName = MyTB1(idex).Name
        MyDialog.InitialDirectory = ParentDirectory & "TXTdata\TiebackDatabase"
        Dim overide0 As DialogResult = MyDialog.ShowDialog
        If overide0 = Windows.Forms.DialogResult.OK Then
            Dim file As Integer = 189
            ' SAVE AS A TIEBACK
            Try
                Dim mystring As String = TiebackToDatabase(MyTB1(idex), MyVersion, Project3D.GeneralInfo, "~")
                ' File number 189 is fixed. Closing it first releases it in case an earlier
                ' operation left it open.
                FileClose(file)
                FileOpen(file, MyDialog.FileName, OpenMode.Output)
                PrintLine(file, mystring)
                FileClose(file)
            Catch ex As Exception
                FileClose(file)
                MsgBox(ex.Message, vbOKOnly, MyProgName & ":  Note")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads a .DEEPG file and appends the parsed tieback as a new, selected entry. A failed parse
    ''' only shows a message.
    ''' </summary>
    Private Sub tplLoad_Click(sender As Object, e As EventArgs) Handles BTN_DataBase.Click
        Dim MyDialog As New OpenFileDialog
        MyDialog.Filter = "DeepEX ground anchor section data data (*.DEEPG)""|*.DEEPG"
        MyDialog.FilterIndex = 0
        MyDialog.AddExtension = True
        MyDialog.InitialDirectory = Application.StartupPath
        ' This second assignment replaces the startup path set just above.
        MyDialog.InitialDirectory = ParentDirectory & "TXTdata\TiebackDatabase"

        Dim overide0 As DialogResult = MyDialog.ShowDialog
        If overide0 = Windows.Forms.DialogResult.OK And System.IO.File.Exists(MyDialog.FileName) Then
            ' From here any error moves on to the next statement. If reading fails, myString may
            ' stay empty, and the outcome then rests on TiebackFromDatabase's result.
            On Error Resume Next
            Dim myString As String = FileToString(MyDialog.FileName, 189)
            Dim MyTieback As Tieback
            Dim index As Integer
            FileClose(189)
            MyTieback = New Tieback
            Dim result As Boolean = TiebackFromDatabase(myString, MyTieback, Project3D.GeneralInfo, "~", Project3D.Concrete, Project3D.RebarSteel)
            If result Then
                index = MyTB1.GetUpperBound(0) + 1
                ReDim Preserve MyTB1(index)
                MyTB1(index) = MyTieback
                LST_Tiebacks.Items.Add(MyTB1(index).Name)
                LST_Tiebacks.SelectedIndex = index
                ' LangNumber 1 selects the Italian messages and any other value the English ones.
                If LangNumber <> 1 Then ' english
                    MsgBox("Tieback section added from database", vbOKOnly, MyProgName & ":  Note")
                Else ' italian
                    MsgBox("Tiranti importato correttamente", vbOKOnly, MyProgName & ":  Conferma Importazione")

                End If
            Else
                If LangNumber <> 1 Then ' english
                    MsgBox("Tieback section could not be added from database", vbOKOnly, MyProgName & ":  Note")
                Else ' italian
                    MsgBox("Tiranti no importato correttamente", vbOKOnly, MyProgName & ":  No Importazione")
                End If

            End If
        Else

        End If

    End Sub
    ''' <summary>
    ''' ReturnMatch finds the strand by the combo text. An empty matched name means no match, and
    ''' the tieback is left unchanged.
    ''' </summary>
    Private Sub CBX_StandardStrands_Validated(sender As Object, e As EventArgs) Handles CBX_StandardStrands.SelectedIndexChanged
        Dim index As Integer = LST_Tiebacks.SelectedIndex
        Dim Words As String = CBX_StandardStrands.Text
        Dim newstrand As New SteelStrand
        newstrand = newstrand.ReturnMatch(SteelStrands, Words)
        If newstrand.R.Name <> "" Then
            MyTB1(index).Dstrand = newstrand.R.D
            ' Dinternal is set to 0 because a strand is solid, unlike a pipe.
            MyTB1(index).Dinternal = 0
            MyTB1(index).Astrand = newstrand.R.Ast
            ' tempStrandFactor keeps the strand's effective area percent for the text box. The
            ' same percent is then applied to the tieback through
            ' RecheckStrandTiebackForAreaEffectiveness.
            tempStrandFactor = newstrand.AeffectPercent
            TXT_StrandEffective.Text = tempStrandFactor
            RecheckStrandTiebackForAreaEffectiveness(MyTB1(index), newstrand.AeffectPercent, Project3D.GeneralInfo)
            UpdateTBform(MyTB1(index))
        End If
    End Sub
    ''' <summary>
    ''' VoiceOffForForm is True from load until the form is hidden, when Form_VisibleChanged sets it
    ''' back to False.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
