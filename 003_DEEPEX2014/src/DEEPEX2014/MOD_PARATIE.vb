' Computes, for each stage of a design section with two walls, a stepped-wall impact factor
' between Staging(0) and Staging(1). When the factor is positive, it records per stage which wall
' impacts and which is loaded, and fills the transferred stress arrays. The module also holds
' settings and state for the PARATIE engines.
Imports System.Math
Imports GeometryLibNet

Namespace DEEPEX2014
Partial Public Module MOD_PARATIE
    Public PARATIE_FileLocation As String = "C:\Program Files\CeAS\Paratie6.2\wgen.exe"
    Public PARATIE_FOLDER_LEG As String = "C:\Program Files\CeAS\Paratie6.2\"
    Public PARATIE_FOLDER_NLP As String
    Public PARATIE_FOLDER_DX As String
    Public PARATIE_DES As String = "parDS"
    Public PARATIE_TemporaryDirectory As String

    Public AskSimplifiedAgainB As Boolean = True
    Public HaveAskedSimplifiedB As Boolean = False

    Public OptionIgnoreParatieCommentsB As Boolean = False
    Public HideParatiePanel As Boolean = False
    Public NLengineIsRunning As Boolean = False
    Public NLdesignSectionRunning As Integer = -1

    Public NL_ENGINE_PREFERENCE As Integer = 0
    ' 0 -> use NL when available
    ' 1 -> use NL regardless
    ' 2 -> use LEGACY regardless
    ' 3 -> ask me every time

    Public Sub CalculateImpactStressesForPARATIE(ByRef DS As DesignSection, ByRef ImpactWindex1() As Integer, ByRef Ztop As Double(), ByRef Zbot As Double(), ByRef Pbot As Double(), ByRef UseIB() As Boolean, ByRef LoadWindex1() As Integer, ByRef qBase As Double(), ByRef xBase As Double(), ByRef ImpactF As Double(), ByRef tempECHO As String, ByRef MySpaceS As String)

        Dim t, L1 As Integer
        L1 = DS.GetNumberOfStages()

        ' Each array gets L1+1 slots, indices 0 to L1, matching the loop below; because they are
        ' ByRef, the caller receives the resized arrays with earlier contents dropped.
        ReDim ImpactWindex1(L1), LoadWindex1(L1), Ztop(L1), Zbot(L1), Pbot(L1), UseIB(L1), qBase(L1), xBase(L1), ImpactF(L1)
        Dim ImpactB As Boolean
        Dim MoveWall As Double
        Dim ECHO As String
        Dim xml_result As New MyXML_Result

        For t = 0 To DS.GetNumberOfStages
            ' A -1 index pair, a zero factor and an unset UseIB mark a stage with no stepped-wall
            ' impact; these defaults stay whenever ImpactF is not positive.
            ImpactWindex1(t) = -1
            LoadWindex1(t) = -1
            ImpactF(t) = 0.0
            ImpactB = True
            ECHO = ""   ' all of the echo strings together

            ' ImpactB is set through ByRef by this call and chooses the direction: True makes wall
            ' 0 the impacting wall and wall 1 the loaded one.
            ImpactF(t) = DeepCalculator.SteppedWalls_ImpactFactor(t, DS.Staging(0).MyWall, DS.Staging(1).MyWall, DS.Staging(0).S(t), DS.Staging(1).S(t), ImpactB, ECHO, MySpaceS & vbTab, True, xml_result, DS.ProjectInfo)

            If ImpactB = True And ImpactF(t) > 0.0 Then
                tempECHO += vbCrLf & MySpaceS & "* Stage " & t & ", stepped wall conditions encountered." & vbCrLf
                tempECHO += ECHO
                ImpactWindex1(t) = 0
                LoadWindex1(t) = 1

                ' The loaded wall's stage has its spring flag cleared.
                DS.Staging(1).S(t).SpringIsCalculated = False
                MoveWall = 1.0
                ' The impacting wall's iExc is refreshed from its result and stage before its Wres
                ' is passed on to the stress transfer.
                DS.Staging(0).Wres.RES.iExc(t) = Find_iExc(DS.Staging(0).Wres, DS.Staging(0).S(t))
                DeepCalculator.SetImpactStresses_MyWToW2(t, DS.Staging(0).Wres, DS.Staging(1).Wres, DS.Staging(0).S(t), -1, ImpactF(t), Ztop(t), Zbot(t), Pbot(t), qBase(t), xBase(t), DS.Staging(0).MyWall, DS.Staging(1).S(t))
                UseIB(t) = True
            End If
            ' Mirror case: wall 1 impacts and wall 0 is loaded, so every index and argument pair
            ' is swapped.
            If ImpactB = False And ImpactF(t) > 0.0 Then
                DS.Staging(0).S(t).SpringIsCalculated = False
                MoveWall = 0.0
                ImpactWindex1(t) = 1
                LoadWindex1(t) = 0
                DS.Staging(1).Wres.RES.iExc(t) = Find_iExc(DS.Staging(1).Wres, DS.Staging(1).S(t))
                DeepCalculator.SetImpactStresses_MyWToW2(t, DS.Staging(1).Wres, DS.Staging(0).Wres, DS.Staging(1).S(t), -1, ImpactF(t), Ztop(t), Zbot(t), Pbot(t), qBase(t), xBase(t), DS.Staging(1).MyWall, DS.Staging(0).S(t))
                UseIB(t) = True
            End If
        Next t

    End Sub

End Module
End Namespace
