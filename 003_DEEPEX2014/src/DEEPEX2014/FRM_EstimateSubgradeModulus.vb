' A modal dialog that estimates a subgrade reaction modulus from a friction value, a cohesion and
' a displacement. The constructor fills the inputs and unit labels, then blocks in ShowDialog. The
' estimate button writes its result into TXT_m, and accept marks the result as wanted. Once the
' dialog closes, the constructor copies TXT_m into mVal.
Namespace DEEPEX2014
Public Class FRM_EstimateSubgradeModulus
    ''' <summary>
    ''' Stays -1 unless the user accepts and TXT_m holds a number.
    ''' </summary>
    Public mVal As Double = -1
    Public Sub New(ByVal myfr As Double, ByVal c As Double)
        InitializeComponent()

        TXTfr.Text = myfr
        TXTc.Text = c
        LAB_C.Text = Project3D.GeneralInfo.UnitC
        LAB_Kc1.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "3"
        LAB_DX.Text = Project3D.GeneralInfo.UnitD
        ' Default displacement of 1 in unit system 2, converted into the current system and
        ' rounded.
        Dim vb As Double = 1
        If Project3D.GeneralInfo.UnitSystem <> 2 Then
            Dim myc As ModMain.UnitConversion = DetermineUnitConvertor(UnitConvert(1), UnitConvert(Project3D.GeneralInfo.UnitSystem - 1))
            vb *= myc.Dx
            vb = Math.Round(vb, Project3D.GeneralInfo.RoundDX)
        End If
        TXT_vb.Text = vb
        Me.ShowDialog()

        If GetVals = True AndAlso IsNumeric(TXT_m.Text) Then
            mVal = CDbl(TXT_m.Text)
        Else
            ' Non-numeric output counts as cancelled, so callers need only check GetVals.
            GetVals = False
        End If
    End Sub
    Public GetVals As Boolean
    Private Sub BTN_EST_Click(sender As System.Object, e As System.EventArgs) Handles BTN_EST.Click
        ' Any non-numeric input jumps to L0, which leaves TXT_m unchanged without a message.
        On Error GoTo L0
        Dim myfr As Double = CDbl(TXTfr.Text)
        Dim c As Double = CDbl(TXTc.Text)
        Dim vb As Double = CDbl(TXT_vb.Text)
        Dim m As Double = Est_subgrade_kur(c, myfr, vb, Project3D.GeneralInfo)
        TXT_m.Text = m
L0:
    End Sub
    Private Function Est_subgrade_kur(ByRef c1 As Double, ByRef FR1 As Double, ByVal vb1 As Double, _
                                      ByVal MyI As MODprojectInfo.ProjectInformation) As Double
        Dim c As Double = c1
        Dim vb As Double = vb1
        ' The formula expects unit-system-2 values.
        If MyI.UnitSystem <> 2 Then 'convert inputs back to SI
            Dim myc As ModMain.UnitConversion = DetermineUnitConvertor(UnitConvert(MyI.UnitSystem - 1), UnitConvert(1))
            c *= myc.c
            vb *= myc.Dx
        End If
        vb *= 0.01 '#cm to m
        ' Example: FR1 = 30, c = 0, vb = 1 cm gives (0.2·900 − 30 + 0)/0.01 = 15000.
        Est_subgrade_kur = (0.2 * FR1 ^ 2 - FR1 + c) / vb

        If MyI.UnitSystem <> 2 Then 'convert outputs back to Current units

            Dim myc As ModMain.UnitConversion = DetermineUnitConvertor(UnitConvert(1), UnitConvert(MyI.UnitSystem - 1))
            ' Scales the result by force over length cubed to match the LAB_Kc1 unit label.
            Est_subgrade_kur *= myc.F / (myc.L ^ 3)
        End If

        Return Est_subgrade_kur

    End Function

    Private Sub BTN_Accept_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Accept.Click
        GetVals = True
        ' Hiding ends the modal ShowDialog and keeps the controls readable by the constructor.
        Me.Hide()
    End Sub
End Class
End Namespace
