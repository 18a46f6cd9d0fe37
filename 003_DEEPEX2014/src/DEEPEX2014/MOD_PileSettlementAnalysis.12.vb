' Computes the ultimate geotechnical bearing capacity of one helical pile plate in a stage, using
' the method chosen in the helical analysis settings: bearing-capacity equations, simplified SPT,
' or simplified CPT. The equation and SPT routes first write a heading to the XML results and then
' delegate to their own methods. The CPT route runs after the equation route and replaces its
' result. The chosen value is returned as the plate capacity.
Imports DEEPEX2014
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_HelicalPileAnalysisSettings
Imports DEEPEX2014.MOD_Helical
Imports DEEPEX2014.MOD_PILE_DEEPFND
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_SPT

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis

    Partial Public Class PileAnalysisCalculator

        Public Function CalculatePlateCapGEO_ULT(ByRef P As HelicPlateResults, ByRef MyN As Integer, ByRef ST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWater, ByRef MyB As MOD_BoringClass.Boring,
                                                 ByRef MySoils As List(Of Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS1 As MOD_DesignSectionClass.DesignSection, ByRef UseCustomLineMode As Boolean,
                                                 ByRef SP As Helical_Pile, ByRef QT As Double, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef MyDES As String,
                                                 ByRef HA As Helical_Analysis_Settings, ByRef HP As Helical_Pile, ByRef P3 As Project3D_Deep) As Double


            Dim QP As Double

            '*************************************************
            'CALC PLATE BEARING CAPACITY
            '*************************************************
            MyXL.Add_SimpleText("Plate bearing capacity calculations plate at El. " & Math.Round(P.Z, 3) & DS1.ProjectInfo.UnitL & " , and x= " & Math.Round(P.X, 3) & DS1.ProjectInfo.UnitL & ", stage: " & ST.Name)

            'Calculate plate Bearing Capacity
            If Not HA.BearingCapEquation = GEO_ClayCapModels.SimpSPT Then  'Bearing Capacity Equations-Geotechnical method
                MyXL.Add_SimpleText("Calculate plate bearing capacity with bearing capacity equations")
                QP = Me.CalculatePlateCapGEO_ULT_BearingEquations(P, MyN, ST, GWT, MyB, MySoils, tempUserCode, DS1, UseCustomLineMode, SP, QT, MyXL, HA, P3)
            ElseIf HA.BearingCapEquation = GEO_ClayCapModels.SimpSPT Then
                ' Bearing Capacity Simplified Method-SPT
                MyXL.Add_SimpleText("Calculate plate bearing capacity with simplified SPT method")
                ' The SPT record is looked up by the design section's SPTindex, so that index must
                ' lie inside P3.SPT_Records or the lookup throws.
                QP = Me.CalculatePlateCapGEO_ULT_SPT(P, MyN, ST, GWT, MyB, MySoils, tempUserCode, DS1, UseCustomLineMode, SP, P3.SPT_Records(DS1.SPTindex), SPT_Analysis_Settings, QT, MyXL, MyDES, HA, P3)
            End If

            ' SimpleCPT differs from SimpSPT, so the equation branch has already run and set QP.
            ' This call receives that value and overwrites QP with its own result.
            If HA.BearingCapEquation = GEO_ClayCapModels.SimpleCPT Then
                'Simplified CPT Analysis
                QP = Me.CalculatePlateCapGEO_ULT_CPT(P, MyN, ST, GWT, MyB, MySoils, tempUserCode, DS1, UseCustomLineMode, SP, P3.CPTlogs(DS1.CPTindex), QT, MyXL, MyDES, QP, QT, P.Esoil(MyN), HP, HA, P3)
            End If

            ' For SimpleCPT this is the CPT result; otherwise it is the equation or SPT result.
            Return QP
        End Function


    End Class


End Module
End Namespace
