' Holds one stage's solver and water settings for the 3D finite-element model and moves them to
' and from XML. WriteToXML writes one element named GENNAME, with an ID attribute and one child
' per setting. ReadXML takes the child nodes of such an element and assigns each setting it
' recognises by its local name. The two methods use the same element names, so a written element
' reads back into the same values. Values pass between text and numbers or Booleans by Visual
' Basic's implicit conversions.
Imports System.Xml
Namespace DEEPEX2014
''' <summary>
''' Solver and water settings of one stage of the 3D finite-element model (one per stage in
''' Project3D.FEM3d_stageproperties). The solver settings and their defaults are those of a 2D
''' stage (MOD_StageClass.Stage, FINITE ELEMENT SETTINGS) and are written into the stage lines of
''' the FEMengine input.
''' </summary>
Public Class FEM3D_Stage_properties
    Public Name As String = ""

    Public UseArcLengthControl As Boolean = True
    Public FE_InitialSubStepIncrement As Double = 0.2
    Public FE_SubStepRelativeTolerance As Double = 0.03
    Public FE_resetdisps As Boolean = False

    ''' <summary>0 plastic, 1 consolidation, 2 strength reduction, 3 dynamic.</summary>
    Public AnalysisType As Integer = 0
    Public Cons_Duration As Double = 1
    Public dynaDt As Double = 0.01
    Public dynaN As Integer = 100

    Public Algorithm As Integer = 2
    Public algorithm_linesearch As Integer = 0
    Public algorithm_modified As Integer = 1
    Public algorithm_krylov As Integer = 2
    Public combineAlgos As Boolean

    ''' <summary>
    ''' This field has no initializer, so it starts at 0. The four fields below it are neither
    ''' written nor read, so they always keep their initial values.
    ''' </summary>
    Public substepMethod As Integer
    Public substepMethod_onlyDecrease As Integer = 0
    Public substepMethod_AdaptiveNonIt As Integer = 1
    Public substepMethod_AdaptiveIt As Integer = 2
    Public desired_max_it As Integer = 30
    Public desired_min_it As Integer = 5
    Public max_iterations As Integer = 60
    Public over_relaxation As Double = 1.0

    ''' <summary>-1 takes the 2D design section settings, 0 drained, 1 undrained, 2 default.</summary>
    Public UndrainedAnalysis As Integer = -1
    ''' <summary>0 hydrostatic, 1 steady-state confined flow, other values dry.</summary>
    Public WaterAnalysis As Integer = 0
    ''' <summary>Flow condition at each side of the model box: 0 open, 1 closed.</summary>
    Public FlowBoundary_Xmin As Integer = 0
    Public FlowBoundary_Xmax As Integer = 0
    Public FlowBoundary_Ymin As Integer = 0
    Public FlowBoundary_Ymax As Integer = 0
    ''' <summary>
    ''' Only five sides have a setting here. The Zmin side starts closed (1) and the four vertical
    ''' sides start open (0).
    ''' </summary>
    Public FlowBoundary_Zmin As Integer = 1

    ''' <summary>
    ''' Each value is turned into text implicitly: Booleans become "True" or "False", and numbers
    ''' use the current culture's format. ByRef has no effect here because none of the parameters is
    ''' reassigned.
    ''' </summary>
    Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
        wn.WriteStartElement(GENNAME)
        wn.WriteAttributeString("ID", ID)
        wn.WriteElementString("Name", Name)
        wn.WriteElementString("UseArcLengthControl", UseArcLengthControl)
        wn.WriteElementString("FE_InitialSubStepIncrement", FE_InitialSubStepIncrement)
        wn.WriteElementString("FE_SubStepRelativeTolerance", FE_SubStepRelativeTolerance)
        wn.WriteElementString("FE_resetdisps", FE_resetdisps)
        wn.WriteElementString("AnalysisType", AnalysisType)
        wn.WriteElementString("Cons_Duration", Cons_Duration)
        wn.WriteElementString("dynaDt", dynaDt)
        wn.WriteElementString("dynaN", dynaN)
        wn.WriteElementString("Algorithm", Algorithm)
        wn.WriteElementString("combineAlgos", combineAlgos)
        wn.WriteElementString("substepMethod", substepMethod)
        wn.WriteElementString("desired_max_it", desired_max_it)
        wn.WriteElementString("desired_min_it", desired_min_it)
        wn.WriteElementString("max_iterations", max_iterations)
        wn.WriteElementString("over_relaxation", over_relaxation)
        wn.WriteElementString("UndrainedAnalysis", UndrainedAnalysis)
        wn.WriteElementString("WaterAnalysis", WaterAnalysis)
        wn.WriteElementString("FlowBoundary_Xmin", FlowBoundary_Xmin)
        wn.WriteElementString("FlowBoundary_Xmax", FlowBoundary_Xmax)
        wn.WriteElementString("FlowBoundary_Ymin", FlowBoundary_Ymin)
        wn.WriteElementString("FlowBoundary_Ymax", FlowBoundary_Ymax)
        wn.WriteElementString("FlowBoundary_Zmin", FlowBoundary_Zmin)
        wn.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Pass in the child nodes of an element written by WriteToXML. Unknown names are skipped. A
    ''' setting with no element keeps its current value, so reading into a new object leaves the
    ''' defaults for anything left out. Text that does not convert to the field's type throws an
    ''' exception.
    ''' </summary>
    Public Sub ReadXML(ByRef wn1 As XmlNodeList)
        For Each n1 As XmlNode In wn1
            Select Case n1.LocalName
                Case "Name" : Name = n1.InnerText
                ' The "True" and "False" written by WriteToXML convert back to Boolean.
                Case "UseArcLengthControl" : UseArcLengthControl = n1.InnerText
                Case "FE_InitialSubStepIncrement" : FE_InitialSubStepIncrement = n1.InnerText
                Case "FE_SubStepRelativeTolerance" : FE_SubStepRelativeTolerance = n1.InnerText
                Case "FE_resetdisps" : FE_resetdisps = n1.InnerText
                Case "AnalysisType" : AnalysisType = n1.InnerText
                Case "Cons_Duration" : Cons_Duration = n1.InnerText
                Case "dynaDt" : dynaDt = n1.InnerText
                Case "dynaN" : dynaN = n1.InnerText
                Case "Algorithm" : Algorithm = n1.InnerText
                Case "combineAlgos" : combineAlgos = n1.InnerText
                Case "substepMethod" : substepMethod = n1.InnerText
                Case "desired_max_it" : desired_max_it = n1.InnerText
                Case "desired_min_it" : desired_min_it = n1.InnerText
                Case "max_iterations" : max_iterations = n1.InnerText
                Case "over_relaxation" : over_relaxation = n1.InnerText
                Case "UndrainedAnalysis" : UndrainedAnalysis = n1.InnerText
                Case "WaterAnalysis" : WaterAnalysis = n1.InnerText
                Case "FlowBoundary_Xmin" : FlowBoundary_Xmin = n1.InnerText
                Case "FlowBoundary_Xmax" : FlowBoundary_Xmax = n1.InnerText
                Case "FlowBoundary_Ymin" : FlowBoundary_Ymin = n1.InnerText
                Case "FlowBoundary_Ymax" : FlowBoundary_Ymax = n1.InnerText
                Case "FlowBoundary_Zmin" : FlowBoundary_Zmin = n1.InnerText
            End Select
        Next
    End Sub
End Class
End Namespace
