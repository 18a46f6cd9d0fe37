' Holds the global switches and data for helical anchors, the integer codes for section types, and
' two routines that turn an anchor array into a text block and back. Writing emits a header line,
' the array's upper bound, each anchor's own text and an end marker. Reading consumes the same
' lines in the same order while advancing the shared position nST.
Namespace DEEPEX2014
Partial Public Module MOD_Helical
    Public EnableHelicalAnchors As Boolean = False

    Public Show_ResultCylinder As Boolean
    Public Show_ResultPlates As Boolean
    Public Show_ResultTension As Boolean
    Public Show_ResultControling As Boolean = True
    Public Show_ResultAllGEOvalues As Boolean = False

    Public AskElasticityNL As Boolean = True
    Public PileSettlementCriteria() As MOD_PileAcceptanceCriteria.PileSettlementAcceptance
    Public AskElasticityAsked As Boolean = False

    Public PlateInstallationDisturb As MOD_HelicalDisturbanceFactors.PlateDisturbanceFactors
    Public TorqueInstallationProfiles() As MOD_HelicalTorqueInstallProfiles.TorqueFactorProfile

    Public Const SECTION_TYPE_SHAFT As Integer = 0  'il primo solo è un helical shaft (piastre e tubolare)
    Public Const SECTION_TYPE_SHAFT_WITH_INTERNAL_CONCRETE As Integer = 1
    Public Const SECTION_TYPE_SHAFT_WITH_EXTERNAL_CONCRETE As Integer = 2
    Public Const SECTION_TYPE_EXTERNAL_CASING_NO_CONCRETE As Integer = 3
    Public Const SECTION_TYPE_EXTERNAL_CASING_WITH_CONCRETE As Integer = 4
    Public Const SECTION_TYPE_RC_EXTERNAL_WITH_HELICAL As Integer = 5
    Public Const SECTION_TYPE_RC_EXTERNAL_WITHOUT_HELICAL As Integer = 6


    Public Sub HelicalAnchorsToString(ByRef e As String, ByRef H() As Helical_Anchor, ByRef D As String, ByRef MyVER As Double)

        Dim n1 As Integer = H.GetUpperBound(0)
        Dim J As Integer

        e = e & "* HELICAL ANCHOR DATA" & vbCrLf
        ' The upper bound is written, not the count: three anchors write 2, an empty array writes
        ' -1.
        e = e & n1 & vbCrLf
        For J = 0 To n1
            e = e & H(J).ToString(D, MyVER)
        Next J
        e = e & "* END HELICAL ANCHOR DATA" & vbCrLf

    End Sub
    Public Sub StringToHelicals(ByRef e As String, ByRef H() As Helical_Anchor, ByRef nST As Integer, ByRef D As String, ByRef MyVER As Double, ByRef MyI As MODprojectInfo.ProjectInformation)
        Dim IT1 As String
        Dim n1 As Integer
        Dim J As Integer

        ' Skips the header line; the value is discarded.
        IT1 = GetTextToCharNew(e, nST, vbCr)
        n1 = GetTextToCharNew(e, nST, vbCr)

        ' Rebuilds the array from the stored upper bound, so 2 yields three fresh anchors.
        ReDim H(n1)
        For J = 0 To n1
            H(J) = New Helical_Anchor
            H(J).FromString(H(J), e, nST, D, MyVER, MyI)
        Next J


        ' Consumes the end marker so nST lands after this block.
        IT1 = GetTextToCharNew(e, nST, vbCr)

    End Sub

End Module
End Namespace
