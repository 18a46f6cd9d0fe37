' Fills in default concrete, rebar, steel and timber materials for the project's unit system
' wherever a set is unset, and turns a design section into text.
Imports System.Text.Json
Imports Newtonsoft.Json
Imports GeometryLibNet
Imports GeometryLibNet.CadImportHelper

Namespace DEEPEX2014
Module MOD_DesignSections

    Public Sub SetMissingStructuralMaterials(ByRef P3 As MOD_3D_Project.Project3D_Deep)
        If (P3.Concrete Is Nothing) Then
            ' Only a set that is Nothing gets defaults, so materials already on the project stay
            ' unchanged.
            MOD_Materials.DefaultConcreteMaterials(P3.Concrete, P3.GeneralInfo.UnitSystem)
        End If
        If (P3.RebarSteel Is Nothing) Then
            MOD_Materials.DefaultRebarMaterials(P3.RebarSteel, P3.GeneralInfo.UnitSystem)
        End If
        If P3.Steel Is Nothing Then
            MOD_Materials.DefaultSteelMaterials(P3.Steel, P3.GeneralInfo.UnitSystem)
        End If

        If P3.Timber Is Nothing Then
            MOD_Materials.DefaultTimberMaterials(P3.Timber, P3.GeneralInfo.UnitSystem)
        End If

    End Sub


    Public Function GetMyInputToText_V7_1(ByVal InputVERSION As Double, ByRef DS As MOD_DesignSectionClass.DesignSection) As String
        ' Neither argument is read, so the text is the same for any version and section; CStr
        ' formats with the current culture's decimal separator.
        Return CStr(2.718281828459045)
    End Function

End Module
End Namespace
