' Event handlers of the cost form: crew picker buttons, loading and saving cost files, and check
' boxes and radio buttons that show or enable the input controls they govern. Each crew button
' opens FRM_Crews for a group and item. When the picker reports a selection, the handler copies
' crews for the current section's first wall into the shared Ctemp cost data and refreshes the
' matching part of the form. Loading is split in two: the button only sets up and shows
' OpenFileDialog1, and the FileOk handler reads the file into Ctemp, converts its units to the
' project's, and redraws the form. Saving first pulls the form's values into Ctemp and then writes
' it out.
Option Explicit On
Option Strict On
Imports System.IO
Imports System.ComponentModel
Imports TopoMarkMapProjections
Namespace DEEPEX2014
Partial Public Class FRM_COST
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Excavation crews come from group 1. The picker opens on item 0, but the selection is copied
    ''' into items 0 to 3 of the cost data, so all four excavation items are filled from the same
    ''' shared TEAM.
    ''' </summary>
    Private Sub BTN_Exc_Select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Exc_Select2.Click


        ' TEST starts False and is read only after the constructor returns, so the cost update
        ' below runs only if the crew form has set it through that argument.
        Dim TEST As Boolean
        ' The form is built before the Try, so an exception from its constructor is not caught by
        ' this handler. Nothing else is called on the form before TEST is checked, so the picking
        ' happens during construction.
        Dim FORM As FRM_Crews = New FRM_Crews(1, 0, TEST, nSectionCur)
        Try


            If (TEST = True) Then

                ' Only the wall at index 0 of the current design section nSectionCur is handed to
                ' the crew transfer.
                Dim wall_temp As MOD_Walls.Wall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)

                ' Copies crews from the shared MOD_ProjectManagement.TEAM into Ctemp for group 1,
                ' item 0. The next three calls repeat this for items 1 to 3 with the same wall and
                ' team.
                MOD_ProjectManagement.Pass_SelectedCrews_ToBasicCost(1, 0, wall_temp, MOD_ProjectManagement.TEAM, Ctemp)

                MOD_ProjectManagement.Pass_SelectedCrews_ToBasicCost(1, 1, wall_temp, MOD_ProjectManagement.TEAM, Ctemp)

                MOD_ProjectManagement.Pass_SelectedCrews_ToBasicCost(1, 2, wall_temp, MOD_ProjectManagement.TEAM, Ctemp)

                MOD_ProjectManagement.Pass_SelectedCrews_ToBasicCost(1, 3, wall_temp, MOD_ProjectManagement.TEAM, Ctemp)



                Try


                    ' Errors from the form refresh are shown to the user. Errors from applying the
                    ' crews fall through to the outer catch, which shows them as well.
                    Call Update_Excavation_Cost(Ctemp)


                Catch myerror As Exception

                    MsgBox(myerror.ToString)

                End Try

            End If
        Catch ex As Exception

            MsgBox(ex.ToString)

        End Try

        Try
            ' Dispose runs whether or not a selection was made, and any error it raises is
            ' ignored.
            FORM.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Wall crews use group 0, item 0 for both the picker and the cost data, and only the wall cost
    ''' part of the form is refreshed.
    ''' </summary>
    Private Sub BTN_Wall_FromDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Wall_FromDatabase2.Click


        Dim TEST As Boolean
        Dim FORM As FRM_Crews = New FRM_Crews(0, 0, TEST, nSectionCur)

        Try


            If (TEST = True) Then

                Dim wall_temp As MOD_Walls.Wall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)

                MOD_ProjectManagement.Pass_SelectedCrews_ToBasicCost(0, 0, wall_temp, MOD_ProjectManagement.TEAM, Ctemp)

                Try
                    Call Update_Wall_COST_Data(Ctemp)


                Catch myerror As Exception

                    MsgBox(myerror.ToString)

                End Try

            End If
        Catch ex As Exception

            MsgBox(ex.ToString)

        End Try


        Try
            FORM.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Tieback crews use group 2, item 0 in both the picker and the cost data.
    ''' </summary>
    Private Sub BTN_TB_DATABASE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_TB_DATABASE2.Click


        Dim TEST As Boolean
        Dim FORM As FRM_Crews = New FRM_Crews(2, 0, TEST, nSectionCur)
        Try


            If (TEST = True) Then

                Dim wall_temp As MOD_Walls.Wall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)

                MOD_ProjectManagement.Pass_SelectedCrews_ToBasicCost(2, 0, wall_temp, MOD_ProjectManagement.TEAM, Ctemp)

                Try
                    Call Update_TIEBACK_COST_Data(Ctemp)


                Catch myerror As Exception

                    MsgBox(myerror.ToString)

                End Try

            End If
        Catch ex As Exception

            MsgBox(ex.ToString)

        End Try

        Try
            FORM.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub BTN_STRUTS_CREWS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_STRUTS_CREWS.Click


        Dim TEST As Boolean
        ' Strut crews use group 2, item 2 for both the picker and the cost data, and only the
        ' strut cost display is refreshed afterwards.
        Dim FORM As FRM_Crews = New FRM_Crews(2, 2, TEST, nSectionCur)
        Try


            If (TEST = True) Then

                Dim wall_temp As MOD_Walls.Wall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)

                MOD_ProjectManagement.Pass_SelectedCrews_ToBasicCost(2, 2, wall_temp, MOD_ProjectManagement.TEAM, Ctemp)

                Try
                    Call Update_STRUT_COST_Data(Ctemp)


                Catch myerror As Exception

                    MsgBox(myerror.ToString)

                End Try


            End If
        Catch ex As Exception

            MsgBox(ex.ToString)

        End Try

        Try
            FORM.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_SLABS_CREWS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SLABS_CREWS.Click


        Dim TEST As Boolean
        ' Slab crews use group 2, item 3, followed by a refresh of the slab cost data only.
        Dim FORM As FRM_Crews = New FRM_Crews(2, 3, TEST, nSectionCur)
        Try


            If (TEST = True) Then

                Dim wall_temp As MOD_Walls.Wall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)

                MOD_ProjectManagement.Pass_SelectedCrews_ToBasicCost(2, 3, wall_temp, MOD_ProjectManagement.TEAM, Ctemp)

                Try
                    Call Update_Slab_Cost_data(Ctemp)


                Catch myerror As Exception

                    MsgBox(myerror.ToString)

                End Try

            End If
        Catch ex As Exception

            MsgBox(ex.ToString)

        End Try

        Try
            FORM.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_Wales_CREWS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Wales_CREWS2.Click


        Dim TEST As Boolean
        Dim FORM As FRM_Crews = New FRM_Crews(2, 2, TEST, nSectionCur)
        Try


            If (TEST = True) Then

                Dim wall_temp As MOD_Walls.Wall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)

                MOD_ProjectManagement.Pass_SelectedCrews_ToBasicCost(2, 2, wall_temp, MOD_ProjectManagement.TEAM, Ctemp)

                Try
                    Call Update_STRUT_COST_Data(Ctemp)


                Catch myerror As Exception

                    MsgBox(myerror.ToString)

                End Try


            End If
        Catch ex As Exception

            MsgBox(ex.ToString)

        End Try

        Try
            FORM.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitFormLocale()


        MOD_Localization.InitFormLocale(Me)

    End Sub

    Private Sub Btn_LoadCostFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_LoadCostFile.Click

        Try

            'GET STARTING DIRECTORY FROM TEXT
            Dim LoadLocation = OpenFileDialog1.InitialDirectory

        Catch ex As Exception

        End Try

        ' The dialog's result is not checked here. Loading happens in OpenFileDiag_OK, which the
        ' FileOk event raises only when the user confirms a file.
        Try
            'SET THE LOAD DIRECTORY AND FILE FILTER
            OpenFileDialog1.Reset()



            ' Reset clears the filter, file name and directory left from an earlier opening, so
            ' these settings must come after it. ParentDirectory is joined directly to the folder
            ' name.
            OpenFileDialog1.InitialDirectory = ParentDirectory & "TXTdata\CostData\"

            ' Putting the folder path in FileName pre-fills the dialog's name box with that path.
            OpenFileDialog1.FileName = OpenFileDialog1.InitialDirectory

            OpenFileDialog1.Filter = "DeepEX cost files (*.DeepCost)|*.DeepCost"

            'INVOKE THE LOAD COMMAND
            OpenFileDialog1.ShowDialog()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the confirmed cost file into Ctemp, converts it to the project's unit system, then
    ''' refreshes labels and values. The final refresh also runs after a failed read or conversion,
    ''' so the form then shows whatever Ctemp holds.
    ''' </summary>
    Private Sub OpenFileDiag_OK(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk

        Dim tempCUR As Currency
        ' MyI keeps Ctemp's unit system from before the load, so the reader can put it back if the
        ' file cannot be read.
        Dim MyI As Integer = 1

        'RETREIVE COST FILE 
        Try
            ' An empty name leaves the whole handler, so the final label and form refresh is
            ' skipped too.
            If (OpenFileDialog1.FileName = "") Then
                Exit Sub
            Else
                Dim FileLocationSTR As String = OpenFileDialog1.FileName

                'NEED TO TEMPORARILY DEFINE THE UNITS OF THIS COST FILE UNTIL WE READ FROM IT
                MyI = Ctemp.UnitSystem
                ' Setting 1 before reading marks incoming data as unit system 1 unless the reader
                ' sets another value. If parsing throws, the value is still 1 when the conversion
                ' check below runs.
                Ctemp.UnitSystem = 1
                ' Errors rethrown by the reader land in the catch below, which shows them in a
                ' message box with the open-database title.
                Open_Default_GeneralCostLocal(Ctemp, FileLocationSTR, tempCUR, MyI)

            End If


        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Title:="DEEP ERROR: COULD NOT OPEN DEFAULT COST DATABASE")
        End Try

        'WE JUST READ IN THE COST DATA, MAKE SURE WE USE THE SAME UNIT SYSTEM AS THE PROJECT FILE
        Try
            ' No conversion happens when the units already match. Errors raised during conversion
            ' are swallowed without a message.
            If (Ctemp.UnitSystem <> Project3D.GeneralInfo.UnitSystem) Then

                ' Unit systems are stored 1-based while UnitConvert is indexed from 0. For a file
                ' in system 1 and a project in system 2, the converter is built from
                ' UnitConvert(0) to UnitConvert(1).
                Dim myUnit As UnitConversion = DetermineUnitConvertor(UnitConvert(Ctemp.UnitSystem - 1), UnitConvert(Project3D.GeneralInfo.UnitSystem - 1))

                ' The project's unit system is passed as the target, so Ctemp ends up in the same
                ' units as the project.
                Call ModifyUnits_Cost_Data(Ctemp, True, myUnit, Project3D.GeneralInfo.UnitSystem)

            End If
        Catch ex As Exception
        End Try

        ' Labels are switched to the project's units before the values are redrawn, matching the
        ' units Ctemp was just converted to.
        Call Update_UnitLabels(Project3D.GeneralInfo.UnitSystem)
        Call UpdateCostForm_2(Ctemp)
    End Sub

    ''' <summary>
    ''' Reads a whole cost file as text and hands it to MOD_COST.Open_DeepCostOptions, which fills
    ''' C. A read failure shows a message and restores C.UnitSystem from MyI. A parse failure closes
    ''' the file and rethrows to the caller.
    ''' </summary>
    Private Sub Open_Default_GeneralCostLocal(ByRef C As COST, ByVal FileLocation2 As String, ByRef tempCUR As Currency, ByRef MyI As Integer)

        '********************************************************************************************
        ' THIS SUBROUTINE OPENS THE GENERAL FILE CONTAINING THE WALL CONSTRUCTION DATA
        ' THIS DATA SHOULD BE IN TAB DELIMITED FORM
        Dim FilNum As Integer
        Dim TXTline As String
        Dim line2Chk As Integer
        Dim TXT As String
        Dim tStoreTXT As String

        Dim FileLocationTemp As String

        TXT = ""
        tStoreTXT = ""
        FileLocationTemp = FileLocation2
        Try

            ' OPEN FILE FOR INPUT

            FilNum = 1


            Try

                ' File number 1 is fixed. If that number is still open, the first open fails, the
                ' number is closed, and the open is tried once more. A second failure, such as a
                ' missing file, goes to the outer catch.
                FileOpen(FilNum, FileLocationTemp, OpenMode.Input)
            Catch ex As Exception

                'TRY CLOSING FIRST
                FileClose(FilNum)
                FileOpen(FilNum, FileLocationTemp, OpenMode.Input)

            End Try

            'The following steps are taken to allow for the detection of the
            'end of line character to access entire lines with spaces one at
            'a time.  This enables lines with non-alphanumeric text.
            'This method was derived from the comments at the following website:
            'http://www.codeproject.com/KB/database/connection_strings.aspx

            Do While Not EOF(FilNum)
                TXTline = LineInput(FilNum)
                ' LineInput strips each line ending, so every line is re-terminated with vbCrLf
                ' and the parser gets the file as one string with uniform breaks. An empty file
                ' yields an empty string.
                tStoreTXT = tStoreTXT & TXTline & vbCrLf
            Loop

            line2Chk = tStoreTXT.Length   'Find # of characters in the general TXT file


        Catch ex As Exception
            ' Any read error lands here, not only a missing file, yet the message always names the
            ' file as not found.
            MsgBox("FILE NOT FOUND:" & FileLocationTemp)
            ' Restores the caller's unit system, skips parsing and goes to closing the file number.
            C.UnitSystem = MyI
            GoTo CleanExit
        End Try
        Dim CodeDUMMY As String = "~"

        Try
            Call MOD_COST.Open_DeepCostOptions(tStoreTXT, C, CodeDUMMY, Project3D)
        Catch ex As Exception
            FileClose(FilNum)
            ' Closing before the rethrow is needed because the rethrow bypasses CleanExit. The
            ' caller's catch then shows the error.
            Throw
        End Try
CleanExit:
        Try

            ' Errors from this close are ignored, for example when the file number is not open.
            FileClose(FilNum)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Asks for a target file and, only on OK, copies the form's fields into Ctemp and writes it.
    ''' Cancelling leaves Ctemp untouched.
    ''' </summary>
    Private Sub BTN_SaveCostFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SaveCostFile.Click

        ' save cost data to file as formated
        Dim SaveDialog As New SaveFileDialog
        Dim MyResult As DialogResult
        Dim FileName As String

        'SetUp SAVE OPTIONS
        SaveDialog.Filter = "DeepEX cost files (*.DeepCost)|*.DeepCost"
        SaveDialog.FilterIndex = 0 'cost file
        SaveDialog.AddExtension = True
        SaveDialog.FileName = "Untitled"
        SaveDialog.InitialDirectory = ParentDirectory & "\TXTdata\CostData"

        'OPEN SAVE DIALOG COMMAND
        MyResult = SaveDialog.ShowDialog

        'AFTER SAVE DIALOG COMMAN DETERMINE WhET WAS SUCCESSFUL
        If MyResult = Windows.Forms.DialogResult.OK Then

            'AFTER CLICKING OK ON THE SAVE COMMAND GET THE NAME OF THE SAVE FILE
            FileName = SaveDialog.FileName

            'GET THE TEXTBOXES CONVERTED TO NUMBERS AND STORE IN "C"
            Get_Cost_Data(Ctemp)

            Try
                ' Writes Ctemp using its own CUR currency and the shared DIVchar value. If writing
                ' fails, Ctemp still holds the values just taken from the form.
                Call MOD_COST.Save_DeepCostOptions(Ctemp, FileName, Ctemp.CUR, DIVchar, Project3D)


            Catch ex As Exception

                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Title:="DEEP ERROR: Could not save Deep cost file")
            End Try

        Else

            'BEFORE CLICKING OK JUST RETURN

        End If

    End Sub

    ' *********************************************************************************
    Private Sub CHK_Use_Wall_sizeFactors_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Use_Wall_sizeFactors.CheckedChanged

        ' All five wall size factor panels follow this one check box together.
        PAN_SIZE_WALL1.Visible = CHK_Use_Wall_sizeFactors.Checked
        PAN_SIZE_WALL2.Visible = CHK_Use_Wall_sizeFactors.Checked
        PAN_SIZE_WALL3.Visible = CHK_Use_Wall_sizeFactors.Checked
        PAN_SIZE_WALL4.Visible = CHK_Use_Wall_sizeFactors.Checked
        PAN_SIZE_WALL5.Visible = CHK_Use_Wall_sizeFactors.Checked

    End Sub

    Private Sub CHK_Use_Wall_Mobst_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Use_Wall_Mobst.CheckedChanged

        TXT_Wall_Mobst.Visible = CHK_Use_Wall_Mobst.Checked

    End Sub

    Private Sub CHK_TB_SizeFactors_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_TB_SizeFactors.CheckedChanged

        PAN_SIZE_TB1.Visible = CHK_TB_SizeFactors.Checked

    End Sub

    Private Sub CHK_M_tb_obstruct_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_M_tb_obstruct.CheckedChanged

        TXT_TB_M_Obstruct.Visible = CHK_M_tb_obstruct.Checked

    End Sub

    Private Sub CHK_Exc_UseCostFactors_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Exc_UseCostFactors.CheckedChanged

        PAN_SIZE_EXC1.Visible = CHK_Exc_UseCostFactors.Checked

    End Sub

    Private Sub RB_Contaminate_PerCent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Contaminate_PerCent.CheckedChanged

        ' These radio handlers set Enabled rather than Visible, so the box stays on screen but
        ' greyed out. Radio buttons raise CheckedChanged both when checked and when unchecked, so
        ' the box of the option being left is disabled in the same click.
        TXT_Contaminate_PerCent.Enabled = RB_Contaminate_PerCent.Checked

    End Sub

    ''' <summary>
    ''' The three contamination level boxes each follow only their own radio button, so a level's
    ''' box is editable only while that level is selected.
    ''' </summary>
    Private Sub RB_Cont_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Cont_0.CheckedChanged

        TXT_ContaminateLow.Enabled = RB_Cont_0.Checked

    End Sub

    Private Sub RB_Cont_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Cont_1.CheckedChanged

        TXT_ContaminateMed.Enabled = RB_Cont_1.Checked

    End Sub

    Private Sub RB_Cont_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Cont_2.CheckedChanged

        TXT_ContaminateHigh.Enabled = RB_Cont_2.Checked

    End Sub

    Private Sub CHK_UseExcMult_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseExcMult.CheckedChanged

        TXT_Exc_Mult.Visible = CHK_UseExcMult.Checked

    End Sub

    Private Sub CHK_ReportForLength_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        PAN_LENGTHS.Visible = CHK_ReportForLength.Checked

    End Sub

    Private Sub CHK_GlobalCostMult_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_GlobalCostMult.CheckedChanged

        TXT_GlobalCostMult.Visible = CHK_GlobalCostMult.Checked

    End Sub

    Private Sub CHK_Contigency_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Contigency.CheckedChanged

        TXT_Contigency.Visible = CHK_Contigency.Checked
        Label71.Visible = CHK_Contigency.Checked

    End Sub

    Private Sub CHK_Overhead_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Overhead.CheckedChanged

        TXT_Overhead.Visible = CHK_Overhead.Checked
        Label70.Visible = CHK_Overhead.Checked

    End Sub

    Private Sub CHK_Mobilization_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Mobilization.CheckedChanged

        TXT_Mob.Visible = CHK_Mobilization.Checked
        Label74.Visible = CHK_Mobilization.Checked

    End Sub

    Private Sub CHK_UseWales_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseWales.CheckedChanged

        PAN_WALES_COST.Visible = CHK_UseWales.Checked

    End Sub

    Private Sub CHK_UseCompaction_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseCompaction.CheckedChanged

        TXT_Compaction.Visible = CHK_UseCompaction.Checked
        LAB_V10.Visible = CHK_UseCompaction.Checked

    End Sub

    Private Sub RB_Slab_TopDown_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Slab_TopDown.CheckedChanged

        TXT_TopDownMult.Visible = RB_Slab_TopDown.Checked
        Label53.Visible = RB_Slab_TopDown.Checked

    End Sub

    Private Sub CHK_Include_Pumps_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Include_Pumps.CheckedChanged

        PAN_PUMP_COSTS.Visible = CHK_Include_Pumps.Checked

    End Sub

    Private Sub CHK_Dewater_Wells_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Dewater_Wells.CheckedChanged

        PAN_WELLS_COST.Visible = CHK_Dewater_Wells.Checked

    End Sub

    ''' <summary>
    ''' Choosing dewatering shows both related group boxes at once, and clearing the choice hides
    ''' both.
    ''' </summary>
    Private Sub RB_Dewatering_Yes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Dewatering_Yes.CheckedChanged

        GroupBox18.Visible = RB_Dewatering_Yes.Checked
        GroupBox24.Visible = RB_Dewatering_Yes.Checked


    End Sub

    Private Sub RB_Pump_N_User_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Pump_N_User.CheckedChanged

        TXT_Pumps_N.Visible = RB_Pump_N_User.Checked

    End Sub

    Private Sub RB_Pump_Nauto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Pump_Nauto.CheckedChanged
        TXT_Pumps_Nwell.Visible = RB_Pump_Nauto.Checked
    End Sub

    Private Sub RB_Wells_Auto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Wells_Auto.CheckedChanged

        LAB_LL5.Visible = RB_Wells_Auto.Checked
        TXT_Well_SP.Visible = RB_Wells_Auto.Checked

    End Sub

    Private Sub RB_Wells_User_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Wells_User.CheckedChanged

        TXT_Well_N.Visible = RB_Wells_User.Checked

    End Sub

    Private Sub CHK_ReportForLength_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_ReportForLength.CheckedChanged

        PAN_LENGTHS.Visible = CHK_ReportForLength.Checked

    End Sub

    Private Sub RB_DrivePiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_DrivePiles.CheckedChanged

        TXT_DrivePiles.Enabled = RB_DrivePiles.Checked

    End Sub

    Private Sub RB_DrillPiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_DrillPiles.CheckedChanged

        TXT_DrillPiles.Enabled = RB_DrillPiles.Checked

    End Sub

    Private Sub RB_SheetDrive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_SheetDrive.CheckedChanged

        TXT_Sheet_Drive.Enabled = RB_SheetDrive.Checked

    End Sub

    Private Sub RB_SheetExtract_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_SheetExtract.CheckedChanged

        TXT_Sheet_Salvage.Enabled = RB_SheetExtract.Checked

    End Sub

    Private Sub RB_TB_Soil_Soft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_TB_Soil_Soft.CheckedChanged

        TXT_TB_soft.Enabled = RB_TB_Soil_Soft.Checked

    End Sub

    Private Sub RB_TB_Soil_Med_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_TB_Soil_Med.CheckedChanged

        TXT_TB_Med.Enabled = RB_TB_Soil_Med.Checked

    End Sub

    Private Sub RB_TB_Soil_Hard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_TB_Soil_Hard.CheckedChanged

        TXT_TB_Hard.Enabled = RB_TB_Soil_Hard.Checked

    End Sub

    Private Sub CHK_UseHeader_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseHeader.CheckedChanged

        TXT_TB_Header.Visible = CHK_UseHeader.Checked

    End Sub

    Private Sub RB_TB_Rock_Soft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_TB_Rock_Soft.CheckedChanged

        TXT_TB_Rock_Soft.Enabled = RB_TB_Rock_Soft.Checked

    End Sub

    Private Sub RB_TB_Rock_Med_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_TB_Rock_Med.CheckedChanged

        TXT_TB_Rock_Med.Enabled = RB_TB_Rock_Med.Checked

    End Sub

    Private Sub RB_TB_Rock_Hard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_TB_Rock_Hard.CheckedChanged

        TXT_TB_Rock_Hard.Enabled = RB_TB_Rock_Hard.Checked

    End Sub

    Private Sub CHK_Total_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Total.CheckedChanged

        'DETERMINE ONLY A SINGLE METHOD OF CALCULATION FOR THE MULTIPLER SHOULD EXIST: TOTAL VS BREAK DOWN BY FUNCTION
        TXT_M_tot.Visible = CHK_Total.Checked
        ' Exactly one of the total multiplier box and the breakdown panel is visible. Checking
        ' shows TXT_M_tot and hides Panel_MULT; unchecking does the reverse.
        If (CHK_Total.Checked = True) Then

            Panel_MULT.Visible = False
        Else
            Panel_MULT.Visible = True

        End If

    End Sub
    ''' <summary>
    ''' Clears the calculated cost of section nSection in DS and of every child section that
    ''' FindAllChildrenIndexes reports for it.
    ''' </summary>
    Private Sub ExamineAllLinksCost(ByRef nSection As Integer, ByRef DS() As DesignSection)

        Dim N As Integer
        Dim Nchildren() As Integer
        Call FindAllChildrenIndexes(Nchildren, nSection, Project3D)


        N = GetMyDSparent(DS, nSection)
        'THIS IS CALCULATE FOR THE Guide This defines the DESIGN SECTIONS and has been modified to include COST defaults and current locations
        ResetCostCalculatedDesignSection(DS(nSection))

        ' Nothing in Nchildren means no children were found, so only nSection itself is reset.
        If (Nchildren Is Nothing = False) Then
            For I = 0 To Nchildren.GetUpperBound(0)

                ' Each child is reset inside its own Try, so an index that fails, for example one
                ' outside DS, is skipped silently and the loop goes on with the rest.
                Try

                    Dim CHILD As Integer = Nchildren(I)
                    ResetCostCalculatedDesignSection(DS(CHILD))


                Catch exN As Exception


                End Try

            Next

        End If

    End Sub

#Region "Voice Commands"
    ''' <summary>
    ''' VoiceOffForForm is set True when the form loads and cleared when it is hidden. Load runs
    ''' once per form instance, so showing the same instance again does not set it back to True.
    ''' </summary>
    Public Sub Form_loading(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VoiceOffForForm = True

    End Sub


    Public Sub Form_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

        ' VisibleChanged also fires when the form is shown; only the change to hidden clears the
        ' flag.
        If Me.Visible = False Then

            VoiceOffForForm = False

        End If

    End Sub

#End Region

#Region "Default set button"


    Private Sub BTN_STRUTDEPTH_DEFAULT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_STRUTDEPTH_DEFAULT.Click

        ' The default depth factors are written to Cost3D, not Ctemp, for the project's unit
        ' system, and this handler does not redraw the form.
        Call Cost3D.StrutDepthFactors.SetDefaultForStrutInstallation(Project3D.GeneralInfo.UnitSystem)

    End Sub

    Private Sub BTN_SLAB_DEPTHFACT_DEFAULT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SLAB_DEPTHFACT_DEFAULT.Click

        ' Same as the strut default button, but resets the slab depth factors on Cost3D for the
        ' project's unit system.
        Call Cost3D.SlabDepthFactors.SetDefaultForSlabInstallation(Project3D.GeneralInfo.UnitSystem)

    End Sub
#End Region

End Class
End Namespace
