' Lateral P-Y pile model choice of the soil form: the group of models for the soil's type is shown
' and the model the soil holds (radio button Tag = PYmodel) is checked.
Namespace DEEPEX2014
Partial Public Class SoilData
    Private Sub UpdateLateralPYpileModelData(ByRef S As MODsoils.Soil)
        ' Soil.SoilType: 0 sand, 1 clay, 2 silt, 5 rock.
        GRB_PY_SandOptions.Visible = (S.SoilType = 0)
        GRB_PY_ClayOptions.Visible = (S.SoilType = 1)
        GRB_PY_SiltOptions.Visible = (S.SoilType = 2)
        GRB_PY_RockOptions.Visible = (S.SoilType = 5)
        For Each RB As Elegant.Ui.RadioButton In {RB_PYpile_Model_Sand_API, RB_PYpile_Model_Sand_Reese, RB_PYpile_Model_SILT, RB_PYpile_Model_ClayNW,
                                                RB_PYpile_Model_ClayW, RB_PYpile_Model_RockWeak, RB_PYpile_Model_ClaySoft}
            RB.Checked = (CInt(RB.Tag) = S.PYmodel)
        Next
    End Sub
End Class
End Namespace
