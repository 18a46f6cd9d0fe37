' Stores the data for wale segments in a 3D deep excavation model and writes it to XML.
' copyHYDwaleSeg copies one HYDwaleSEG into another and creates the target when it is Nothing.
' WaleSegment holds user inputs, computed outputs and an array of per-stage activation flags. Its
' stage helpers read that array, and its shared list methods write and rebuild whole collections.
' A segment built with OptionSetTag True takes its tag from the project's counter and advances it,
' while ReadXMLlist builds untagged segments and passes each node's children to ReadXML.
Imports System.Xml
Imports System.Data.OleDb
Imports DEEPEX2014.MOD_Perimeters3D
Imports DEEPEX2014.MOD_Walls3D
Imports DEEPEX2014.MOD_NewDrawingFunctions
Imports GeometryLibNet
Imports Clipper2Lib

Namespace DEEPEX2014
Partial Public Module MOD_Wales3D

    ''' <summary>
    ''' H2 is ByRef, so when the caller passes Nothing the new HYDwaleSEG created here replaces the
    ''' caller's variable. NN1 and NN2 are taken through Clone(True); the other fields are assigned
    ''' directly.
    ''' </summary>
    Sub copyHYDwaleSeg(ByRef H1 As HYDwaleSEG, ByRef H2 As HYDwaleSEG)
        If H2 Is Nothing Then H2 = New HYDwaleSEG
        H2.Type = H1.Type
        H2.L1 = H1.L1
        H2.L2 = H1.L2
        H2.NN1 = H1.NN1.Clone(True)
        H2.NN2 = H1.NN2.Clone(True)
        H2.JointEnd_Free = H1.JointEnd_Free
        H2.JointStart_Free = H1.JointStart_Free
    End Sub
    ''' <summary>
    ''' Holds two indices and two lengths for one loading case of a segment.
    ''' WriteWaleLoadingPatternsToXML saves these as the LoadingPatterns list.
    ''' </summary>
    Public Class WaleLoadingPattern
        Public DSindex As Integer
        Public SPindex As Integer
        Public L1 As Double
        Public L2 As Double


    End Class

    Partial Public Class WaleSegment

        '-------------
        'data
        '--------------

        Public Name As String
        Public WP_Index As Integer
        Public SP_Index As Integer
        Public WS_Index As Integer
        Public WL_Index As Integer
        Public WalerSectionType As Integer
        Public IsCapBeam As Boolean


        ''' <summary>
        ''' HYDlocations and HYDsegs are saved as repeated elements with index IDs. HYDcomponents is
        ''' saved through its own list writer.
        ''' </summary>
        Public HYDlocations As New List(Of HYDwaleLocationData)
        Public HYDsegs As New List(Of HYDwaleSEG)

        Public HYDcomponents As New List(Of HYDwaleComponent)

        Public UseWallSegment As Boolean
        Public Z As Double
        Public AutoZ As Boolean


        '----------------------
        'outputs
        '--------------------
        Public StartPT As New PerimeterPointInfo
        Public EndPT As New PerimeterPointInfo

        ''' <summary>
        ''' These are integer codes for the start (1) and end (2) of the segment, saved as plain
        ''' elements.
        ''' </summary>
        Public RM1, RV1, RP1, RM2, RV2, RP2 As Integer
        Public UserActive As Boolean
        ''' <summary>
        ''' Holds one flag per construction stage. When the array is Nothing, GetActiveState treats
        ''' every stage as active and IsActiveGeneral treats every stage as inactive.
        ''' </summary>
        Public IsActive() As Boolean
        Public DetectPath As DetectionPath

        Public MyWaler As WalerBeamResults
        ''' <summary>
        ''' Defaults to 200 and is saved with the segment.
        ''' </summary>
        Public nNodes As Integer = 200
        Public StartWalerIndex As Integer
        Public StartWalerTag As String

        Public EndWalerIndex As Integer
        Public EndWalerTag As String

        'LOADING

        Public UseLoadingPatters As Boolean
        Public LoadingPatterns As New List(Of WaleLoadingPattern)

        Public VerticalSpacingOption As Integer
        Public VerticalSpacingUser As Double
        Public LpinOffsetStart As Double
        Public LpinOffsetEnd As Double

        Public MC_L As New List(Of Double)
        Public EndJointUseMainType As Boolean = False

        Public FrictionReductionMode As Integer
        ''' <summary>
        ''' These are the allowed values of FrictionReductionMode.
        ''' </summary>
        Public Const FrictionModeIngore As Integer = 0
        Public Const FrictionModeAtSupports As Integer = 1
        Public Const FrictionodeAlongWaler As Integer = 2
        Public deltaInterface As Double
        Public LoadAnalysisMode As Integer = 0
        ''' <summary>
        ''' These are the allowed values of LoadAnalysisMode, which defaults to AUTO (0).
        ''' </summary>
        Public Const LoadAnalysisMode_AUTO As Integer = 0
        Public Const LoadAnalysisMode_POINTLOADS As Integer = 1
        Public Const LoadAnalysisMode_DISTRIBUTED As Integer = 2

        'BRACINGS
        Public ConnectToBracingLine As Boolean
        Public ConnectedBracingLineTag As String

        Public X_START As New NODE(False)
        Public X_END As New NODE(False)


        Public Tag As String
        Public UseCustomAngle As Boolean
        Public CustomAngle As Double

        Public ConnectionTypeToStartWaler As Integer
        Public ConnectionTypeToEndWaler As Integer
        ''' <summary>
        ''' These are the values for ConnectionTypeToStartWaler and ConnectionTypeToEndWaler.
        ''' </summary>
        Public Const ConnectionType_FullLength As Integer = 0
        Public Const ConnectionType_AttachedToNextWaler As Integer = 1
        Public Const ConnectionType_Diagonal As Integer = 2
        Public Const ConnectionType_Extended As Integer = 3

        ''' <summary>
        ''' These end-connection codes are negative, so they cannot be confused with the zero-based
        ''' connection types above.
        ''' </summary>
        Public Const EndTypeConnection_PIN As Integer = -4
        Public Const EndTypeConnection_FREE_LOADED_BY_NEXT_WALL = -3
        Public Const EndTypeConnection_FREE_NO_REACTION As Integer = -2
        Public Const EndTypeConnection_NOT_CONNECTED As Integer = -1

        Public StartFixPointType As Integer
        Public EndFixPointType As Integer
        ''' <summary>
        ''' These are the values for StartFixPointType and EndFixPointType.
        ''' </summary>
        Public Const FixCornerPointType_AtCorner As Integer = 0
        Public Const FixCornerPointType_AtHalf As Integer = 1
        Public Const FixCornerPointType_AtInsideEdge As Integer = 2


        Public StartConnectionIsLoadedFromPreviousWaler As Boolean
        Public EndConnectionIsLoadedFromPreviousWaler As Boolean

        Public TYPE_CIRCULAR As Integer = 0


        Public ExtendWalerStartType As Integer = 0
        Public ExtendWalerEndType As Integer = 0
        ''' <summary>
        ''' These are the values for ExtendWalerStartType and ExtendWalerEndType, and both fields
        ''' start at NotExtended.
        ''' </summary>
        Public Const ExtendWalerType_NotExtended As Integer = 0
        Public Const ExtendedWalerType_ToWaler As Integer = 1


        ''' <summary>
        ''' Both extension tags start as the string "-1" rather than Nothing.
        ''' </summary>
        Public ExtendStartToWalerTag As String = "-1"
        Public ExtendEndToWalerTag As String = "-1"

        Public StrutPositionAnalysis As Integer = 0
        Public Const StrutPositionAnalysis_Center As Integer = 0
        Public Const StrutPositionAnalysis_Edges As Integer = 1

        Public ConnectionStartIsFixed As Boolean = False
        Public ConnectionEndIsFixed As Boolean = False

        Public OffsetFromWallType As Integer = 0
        Public OffsetFromWall As Double = 0

        'constructors
        '-----------------------------------------------------------------------------------------

        Public Sub New(ByVal OptionSetTag As Boolean, ByRef P3 As Project3D_Deep)
            ' Only this constructor sets VerticalSpacingUser to 2. It leaves IsActive as Nothing,
            ' so GetActiveState reports every stage active until the array is assigned.
            VerticalSpacingUser = 2
            If OptionSetTag Then
                ' CounterNextWaleSegment is passed ByRef through SetTag, so each tagged
                ' construction raises the project's counter by one.
                SetTag(P3.CounterNextWaleSegment)
            End If
        End Sub

        Public Sub New(ByVal OptionSetTag As Boolean, ByVal nST As Integer, ByRef P3 As Project3D_Deep)
            ' ReDim IsActive(nST) makes nST + 1 flags, all False, so the segment starts inactive
            ' in every stage. This constructor does not set VerticalSpacingUser, so it stays 0.
            ReDim IsActive(nST)
            If OptionSetTag Then
                SetTag(P3.CounterNextWaleSegment)
            End If

        End Sub

        ''' <summary>
        ''' If the counter is 7, Tag becomes "WALESEG3D_7" and the counter becomes 8.
        ''' </summary>
        Sub SetTag(ByRef NextTag As Integer)
            Tag = "WALESEG3D_" & NextTag
            NextTag += 1
        End Sub

        ''' <summary>
        ''' Stages past the end of the array reuse the last flag. For example, with an upper bound
        ''' of 3, stage 5 reads IsActive(3).
        ''' </summary>
        Public Function GetActiveState(ByRef MyN As Integer) As Boolean
            If IsActive Is Nothing Then Return True
            Dim nn As Integer
            nn = IsActive.GetUpperBound(0)
            nn = Math.Min(MyN, nn)
            Return IsActive(nn)
        End Function
        ''' <summary>
        ''' Scans stages 0 to nMAX and returns the first active one, or -1 if none is active. When
        ''' IsActive is Nothing, this returns 0.
        ''' </summary>
        Public Function GetFirstActiveStage(ByRef nMAX As Integer) As Integer
            For i As Integer = 0 To nMAX
                If GetActiveState(i) Then Return i
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Looks only at stages from the first active one onward. For flags False, True, True,
        ''' False, the first active stage is 1 and the result is 3. The result is -1 if the segment
        ''' never becomes active, or never becomes inactive again within nMAX.
        ''' </summary>
        Public Function GetFirstDeactivatedStage(ByRef nMAX As Integer) As Integer
            Dim FAS As Integer
            FAS = GetFirstActiveStage(nMAX)
            If FAS < 0 Then Return -1
            For i As Integer = FAS To nMAX
                If Not GetActiveState(i) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Unlike GetActiveState, this returns False when the array is missing. It also returns
        ''' False when the clamped stage is negative, which includes an empty array whose upper
        ''' bound is -1.
        ''' </summary>
        Public Function IsActiveGeneral(ByRef MyN As Integer) As Boolean
            If IsActive Is Nothing Then Return False
            Dim MyN2 As Integer
            MyN2 = Math.Min(MyN, IsActive.GetUpperBound(0))
            If MyN2 < 0 Then Return False
            Return IsActive(MyN2)
        End Function


        ''' <summary>
        ''' N1 and N2 read from the computed start and end perimeter points.
        ''' </summary>
        Public Function N1() As Integer
            Return StartPT.N1
        End Function
        Public Function N2() As Integer
            Return EndPT.N1
        End Function
        Public Function IsVar1() As Boolean
            Return StartPT.IsVAR
        End Function
        Public Function IsVar2() As Boolean
            Return EndPT.IsVAR
        End Function
        ''' <summary>
        ''' Wraps all segments in one GENNAME element with the given ID. Each segment gets its
        ''' zero-based position in the list as its ID.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef hs As List(Of WaleSegment))

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            Dim i As Integer = -1
            For Each myt As WaleSegment In hs
                i += 1
                myt.WriteToXML(wn, "WaleSegment", i)
            Next
            wn.WriteEndElement()
        End Sub


        ''' <summary>
        ''' Clears the target list first, so the result holds only what the XML contains. Child
        ''' nodes with names other than "WaleSegment" are ignored.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef hs As List(Of WaleSegment), ByRef P3 As Project3D_Deep)
            hs.Clear()
            For Each x As XmlNode In wn
                Select Case x.LocalName
                    Case "WaleSegment"
                        ' Passing False means no tag is generated, so reading a file does not use
                        ' up numbers from the project's counter.
                        Dim mywall As New WaleSegment(False, P3)

                        mywall.ReadXML(x.ChildNodes)
                        hs.Add(mywall)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes every field as a child element of GENNAME. Numeric and Boolean values are passed
        ''' straight to WriteElementString, so they go through VB's implicit conversion to String.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)


            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            '-----
            wn.WriteElementString("Name", Name)
            wn.WriteElementString("WP_Index", WP_Index)
            wn.WriteElementString("SP_Index", SP_Index)
            wn.WriteElementString("WS_Index", WS_Index)
            wn.WriteElementString("WL_Index", WL_Index)
            wn.WriteElementString("WalerSectionType", WalerSectionType)
            wn.WriteElementString("IsCapBeam", IsCapBeam)


            ' The index i restarts at -1 for each list, so both lists number their elements from
            ' 0.
            Dim i As Integer = -1
            For Each x1 As HYDwaleLocationData In HYDlocations
                i += 1
                WriteHYDwaleLocationDataToXML(wn, "HYDlocation", i, x1)
            Next

            i = -1
            For Each x1 As HYDwaleSEG In HYDsegs
                i += 1
                WriteHYDsegToXML(wn, "HYDseg", i, x1)
            Next

            HYDwaleComponent.WriteXMLlist(wn, "HYDcomponents", "list", HYDcomponents)

            wn.WriteElementString("UseWallSegment", UseWallSegment)
            wn.WriteElementString("Z", Z)
            wn.WriteElementString("AutoZ", AutoZ)
            ' The start and end perimeter points write their own sub-elements under fixed names.
            Me.StartPT.WriteToXML(wn, "StartPT", "StartPT")
            Me.EndPT.WriteToXML(wn, "EndPT", "EndPT")
            wn.WriteElementString("RM1", RM1)
            wn.WriteElementString("RV1", RV1)
            wn.WriteElementString("RP1", RP1)
            wn.WriteElementString("RM2", RM2)
            wn.WriteElementString("RV2", RV2)
            wn.WriteElementString("RP2", RP2)
            wn.WriteElementString("UserActive", UserActive)
            ' The IsActive flags are written as an array element; how a Nothing array is handled
            ' depends on WriteBooleanArrayToXM.
            WriteBooleanArrayToXM(wn, "IsActive", IsActive, "array")

            wn.WriteElementString("nNodes", nNodes)
            wn.WriteElementString("StartWalerIndex", StartWalerIndex)
            wn.WriteElementString("EndWalerIndex", EndWalerIndex)
            wn.WriteElementString("StartWalerTag", StartWalerTag)
            wn.WriteElementString("EndWalerTag", EndWalerTag)

            wn.WriteElementString("UseLoadingPatters", UseLoadingPatters)
            ' Loading patterns and MC_L are written through list helpers, each under its own
            ' container element.
            WriteWaleLoadingPatternsToXML(wn, "LoadingPattens", "list", LoadingPatterns)
            wn.WriteElementString("VerticalSpacingOption", VerticalSpacingOption)
            wn.WriteElementString("VerticalSpacingUser", VerticalSpacingUser)
            wn.WriteElementString("LpinOffsetStart", LpinOffsetStart)
            wn.WriteElementString("LpinOffsetEnd", LpinOffsetEnd)
            WriteDoubleListToXML(wn, "MC_L", MC_L, "list")
            wn.WriteElementString("EndJointUseMainType", EndJointUseMainType)
            wn.WriteElementString("FrictionReductionMode", FrictionReductionMode)
            wn.WriteElementString("deltaInterface", deltaInterface)
            wn.WriteElementString("LoadAnalysisMode", LoadAnalysisMode)
            wn.WriteElementString("ConnectToBracingLine", ConnectToBracingLine)
            wn.WriteElementString("ConnectedBracingLineTag", ConnectedBracingLineTag)
            ' X_START and X_END are written through the node writer rather than as plain values.
            WriteNode3ToXML(wn, X_START, "X_START", "node3")
            WriteNode3ToXML(wn, X_END, "X_END", "node3")

            wn.WriteElementString("Tag", Tag)
            wn.WriteElementString("UseCustomAngle", UseCustomAngle)
            wn.WriteElementString("CustomAngle", CustomAngle)
            wn.WriteElementString("ConnectionTypeToStartWaler", ConnectionTypeToStartWaler)
            wn.WriteElementString("ConnectionTypeToEndWaler", ConnectionTypeToEndWaler)

            wn.WriteElementString("StartFixPointType", StartFixPointType)
            wn.WriteElementString("EndFixPointType", EndFixPointType)

            ' For these and the extension fields below, the End value is written before the Start
            ' value.
            wn.WriteElementString("EndConnectionIsLoadedFromPreviousWaler", EndConnectionIsLoadedFromPreviousWaler)
            wn.WriteElementString("StartConnectionIsLoadedFromPreviousWaler", StartConnectionIsLoadedFromPreviousWaler)

            wn.WriteElementString("ExtendEndToWalerTag", ExtendEndToWalerTag)
            wn.WriteElementString("ExtendStartToWalerTag", ExtendStartToWalerTag)

            wn.WriteElementString("ExtendWalerEndType", ExtendWalerEndType)
            wn.WriteElementString("ExtendWalerStartType", ExtendWalerStartType)
            wn.WriteElementString("StrutPositionAnalysis", StrutPositionAnalysis)

            wn.WriteElementString("ConnectionStartIsFixed", ConnectionStartIsFixed)
            wn.WriteElementString("ConnectionEndIsFixed", ConnectionEndIsFixed)

            wn.WriteElementString("OffsetFromWallType", OffsetFromWallType)
            wn.WriteElementString("OffsetFromWall", OffsetFromWall)

            ' Closes the GENNAME element opened at the start of this method.
            wn.WriteEndElement()

        End Sub

    End Class


End Module

End Namespace
