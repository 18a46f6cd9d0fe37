' Binds text boxes and combo boxes on the wall form to the vinyl sheet pile and corrugated
' sheeting data of the current wall, MyW1(nLST). Each numeric vinyl box has a Validating handler
' that calls ValidatePositiveNumber. On failure it cancels the focus change and shows an error
' icon. The matching Validated handler clears the error, writes the text into the wall's sheet
' object and invalidates the form so it repaints. The two vinyl section combos share one load path
' and mirror each other's choice. UpdateCorrugatedSheetData and GetCorrugatedSheetData copy the
' same corrugated fields in opposite directions.
Imports DEEPEX2014.MOD_WMF
Imports System.Math
Imports Elegant.Ui.Application
Imports System.ComponentModel
Imports My.Resources
Imports System.Drawing
Imports Algorithm.MathNet
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting
Imports DEEPEX2014.PointCloudAlignLib
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits Form


    ''' <summary>
    ''' WinForms raises Validated only when Validating was not cancelled, so this runs after the
    ''' positive-number check has passed. The box text is assigned directly to Mallow of the current
    ''' wall's vinyl sheet, and Invalidate queues a repaint so anything drawn from that value
    ''' updates.
    ''' </summary>
    Private Sub TXT_Vinyl_Mallow_Validated(sender As Object, e As EventArgs) Handles TXT_Vinyl_Mallow.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Temp As String = sender.text
        MyW1(nLST).MyVinylSheet.Mallow = sender.Text
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' ValidatePositiveNumber reports bad input by throwing. Its exception message becomes the
    ''' error tooltip, and e.Cancel keeps focus in the box until the value is corrected, which also
    ''' blocks the Validated handler above.
    ''' </summary>
    Private Sub TXT_Vinyl_Mallow_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Vinyl_Mallow.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as Mallow: clear the error, store the text in Mult of the current wall's vinyl
    ''' sheet, then repaint.
    ''' </summary>
    Private Sub TXT_Vinyl_Mult_Validated(sender As Object, e As EventArgs) Handles TXT_Vinyl_Mult.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Temp As String = sender.text
        MyW1(nLST).MyVinylSheet.Mult = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_Vinyl_Mult_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Vinyl_Mult.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes Vallow. Reached only after TXT_Vinyl_Vallow_Validating accepted the text.
    ''' </summary>
    Private Sub TXT_Vinyl_Vallow_Validated(sender As Object, e As EventArgs) Handles TXT_Vinyl_Vallow.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Temp As String = sender.text
        MyW1(nLST).MyVinylSheet.Vallow = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_Vinyl_Vallow_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Vinyl_Vallow.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes Vult, following the same validate-then-store sequence as the other vinyl properties.
    ''' </summary>
    Private Sub TXT_Vinyl_Vult_Validated(sender As Object, e As EventArgs) Handles TXT_Vinyl_Vult.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Temp As String = sender.text
        MyW1(nLST).MyVinylSheet.Vult = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_Vinyl_Vult_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Vinyl_Vult.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Handles TXT_Evinyl, whose check is done by the shared TXT_Vinyl_E_Validating handler below.
    ''' </summary>
    Private Sub TXT_Vinyl_E_Validated(sender As Object, e As EventArgs) Handles TXT_Evinyl.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Temp As String = sender.text
        MyW1(nLST).MyVinylSheet.E = sender.Text
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Fcreep is checked by the same shared Validating handler as E before this store runs.
    ''' </summary>
    Private Sub TXT_Vinyl_Fcreep_Validated(sender As Object, e As EventArgs) Handles TXT_Vinyl_Fcreep.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Temp As String = sender.text
        MyW1(nLST).MyVinylSheet.Fcreep = sender.Text
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' One handler serves both the Fcreep and E boxes. Using sender rather than a fixed control
    ''' puts the error icon on whichever box failed.
    ''' </summary>
    Private Sub TXT_Vinyl_E_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Vinyl_Fcreep.Validating, TXT_Evinyl.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Appends every name returned by VinylSheetPile.ReadDataBaseList without clearing the combo
    ''' first, so calling it twice on the same combo lists each name twice.
    ''' </summary>
    Private Sub UpdateVinylLists(ByRef C As ComboBox)

        Dim SheetNames As New List(Of String)
        SheetNames = VinylSheetPile.ReadDataBaseList
        For Each S As String In SheetNames
            C.Items.Add(S)
        Next S

    End Sub
    ''' <summary>
    ''' An index below zero means the selection was cleared, so nothing loads. Form fields are
    ''' refreshed only when PassMatchedSectionDataToWall returns True, after it has filled the wall.
    ''' The last step copies the name into CBX_VINYL2; if that changes its selection, its handler
    ''' reloads the same section once and writes back the same text, which ends the round trip.
    ''' </summary>
    Private Sub CBX_VinylSheets_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_VinylSheets.SelectedIndexChanged
        If CBX_VinylSheets.SelectedIndex < 0 Then
            Exit Sub
        End If
        If VinylSheetPile.PassMatchedSectionDataToWall(sender.Text, MyW1(nLST), Project3D.GeneralInfo) Then

            UpdateSheetPileForm(MyW1(nLST).Sheet)
            UpdateVinylSheetData(MyW1(nLST).MyVinylSheet)
            TXT_Dwall.text = MyW1(nLST).W
            TXT_Sact.Text = MyW1(nLST).Sact
            TXT_Swall.text = MyW1(nLST).S
            TXT_Spas.Text = MyW1(nLST).Spass
            TXT_Swater.text = MyW1(nLST).Swater
            CBX_VINYL2.Text = sender.Text
        End If
    End Sub

    ''' <summary>
    ''' Mirror of CBX_VinylSheets_SelectedIndexChanged with the two combos swapped. Any change to
    ''' the refresh steps must be made in both handlers.
    ''' </summary>
    Private Sub CBX_VinylSheets2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_VINYL2.SelectedIndexChanged

        If CBX_VINYL2.SelectedIndex < 0 Then
            Exit Sub
        End If
        If VinylSheetPile.PassMatchedSectionDataToWall(sender.Text, MyW1(nLST), Project3D.GeneralInfo) Then

            UpdateSheetPileForm(MyW1(nLST).Sheet)
            UpdateVinylSheetData(MyW1(nLST).MyVinylSheet)
            TXT_Dwall.text = MyW1(nLST).W
            TXT_Sact.Text = MyW1(nLST).Sact
            TXT_Swall.text = MyW1(nLST).S
            TXT_Spas.Text = MyW1(nLST).Spass
            TXT_Swater.text = MyW1(nLST).Swater
            CBX_VinylSheets.Text = sender.Text
        End If
    End Sub

    ''' <summary>
    ''' Only moment calculation index 2 shows PAN_COR_MCAP. Any other index, including -1 for no
    ''' selection, hides it.
    ''' </summary>
    Private Sub CBX_COR_MomentCalcType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_COR_MomentCalcType.SelectedIndexChanged
        If CBX_COR_MomentCalcType.SelectedIndex = 2 Then
            PAN_COR_MCAP.Visible = True
        Else

            PAN_COR_MCAP.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Copies object to controls. Setting CBX_COR_MomentCalcType.SelectedIndex raises the handler
    ''' above, so panel visibility follows c.MomentCalcType. MomentCalcType and Type must be valid
    ''' indices of their combos, or -1, because SelectedIndex throws for other values.
    ''' </summary>
    Private Sub UpdateCorrugatedSheetData(ByRef c As CorrugatedSheeting)

        CBX_CorrugatedSheetName.Text = c.Name
        CBX_COR_MomentCalcType.SelectedIndex = c.MomentCalcType
        CBX_COR_TYPE.SelectedIndex = c.Type

        TXT_COR_A.Text = c.A
        TXT_COR_B.Text = c.b
        TXT_COR_BoltOpenH.Text = c.BoltOpenH
        TXT_COR_BoltOpenV.Text = c.BoltOpenV
        TXT_COR_CAGE.Text = c.GAGE
        TXT_COR_EndFlangeH.Text = c.EndFlangeH
        TXT_COR_fySkin.Text = c.FySkin
        TXT_COR_h.Text = c.h
        TXT_COR_Ixx.Text = c.Ixx
        TXT_COR_L.Text = c.L
        TXT_COR_McapALL.Text = c.McapALL
        TXT_COR_McapULT.Text = c.McapULT
        TXT_BoltDistance.Text = c.BoltDist
        TXT_COR_SideFlangeH.text = c.SideFlangeH
        TXT_COR_Sxx.Text = c.Sxx
        TXT_COR_tSKIN.Text = c.tSkin
        TXT_COR_xNA.Text = c.xNA
        TXT_BoltArea.Text = c.MyBolt.Ast
        TXT_BoltFy.Text = c.MyBolt.Fy
        TXT_BoltFu.Text = c.MyBolt.Fu
        CBX_Bolts.Text = c.MyBolt.Name
        TXT_BoltDiam.Text = c.MyBolt.Diam
        TXT_COR_SBOLT.Text = c.Sbolt
        TXT_COR_r.Text = c.rx
        TXT_COR_AffectPer.Text = c.PercentEffective
        TXT_COR_E.Text = c.E
        TXT_COR_skinFu.Text = c.Fu
        TXT_COR_MAN.Text = c.Manufacturer
    End Sub

    ''' <summary>
    ''' Reverse of UpdateCorrugatedSheetData. The two field lists must stay in step, or a
    ''' load-edit-save cycle drops a field. Bolt values go into c.MyBolt, which must already exist.
    ''' </summary>
    Private Sub GetCorrugatedSheetData(ByRef c As CorrugatedSheeting)
        c.Name = CBX_CorrugatedSheetName.Text
        c.MomentCalcType = CBX_COR_MomentCalcType.SelectedIndex
        c.Type = CBX_COR_TYPE.SelectedIndex
        c.A = TXT_COR_A.Text
        c.b = TXT_COR_B.Text
        c.BoltOpenH = TXT_COR_BoltOpenH.Text
        c.BoltOpenV = TXT_COR_BoltOpenV.Text
        c.GAGE = TXT_COR_CAGE.Text
        c.EndFlangeH = TXT_COR_EndFlangeH.Text
        c.FySkin = TXT_COR_fySkin.Text
        c.h = TXT_COR_h.Text
        c.Ixx = TXT_COR_Ixx.Text
        c.L = TXT_COR_L.Text
        c.McapALL = TXT_COR_McapALL.Text
        c.McapULT = TXT_COR_McapULT.Text
        c.BoltDist = TXT_BoltDistance.Text
        c.SideFlangeH = TXT_COR_SideFlangeH.text
        c.Sxx = TXT_COR_Sxx.Text
        c.tSkin = TXT_COR_tSKIN.Text
        c.xNA = TXT_COR_xNA.Text
        c.Sbolt = TXT_COR_SBOLT.Text
        c.MyBolt.Ast = TXT_BoltArea.Text
        c.MyBolt.Fu = TXT_BoltFu.Text
        c.MyBolt.Fy = TXT_BoltFy.Text
        c.MyBolt.Name = CBX_Bolts.Text
        c.MyBolt.Diam = TXT_BoltDiam.Text
        c.rx = TXT_COR_r.Text
        c.PercentEffective = TXT_COR_AffectPer.Text
        c.E = TXT_COR_E.Text
        c.Fu = TXT_COR_skinFu.Text
        c.Manufacturer = TXT_COR_MAN.Text
    End Sub

#Region ""
    ''' <summary>
    ''' From here on, corrugated edits go straight into MyW1(nLST).CorrugatedSheet as each box
    ''' validates. No whole-object copy through GetCorrugatedSheetData is involved.
    ''' </summary>
    Private Sub TXT_COR_MAN_Validated(sender As Object, e As EventArgs) Handles TXT_COR_MAN.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Temp As String = sender.text
        MyW1(nLST).CorrugatedSheet.Manufacturer = sender.Text
        Me.Invalidate()
    End Sub


    Private Sub TXT_COR_E_Validated(sender As Object, e As EventArgs) Handles TXT_COR_E.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Temp As String = sender.text
        MyW1(nLST).CorrugatedSheet.E = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_COR_PercentEffect_Validated(sender As Object, e As EventArgs) Handles TXT_COR_AffectPer.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Temp As String = sender.text
        MyW1(nLST).CorrugatedSheet.PercentEffective = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_COR_rx_Validated(sender As Object, e As EventArgs) Handles TXT_COR_r.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Temp As String = sender.text
        MyW1(nLST).CorrugatedSheet.rx = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_COR_BoltD_Validated(sender As Object, e As EventArgs) Handles TXT_BoltDiam.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Temp As String = sender.text
        MyW1(nLST).CorrugatedSheet.MyBolt.Diam = sender.Text
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Besides storing Sbolt, this re-runs AutoDimensionWall when the auto-dimension box is
    ''' checked. That call is skipped while InitVals is True. Invalidate comes after dimensioning so
    ''' the repaint shows the re-dimensioned wall.
    ''' </summary>
    Private Sub TXT_COR_Sbolt_Validated(sender As Object, e As EventArgs) Handles TXT_COR_SBOLT.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Temp As String = sender.text
        MyW1(nLST).CorrugatedSheet.Sbolt = sender.Text
        If CHK_AutoDimension.Checked And Not InitVals Then
            AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
        End If

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Stores only the bolt name typed or picked in CBX_Bolts. Area, Fy, Fu and diameter are not
    ''' reloaded here; each is written by its own box's handler.
    ''' </summary>
    Private Sub TXT_COR_BoltName_Validated(sender As Object, e As EventArgs) Handles CBX_Bolts.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Temp As String = sender.text
        MyW1(nLST).CorrugatedSheet.MyBolt.Name = sender.Text
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Writes the bolt's Fu into MyBolt of the current wall's corrugated sheet.
    ''' </summary>
    Private Sub TXT_BoltFu_Validated(sender As Object, e As EventArgs) Handles TXT_BoltFu.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Temp As String = sender.text
        MyW1(nLST).CorrugatedSheet.MyBolt.Fu = sender.Text
        Me.Invalidate()
    End Sub
#End Region
End Class
End Namespace 'Namespace DEEPEX2014
