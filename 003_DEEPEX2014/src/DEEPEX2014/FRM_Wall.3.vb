' Fills the wall form's FEM text boxes from one plate property record, one box per field.
Imports Elegant.Ui
Imports ZedGraph
Imports DEEPEX2014
Imports DxSectionTriangulator
Imports Networker
Imports System.Text.Encodings.Web
Imports System.Text.Json

Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The record is passed ByRef but only read here; each field goes straight into a Text
    ''' property, so this relies on Visual Basic's implicit conversion of the field to a string.
    ''' </summary>
    Private Sub UpdateUserPlateProp(ByRef w1 As MOD_Walls.Plate3Dproperties)
        TXT_FEM_A1.Text = w1.A1
        TXT_FEM_A2.Text = w1.A2
        TXT_FEM_A12.Text = w1.A12
        TXT_FEM_A13.Text = w1.A13
        TXT_FEM_A23.Text = w1.A23
        TXT_FEM_d.Text = w1.d
        TXT_FEM_gamma.Text = w1.gamma
        TXT_FEM_E1.Text = w1.E1
        TXT_FEM_E2.Text = w1.E2
        TXT_FEM_G12.Text = w1.G12
        TXT_FEM_G13.Text = w1.G13
        TXT_FEM_G23.Text = w1.G23
        TXT_FEM_v.Text = w1.v
        TXT_FEM_v12.Text = w1.v12
        TXT_FEM_I1.Text = w1.I1
        TXT_FEM_I12.Text = w1.I12
        TXT_FEM_I2.Text = w1.I2
    End Sub

End Class
End Namespace
