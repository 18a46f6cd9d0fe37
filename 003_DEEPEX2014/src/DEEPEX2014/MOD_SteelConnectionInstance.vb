' Holds connection records that each link a STRUT_TAG to a WALER_TAG and carry weld sizes, weld
' and stiffener lists, a connector beam choice and check results. Instances take metric weld
' defaults when built from project settings, and get tags from a counter shared by the class.
' Clone and CloneList make copies whose weld and stiffener lists are independent but whose
' ConnectorBeam is the same object. CopyProperties pushes design settings from one connection onto
' another, and ModifyUnits rescales stored lengths when units change. Shared lookups find
' connections by tag, by strut and waler pair, or by one of the two.
Imports System.Windows.Forms
Imports System.Xml.XPath
Imports DeepEx2014
Imports DeepEx2014.MODprojectInfo
Imports DeepEx2014.ModMain
Imports DeepEx2014.ModOptimizer
Imports DeepEx2014.MODsectionOpt

Namespace DEEPEX2014
Partial Public Module MOD_SteelConnectionInstance
    Public EnableSteelConnections As Boolean = True

    Partial Public Class SteelConnectionInstance
        Public NAME As String
        ''' <summary>
        ''' Shared by every instance and starting at -1, so the first GetNextTag call yields
        ''' "STLCONNECT_0"; readXMLString resets it and restores the saved value.
        ''' </summary>
        Public Shared NextItemTagCounter As Integer = -1
        Public TAG As String
        Public SECTION_TAG As String
        Public WeldDesignation As Integer
        Public STRUT_TAG As String
        ''' <summary>
        ''' Holds one of the STRUT_TAG_TYPE constants below: 0 for strut, 1 for waler.
        ''' </summary>
        Public STRUT_TAG_TYPE As Integer
        Public Const STRUT_TAG_TYPE_STRUT = 0
        Public Const STRUT_TAG_TYPE_WALER = 1
        Public WALER_TAG As String
        Public Z As Double
        Public WebsAreNormal As Boolean
        ''' <summary>
        ''' Weld sizes default to 0.375 in the D length unit that ModifyUnits scales; the project
        ''' constructor overwrites them when UnitSystem &gt; 1.
        ''' </summary>
        Public StiffenerWeld As Double = 0.375
        Public BaseWeld As Double = 0.375
        Public AngHOR As Double
        Public AngVER As Double
        Public BasePlateDescribe As String = ""
        Public BasePlateWeld As Double = 0.375
        Public BasePlateWelds As New List(Of Weld)
        Public BaseWeldRatioMax As Double
        Public StrutWelds As New List(Of Weld)
        Public Stiffeners As New List(Of SteelStiffener)
        Public DetectPath As New DetectionPath()
        ''' <summary>
        ''' Holds one of the ConnectionBeamType constants; ReturnStubConnectorDescription reads D
        ''' and tw of ConnectorBeam for Plate and DES for both stub types.
        ''' </summary>
        Public ConnectionBeamType As Integer
        Public Const ConnectionBeamType_None = 0
        Public Const ConnectionBeamType_Plate = 1
        Public Const ConnectionBeamType_StubBeam = 2
        Public Const ConnectionBeamType_StubBeamWithCoverPlate = 3
        Public ConnectorBeam As SteelBeam
        Public Stub_L As Double
        Public Stub_C As Double
        Public ConnectorWeld As Double = 0.375
        Public ConnectorWelds As New List(Of Weld)
        ''' <summary>
        ''' Neither Clone nor CopyProperties carries these results over to the new or target
        ''' instance.
        ''' </summary>
        Public RES As New List(Of SteelConnectionDeepResults)
        Public StiffenersRequired As Boolean
        Public WeldStressMax As Double
        Public WeldStressRatioMax As Double
        Public StiffenerCheckMax As Double
        Public StiffenersOK As Boolean
        Public ConnectorWeldStressCheckMax As Double
        Public ConnectorAxialShearStressCheckMax As Double
        Public ConnectorAxialMemberStressCheckMax As Double
        Public CoverPlateTag As String
        Public ConsiderMoment As Boolean = False
        ''' <summary>
        ''' Keeps the field defaults and leaves TAG empty; Clone and ReadList build through this.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' When UnitSystem &gt; 1, the three weld sizes and StiffenerCheckMax all become ConvLD *
        ''' 0.01, so a ConvLD of 1000 gives 10 for each; otherwise the 0.375 defaults stay.
        ''' </summary>
        Public Sub New(ByRef MyI As ProjectInformation, Optional ByVal SetTAG As Boolean = False)

            If MyI.UnitSystem > 1 Then

                Dim LDcheckStiffener As Double = MyI.ConvLD * 0.01

                StiffenerCheckMax = LDcheckStiffener
                BaseWeld = LDcheckStiffener
                ConnectorWeld = LDcheckStiffener
                BasePlateWeld = LDcheckStiffener

            End If

            ' A tag is drawn only on request, so building a throwaway instance does not use up a
            ' counter value.
            If SetTAG Then TAG = GetNextTag()

        End Sub
        ''' <summary>
        ''' Increments before formatting, so a counter at 4 returns "STLCONNECT_5" and leaves the
        ''' counter at 5.
        ''' </summary>
        Public Shared Function GetNextTag() As String
            NextItemTagCounter += 1
            Return "STLCONNECT_" & NextItemTagCounter
        End Function
        ''' <summary>
        ''' Weld and stiffener lists are deep copied, but ConnectorBeam is the same object in both,
        ''' so edits to that beam show in the original too. RES, DetectPath, BasePlateDescribe,
        ''' BaseWeldRatioMax, StiffenerCheckMax and the connector check maxima stay at their
        ''' defaults.
        ''' </summary>
        Public Function Clone(Optional CopyTags As Boolean = True) As SteelConnectionInstance
            Dim R As New SteelConnectionInstance
            R.NAME = NAME
            If CopyTags Then R.TAG = TAG
            R.SECTION_TAG = SECTION_TAG
            R.WeldDesignation = WeldDesignation
            R.STRUT_TAG = STRUT_TAG
            R.WALER_TAG = WALER_TAG
            R.STRUT_TAG_TYPE = STRUT_TAG_TYPE
            R.WebsAreNormal = WebsAreNormal
            R.StiffenerWeld = StiffenerWeld
            R.BaseWeld = BaseWeld
            R.Z = Z
            R.AngHOR = AngHOR
            R.AngVER = AngVER
            R.BasePlateWeld = BasePlateWeld
            R.BasePlateWelds.AddRange(Weld.CloneList(BasePlateWelds))
            R.StrutWelds.AddRange(Weld.CloneList(StrutWelds))
            R.ConnectorWelds.AddRange(Weld.CloneList(ConnectorWelds))
            R.Stiffeners.AddRange(SteelStiffener.CloneList(Stiffeners))
            R.ConnectionBeamType = ConnectionBeamType
            R.ConnectorBeam = ConnectorBeam
            R.Stub_C = Stub_C
            R.Stub_L = Stub_L
            R.StiffenersRequired = StiffenersRequired
            R.WeldStressMax = WeldStressMax
            R.WeldStressRatioMax = WeldStressRatioMax
            R.StiffenersOK = StiffenersOK
            R.CoverPlateTag = CoverPlateTag
            R.ConnectorWeld = ConnectorWeld
            R.ConsiderMoment = ConsiderMoment
            Return R
        End Function
        ''' <summary>
        ''' Each copy keeps its source's TAG, so a list holding originals and copies has duplicate
        ''' tags, and ReturnFromTag finds whichever comes first.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of SteelConnectionInstance)) As List(Of SteelConnectionInstance)

            Dim R As New List(Of SteelConnectionInstance)

            For Each N In L
                R.Add(N.Clone)
            Next

            Return R

        End Function
        ''' <summary>
        ''' Copies design settings onto v but not its NAME, TAG, SECTION_TAG, strut and waler tags,
        ''' Z or angles, so v stays attached to its own members.
        ''' </summary>
        Public Sub CopyProperties(ByRef v As SteelConnectionInstance)

            v.WeldDesignation = WeldDesignation
            v.WebsAreNormal = WebsAreNormal
            v.StiffenerWeld = StiffenerWeld
            v.BaseWeld = BaseWeld
            v.CoverPlateTag = CoverPlateTag
            v.BasePlateWeld = BasePlateWeld
            v.BasePlateWelds.Clear()
            v.BasePlateWelds.AddRange(Weld.CloneList(BasePlateWelds))
            v.StrutWelds.Clear()
            v.StrutWelds.AddRange(Weld.CloneList(StrutWelds))
            v.ConnectorWelds.Clear()
            v.ConnectorWelds.AddRange(Weld.CloneList(ConnectorWelds))
            v.ConnectorWeld = ConnectorWeld

            'Only copy Thickness
            If Stiffeners.Count > 0 Then
                For Each V1 In v.Stiffeners
                    V1.T = Stiffeners(0).T
                Next
            End If

            v.ConnectionBeamType = ConnectionBeamType

            v.ConnectorBeam = ConnectorBeam
            v.Stub_C = Stub_C
            v.Stub_L = Stub_L
            v.ConsiderMoment = ConsiderMoment

        End Sub
        ''' <summary>
        ''' Z scales by the long-length factor U.L and weld sizes and stub dimensions by U.D. Only
        ''' the stub values round to U.rD places on DoRound, while child welds and stiffeners are
        ''' always rounded.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByVal DoRound As Boolean)

            Z *= U.L
            StiffenerWeld *= U.D
            BaseWeld *= U.D
            BasePlateWeld *= U.D
            ConnectorWeld *= U.D
            Stub_C *= U.D
            Stub_L *= U.D

            If DoRound Then
                Stub_C = Math.Round(Stub_C, U.rD)
                Stub_L = Math.Round(Stub_L, U.rD)
            End If

            For Each N In BasePlateWelds
                N.ModifyUnits(U, True)
            Next

            For Each N In StrutWelds
                N.ModifyUnits(U, True)
            Next

            For Each N In ConnectorWelds
                N.ModifyUnits(U, True)
            Next

            For Each S In Stiffeners
                S.ModifyUnits(U, True)
            Next

            ModifyUnits_SteelBeam(ConnectorBeam, U, DoRound)

        End Sub
        ''' <summary>
        ''' Returns the first strut weld whose SideIndex equals LOCATION, or Nothing; base plate
        ''' welds are searched separately below.
        ''' </summary>
        Public Function ReturnMatchingWeld(ByRef LOCATION As Integer) As Weld
            For Each W In StrutWelds
                If W.SideIndex = LOCATION Then Return W
            Next
            Return Nothing
        End Function
        Public Function IncludesWeldOnSide(ByRef LOCATION As Integer) As Boolean
            Dim R = ReturnMatchingWeld(LOCATION)
            If R IsNot Nothing Then Return True Else Return False
        End Function

        Public Function IncludesBasePlateWeldOnSide(ByRef LOCATION As Integer) As Boolean
            Dim R = ReturnMatchingBasePlateWeld(LOCATION)
            If R IsNot Nothing Then Return True Else Return False
        End Function

        Public Function ReturnMatchingBasePlateWeld(ByRef LOCATION As Integer) As Weld
            For Each W In BasePlateWelds
                If W.SideIndex = LOCATION Then Return W
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' With no strut weld on LOCATION, a new one of size BaseWeld is added, and
        ''' OptResetIfNotFound first drops all others; with welds on sides 1 and 2, a call for side
        ''' 3 with the reset leaves only side 3. An existing weld keeps its size and gets only its
        ''' length changed.
        ''' </summary>
        Public Sub AddOrAdjustMatchingWeld(ByRef Lweld As Double, ByRef LOCATION As Integer, ByVal OptResetIfNotFound As Boolean)
            If IncludesWeldOnSide(LOCATION) = False Then
                If OptResetIfNotFound Then
                    StrutWelds.Clear()
                End If
                Dim W As New Weld
                W.Use = True
                W.t = BaseWeld
                W.L = Lweld
                W.SideIndex = LOCATION
                StrutWelds.Add(W)
            Else
                Dim CW = ReturnMatchingWeld(LOCATION)
                CW.Use = True
                CW.L = Lweld
                CW.SideIndex = LOCATION
            End If
        End Sub

        ''' <summary>
        ''' Linear scan where the first equal TAG wins; a Nothing or empty list returns Nothing.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef NN As List(Of SteelConnectionInstance), ByRef TAG_TO_MATCH As String) As SteelConnectionInstance
            If NN Is Nothing Then Return Nothing
            If NN.Count = 0 Then Return Nothing
            For N = 0 To NN.Count - 1
                With NN(N)
                    If .TAG = TAG_TO_MATCH Then Return NN(N)
                End With
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Order matters here: the strut tag must match STRUT_TAG and the waler tag WALER_TAG;
        ''' ReturnAnyMatch below also accepts the swapped pair.
        ''' </summary>
        Public Shared Function ReturnMatch(ByRef C As List(Of SteelConnectionInstance), ByRef STRUTTAG As String, ByRef WALETAG As String) As SteelConnectionInstance
            For Each V In C
                With V
                    If .STRUT_TAG = STRUTTAG And .WALER_TAG = WALETAG Then Return V
                End With
            Next
            Return Nothing
        End Function
        Public Shared Function ReturnAnyMatch(ByRef C As List(Of SteelConnectionInstance), ByRef STRUTTAG As String, ByRef WALETAG As String) As SteelConnectionInstance
            For Each V In C
                With V
                    If .STRUT_TAG = STRUTTAG And .WALER_TAG = WALETAG Then Return V
                    If .STRUT_TAG = WALETAG And .WALER_TAG = STRUTTAG Then Return V
                End With
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns a new list of the same instances, not copies, so edits through it change the
        ''' originals.
        ''' </summary>
        Public Shared Function ReturnListForStrutTag(ByRef C As List(Of SteelConnectionInstance), ByRef STRUTTAG As String) As List(Of SteelConnectionInstance)
            Dim R As New List(Of SteelConnectionInstance)
            For Each V In C
                If V.STRUT_TAG = STRUTTAG Then R.Add(V)
            Next
            Return R
        End Function
        Public Shared Function ReturnListForWaleTag(ByRef C As List(Of SteelConnectionInstance), ByRef WALETAG As String) As List(Of SteelConnectionInstance)
            Dim R As New List(Of SteelConnectionInstance)
            For Each V In C
                If V.WALER_TAG = WALETAG Then R.Add(V)
            Next
            Return R
        End Function
        ''' <summary>
        ''' Sums lengths of all strut welds, including ones whose Use flag is off; an empty list
        ''' gives 0.
        ''' </summary>
        Public Function ReturnWeldLength() As Double
            Dim R As Double
            For Each W In StrutWelds
                R += W.L
            Next
            Return R
        End Function
        ''' <summary>
        ''' Returns False only for a GENERALTYPE 0 strut using its second waler node whose waler at
        ''' WL2_Index carries this connection's WALER_TAG; every other case returns True. WL2_Index
        ''' must index into W whenever that case is tested.
        ''' </summary>
        Public Function IsAtStartOfStrut(ByRef S3 As Strut3DD, ByRef W As List(Of WaleSegment)) As Boolean

            If S3.GENERALTYPE = 0 Then
                With S3
                    'Warren Strut
                    'So lower node is defined by Structure Line Segment 1, walersegment 2

                    If .UseWaleN2 Then
                        If W(.WL2_Index).Tag = WALER_TAG Then
                            Return False
                        End If
                    End If

                End With
            End If

            Return True

        End Function
    End Class


End Module
End Namespace
