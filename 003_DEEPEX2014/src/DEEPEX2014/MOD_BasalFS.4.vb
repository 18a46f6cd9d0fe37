' Runs the settlement calculation stage by stage, sending each qualifying stage either to the
' finite-element storer or to the other storer, together with its index, its own XML record and
' the shared wall, support, boring and soil inputs.
Imports DEEPEX2014.MOD_Soil_SHARED
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MODsoils

Namespace DEEPEX2014
Partial Module MOD_BasalFS

    Public Sub CALC_SETTLEMENTS_ALLstages(ByRef ST As List(Of STAGE), ByRef SP As List(Of MOD_Supports.Support), ByRef MyW As MOD_WallResults.WallResults, ByRef MyB As MOD_BoringClass.Boring, Windex As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UseCustomLineMode As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyWinst As MOD_WallTemplate.WallInstance, ByRef dsindex As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim i As Integer
        For i = 0 To ST.Count - 1
            ' The flag is cleared for every stage before the test, so a stage that is skipped ends
            ' False instead of keeping an earlier value.
            ST(i).SETTL_Calculated = False
            ' Both flags must be True, so a stage with either one False gets no settlement call.
            If ST(i).SETTL_Calc = True And ST(i).Clough_Calculate = True Then
                ' The design section's UseFE setting is read once per stage but is the same for
                ' every stage, so all qualifying stages use the same routine.
                If DS.UseFE Then
                    STORER_SETTLEMENTSFEM(i, MyW, ST(i), SP, MyB, Windex, MyU, MySoils, tempUserCode, DS, UseCustomLineMode, tempECHO, MySpaceS, OptRecordXML, ST(i).MyXML, MyWinst, dsindex, P3)
                Else
                    STORER_SETTLEMENTS(i, MyW, ST(i), SP, MyB, Windex, MyU, MySoils, tempUserCode, DS, UseCustomLineMode, tempECHO, MySpaceS, OptRecordXML, ST(i).MyXML, MyWinst, dsindex, P3)
                End If
            End If
        Next i
    End Sub


End Module
End Namespace
