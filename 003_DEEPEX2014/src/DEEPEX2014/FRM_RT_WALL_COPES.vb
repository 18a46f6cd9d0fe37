' A dialog edits four cope settings of a SegmentalBlock (top-left, top-right, bottom-left,
' bottom-right), each with a b1 value, an h1 value and a HasCope flag. The object constructor
' copies the block into the controls, shows the form modally, and writes the controls back only if
' OK set GetVals. The other constructor does not show the form; it localizes it and passes it,
' with the given XML document and node, to MOD_Localization.AddControlFormToXml. The checkbox
' handlers show or hide each cope's input panel.
Namespace DEEPEX2014
Public Class FRM_RT_WALL_COPES

    ''' <summary>
    ''' Starts False and is set only by the OK button, so Cancel or closing the window leaves the
    ''' block untouched.
    ''' </summary>
    Public GetVals As Boolean

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MOD_Localization.InitFormLocale(Me)
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

    End Sub

    ''' <summary>
    ''' The object is passed to UpdateFRM and GetFRM, which take a SegmentalBlock, so it must be
    ''' convertible to one when those calls run.
    ''' </summary>
    Public Sub New(ByRef o As Object)
        InitializeComponent()

        InitFormLocale(Me)

        UpdateFRM(o)
        ' ShowDialog blocks until a button calls Hide, so the check below sees the final GetVals.
        Me.ShowDialog()

        If GetVals Then
            GetFRM(o)
        End If


    End Sub
    Private Sub UpdateFRM(ByRef s As SegmentalBlock)

        TXT_B_BOTL.Text = s.CopeBottomL.b1
        TXT_B_BOTR.Text = s.CopeBottomR.b1
        TXT_B_TL.Text = s.CopeTopL.b1
        TXT_B_TOPR.Text = s.CopeTopR.b1
        TXT_H_TL.Text = s.CopeTopL.h1
        TXT_H_TOPR.Text = s.CopeTopR.h1
        TXT_H_BOTL.Text = s.CopeBottomL.h1
        TXT_H_BOTR.Text = s.CopeBottomR.h1
        ' Setting Checked raises CheckedChanged only when the value changes, and then the handlers
        ' below set the panel's visibility to match.
        CHK_BOT_L.Checked = s.CopeBottomL.HasCope
        CHK_BOT_R.Checked = s.CopeBottomR.HasCope
        CHK_TOP_L.Checked = s.CopeTopL.HasCope
        CHK_TOP_R.Checked = s.CopeTopR.HasCope

        ' All eight unit labels show the same length unit from the project settings.
        LAB_DX1.Text = Project3D.GeneralInfo.UnitD
        LAB_DX2.Text = Project3D.GeneralInfo.UnitD
        LAB_DX3.Text = Project3D.GeneralInfo.UnitD
        LAB_DX4.Text = Project3D.GeneralInfo.UnitD
        LAB_DX5.Text = Project3D.GeneralInfo.UnitD
        LAB_DX6.Text = Project3D.GeneralInfo.UnitD
        LAB_DX7.Text = Project3D.GeneralInfo.UnitD
        LAB_DX8.Text = Project3D.GeneralInfo.UnitD

    End Sub
    Private Sub GetFRM(ByRef s As SegmentalBlock)
        s.CopeBottomL.b1 = TXT_B_BOTL.Text
        s.CopeBottomR.b1 = TXT_B_BOTR.Text
        s.CopeTopL.b1 = TXT_B_TL.Text
        s.CopeTopR.b1 = TXT_B_TOPR.Text
        s.CopeTopL.h1 = TXT_H_TL.Text
        s.CopeTopR.h1 = TXT_H_TOPR.Text
        s.CopeBottomL.h1 = TXT_H_BOTL.Text
        s.CopeBottomR.h1 = TXT_H_BOTR.Text
        s.CopeBottomL.HasCope = CHK_BOT_L.Checked
        s.CopeBottomR.HasCope = CHK_BOT_R.Checked
        s.CopeTopL.HasCope = CHK_TOP_L.Checked
        s.CopeTopR.HasCope = CHK_TOP_R.Checked

    End Sub


    Private Sub CHK_TOP_L_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_TOP_L.CheckedChanged
        PAN_TOP_L.Visible = CHK_TOP_L.Checked
    End Sub

    Private Sub CHK_TOP_R_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_TOP_R.CheckedChanged
        PAN_TOPR.Visible = CHK_TOP_R.Checked
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_BOT_L.CheckedChanged
        PAN_BOTL.Visible = CHK_BOT_L.Checked
    End Sub

    Private Sub CHK_BOT_R_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_BOT_R.CheckedChanged
        PAN_BOT_R.Visible = CHK_BOT_R.Checked
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        Me.GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Top-left is the source; copying its checkbox also shows or hides the other panels through
    ''' their handlers.
    ''' </summary>
    Private Sub BTN_MATCH_ALL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_MATCH_ALL.Click
        'This manually matches all fields
        TXT_B_BOTL.Text = TXT_B_TL.Text
        TXT_B_BOTR.Text = TXT_B_TL.Text
        TXT_B_TOPR.Text = TXT_B_TL.Text
        TXT_H_TOPR.Text = TXT_H_TL.Text
        TXT_H_BOTL.Text = TXT_H_TL.Text
        TXT_H_BOTR.Text = TXT_H_TL.Text
        CHK_BOT_L.Checked = CHK_TOP_L.Checked
        CHK_BOT_R.Checked = CHK_TOP_L.Checked
        CHK_TOP_R.Checked = CHK_TOP_L.Checked


    End Sub
End Class
End Namespace
