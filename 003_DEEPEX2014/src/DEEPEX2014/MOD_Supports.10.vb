' Turns a support's numeric Type code into text, either a short label (GetDescription) or a
' detailed line whose section names come from the project (GetDetailedDescription), or into a
' keyed dictionary (GetDetailedDescriptionJSON). The meaning of Index depends on Type, and for
' struts and rakers also on StrutSectionType, since it selects an entry in one of several project
' lists. IsActive holds one flag per stage and is shared by ReturnInstallationStage and
' ActivateFrom. SetSoilReinfElementsAllStages calls SetSoilReinfElements once per stage to fill
' SoilReinfResults with node coordinates along the element. Return_FS_SoilReinforcement picks the
' factor for soil reinforcement types 8 to 10 from either the soil code or the steel code.
Imports System.Text.Json
Imports System.Text.Json.Serialization
Imports ClipperLib
Imports DEEPEX2014.MOD_3D_Project
Imports TriangleNet.Geometry
Imports TriangleNet.Meshing

Namespace DEEPEX2014
Partial Module MOD_Supports

    Partial Class Support

        Public Function GetDescription(Optional IncludeElevationEtc As Boolean = True) As String
            Dim tmpStr As String = ""

            Select Case Type
                Case 0
                    tmpStr = "Tieback"
                Case 1
                    tmpStr = "Strut"
                Case 2
                    tmpStr = "Raker"
                Case 3
                    tmpStr = "Slab"
                Case 4
                    tmpStr = "Fixed"
                Case 5
                    tmpStr = "Spring"
                Case 6
                    tmpStr = "Wale support"
                Case 7
                    tmpStr = "Pile"
                Case 8
                    tmpStr = "steel grid"
                Case 9
                    tmpStr = "geogrid"
                Case 10
                    tmpStr = "geotextile"
            End Select
            ' Only tiebacks (0) and rakers (2) get the heelblock suffix.
            If (Type = 0) Or (Type = 2) Then
                If Me.IsConnectedToHeelBlock Then tmpStr = tmpStr & " connected to heelblock"
            End If

            If IncludeElevationEtc Then
                tmpStr = tmpStr & " @El. " & Math.Round(Z, 3)
                Select Case WallIndex
                    Case 0
                        tmpStr = tmpStr & ", 1st wall"
                    Case 1
                        tmpStr = tmpStr & ", 2nd wall"
                    Case Else
                        ' From the third wall on, the number is printed without an ordinal suffix,
                        ' e.g. WallIndex 3 gives ", 4 wall".
                        tmpStr = tmpStr & ", " & (WallIndex + 1) & " wall"
                End Select
            End If

            Return tmpStr
        End Function

        ''' <summary>
        ''' Builds the same label as GetDescription and adds angle, second wall, spacing and section
        ''' details. P3 supplies the units, the rounding and the section lists that Index points
        ''' into. P3 is only read here.
        ''' </summary>
        Public Function GetDetailedDescription(ByRef P3 As Project3D_Deep, Optional IncludeElevationEtc As Boolean = True) As String
            Dim tmpStr As String = ""

            Select Case Type
                Case 0
                    tmpStr = "Tieback"
                    ' A tieback is reported as a Tierod when both wall indices are set and differ.
                    ' In that case no angle is printed.
                    If WallIndex >= 0 And WallIndexEnd >= 0 And Not (WallIndexEnd = WallIndex) Then
                        tmpStr = "Tierod"
                    Else
                        tmpStr = tmpStr & " at angle " & Math.Round(Me.Angle, 3) & " from -x axis"
                    End If
                Case 1
                    tmpStr = "Strut"
                Case 2
                    tmpStr = "Raker"
                    tmpStr = tmpStr & " at angle " & Math.Round(Me.Angle, 3) & " from -x axis"
                Case 3
                    tmpStr = "Slab"
                Case 4
                    tmpStr = "Fixed"
                Case 5
                    tmpStr = "Spring"
                Case 6
                    tmpStr = "Wale support"
                Case 7
                    tmpStr = "Pile"
                    tmpStr = tmpStr & " at angle " & Math.Round(Me.Angle, 3) & " from -x axis"
                Case 8
                    tmpStr = "steel grid"
                Case 9
                    tmpStr = "geogrid"
                Case 10
                    tmpStr = "geotextile"
            End Select
            If (Type = 0) Or (Type = 2) Then
                If Me.IsConnectedToHeelBlock Then tmpStr = tmpStr & " connected to heelblock"
            End If

            If IncludeElevationEtc Then
                tmpStr = tmpStr & " @El. " & Math.Round(Z, 3)
                Select Case WallIndex
                    Case 0
                        tmpStr = tmpStr & ", 1st wall"
                    Case 1
                        tmpStr = tmpStr & ", 2nd wall"
                    Case Else
                        tmpStr = tmpStr & ", " & (WallIndex + 1) & " wall"
                End Select
                ' The second-wall suffix appears only when WallIndexEnd is set and differs from
                ' WallIndex. The printed number is 1-based.
                If (Type = 1) Or (Type = 3) Or (Type = 0) Then  'struts, slabs or tiebacks can be connected to two walls
                    If WallIndexEnd >= 0 And Not (WallIndexEnd = WallIndex) Then
                        tmpStr = tmpStr & " connected to wall " & (WallIndexEnd + 1)
                    End If
                End If
                If (Type = 1) Or (Type = 3) Then
                    'struts or slabs can be slave/dependent
                    If Me.IsSlave Then tmpStr = tmpStr & ", connected to internal basement walls"
                End If
                ' The unit is appended directly after the number with no space, e.g. "s= 2.5m" if
                ' UnitL is "m".
                tmpStr = tmpStr & " horizontal spacing s= " & Math.Round(S, 3) & P3.GeneralInfo.UnitL
                Select Case Type
                    Case 0 'tieback
                        ' Helical anchors use Index into HelicalAnchors rather than Tiebacks.
                        If IsHelicalAnchor = False Then
                            tmpStr = tmpStr & " " & ReturnTiebackDescription(P3.Tiebacks(Index), P3)
                        Else
                            tmpStr = tmpStr & " helical tieback: " & P3.HelicalAnchors(Index).Name
                        End If
                    Case 1, 2 'strut or raker
                        ' StrutSectionType chooses which list Index refers to. Any value other
                        ' than 0 to 2 adds no section text.
                        Select Case Me.StrutSectionType
                            Case 0
                                tmpStr = tmpStr & " steel section: " & P3.Struts(Index).Name
                            Case 1
                                tmpStr = tmpStr & " hydraulic/mechanical section: " & P3.HydraulicStruts(Index).Name
                            Case 2
                                tmpStr = tmpStr & " timber strut section: " & P3.TimberStrutSections(Index).Name
                        End Select
                        'add also the section used
                    Case 3 'slab
                        ' Slab thickness is rounded to the project's RoundDX decimals and followed
                        ' by UnitD.
                        tmpStr = tmpStr & " slab thick= " & Math.Round(P3.Slabs(Index).H, P3.GeneralInfo.RoundDX) & " " & P3.GeneralInfo.UnitD
                End Select
            End If

            Return tmpStr
        End Function

        ''' <summary>
        ''' Dictionary form of GetDetailedDescription, with numbers rounded to 3 decimals. Each key
        ''' is added with Add, so it appears at most once per call. Length keys differ by type:
        ''' struts, rakers and slabs use "Length" (Lfree), while tiebacks, piles and grids use
        ''' "freeLength"/"fixedLength".
        ''' </summary>
        Public Function GetDetailedDescriptionJSON(ByRef P3 As Project3D_Deep, ByRef MyID As String) As Dictionary(Of String, Object)
            Dim result As New Dictionary(Of String, Object)

            result.Add("supportId", MyID)
            result.Add("type", Type)
            Select Case Type
                Case 0
                    ' Tierod entries carry neither angle nor lengths, matching the text form.
                    If WallIndex >= 0 And WallIndexEnd >= 0 And Not (WallIndexEnd = WallIndex) Then
                        result.Add("typeName", "Tierod")
                    Else
                        result.Add("typeName", "Tieback")
                        result.Add("angle", Math.Round(Me.Angle, 3))
                        result.Add("freeLength", Math.Round(Me.Lfree, 3))
                        result.Add("fixedLength", Math.Round(Me.Lfix, 3))
                        result.Add("angleDescription", "from -x axis")
                    End If
                Case 1
                    result.Add("typeName", "Strut")
                    result.Add("Length", Math.Round(Me.Lfree, 3))
                Case 2
                    result.Add("typeName", "Raker")
                    result.Add("Length", Math.Round(Me.Lfree, 3))
                    result.Add("angle", Math.Round(Me.Angle, 3))
                    result.Add("angleDescription", "from -x axis")
                Case 3
                    result.Add("typeName", "Slab")
                    result.Add("Length", Math.Round(Me.Lfree, 3))
                Case 4
                    result.Add("typeName", "Fixed")
                Case 5
                    result.Add("typeName", "Spring")
                Case 6
                    result.Add("typeName", "Wale support")
                Case 7
                    result.Add("typeName", "Pile")
                    result.Add("freeLength", Math.Round(Me.Lfree, 3))
                    result.Add("fixedLength", Math.Round(Me.Lfix, 3))
                    result.Add("angle", Math.Round(Me.Angle, 3))
                    result.Add("angleDescription", "from -x axis")
                Case 8
                    result.Add("typeName", "Steel grid")
                    result.Add("freeLength", Math.Round(Me.Lfree, 3))
                    result.Add("fixedLength", Math.Round(Me.Lfix, 3))
                Case 9
                    result.Add("typeName", "Geogrid")
                    result.Add("freeLength", Math.Round(Me.Lfree, 3))
                    result.Add("fixedLength", Math.Round(Me.Lfix, 3))
                Case 10
                    result.Add("typeName", "Geotextile")
                    result.Add("freeLength", Math.Round(Me.Lfree, 3))
                    result.Add("fixedLength", Math.Round(Me.Lfix, 3))
            End Select
            If (Type = 0) Or (Type = 2) Then
                result.Add("isConnectedToHeelBlock", Me.IsConnectedToHeelBlock)
            End If

            ' Unlike the text methods, elevation, wall index and spacing are added for every Type,
            ' with no flag to leave them out.
            result.Add("elevation", Math.Round(Z, 3))
            result.Add("wallIndex", WallIndex)
            Select Case WallIndex
                Case 0
                    result.Add("wallDescription", "1st wall")
                Case 1
                    result.Add("wallDescription", "2nd wall")
                Case Else
                    result.Add("wallDescription", (WallIndex + 1) & " wall")
            End Select
            If (Type = 1) Or (Type = 3) Or (Type = 0) Then  'struts, slabs or tiebacks can be connected to two walls
                If WallIndexEnd >= 0 And Not (WallIndexEnd = WallIndex) Then
                    result.Add("connectedToWallIndex", WallIndexEnd)
                    result.Add("connectedToWallDescription", (WallIndexEnd + 1) & " wall")
                End If
            End If
            ' For struts and slabs, isSlave is written whether true or false. The
            ' internal-basement flag is added only when it is true.
            If (Type = 1) Or (Type = 3) Then
                'struts or slabs can be slave/dependent
                result.Add("isSlave", Me.IsSlave)
                If Me.IsSlave Then result.Add("isConnectedToInternalBasementWalls", True)
            End If
            result.Add("horizontalSpacing", Math.Round(S, 3))
            result.Add("horizontalSpacingUnit", P3.GeneralInfo.UnitL)
            Select Case Type
                Case 0 'tieback
                    result.Add("isHelicalAnchor", IsHelicalAnchor)
                    If IsHelicalAnchor = False Then
                        ' The tieback text from ReturnTiebackDescription is wrapped in a nested
                        ' dictionary with a single "description" entry.
                        Dim tbDetails As New Dictionary(Of String, Object) From {{"description", ReturnTiebackDescription(P3.Tiebacks(Index), P3)}}
                        result.Add("tiebackDetails", tbDetails)
                    Else
                        result.Add("helicalAnchorName", P3.HelicalAnchors(Index).Name)
                    End If
                Case 1, 2 'strut or raker
                    result.Add("strutSectionType", Me.StrutSectionType)
                    Select Case Me.StrutSectionType
                        Case 0
                            result.Add("strutSectionTypeDescription", "Steel")
                            result.Add("steelSectionName", P3.Struts(Index).Name)
                        Case 1
                            result.Add("strutSectionTypeDescription", "Hydraulic/Mechanical")
                            result.Add("hydraulicSectionName", P3.HydraulicStruts(Index).Name)
                        Case 2
                            result.Add("strutSectionTypeDescription", "Timber")
                            result.Add("timberSectionName", P3.TimberStrutSections(Index).Name)
                    End Select
                Case 3 'slab
                    Dim slabDetails As New Dictionary(Of String, Object)
                    slabDetails.Add("thickness", Math.Round(P3.Slabs(Index).H, P3.GeneralInfo.RoundDX))
                    slabDetails.Add("thicknessUnit", P3.GeneralInfo.UnitD)
                    result.Add("slabDetails", slabDetails)
            End Select

            Return result
        End Function

        ''' <summary>
        ''' Gives the same wording as the JSON "strutSectionTypeDescription" values, and "Unknown"
        ''' for any other code.
        ''' </summary>
        Public Shared Function GetStrutSectionTypeDescription(strutSectionType As Integer) As String
            Select Case strutSectionType
                Case 0
                    Return "Steel"
                Case 1
                    Return "Hydraulic/Mechanical"
                Case 2
                    Return "Timber"
                Case Else
                    Return "Unknown"
            End Select
        End Function

        ''' <summary>
        ''' Scans IsActive from stage 0 and returns the index of the first True. Example: {False,
        ''' False, True, True} gives 2. A Nothing array or all False gives -1.
        ''' </summary>
        Public Function ReturnInstallationStage() As Integer 'returns the first stage in which the support is active, -1 else
            If IsActive Is Nothing = True Then Return -1
            Dim i As Integer
            For i = 0 To IsActive.GetUpperBound(0)
                If IsActive(i) = True Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Marks every stage from MyN1 to the last as active and leaves earlier stages untouched. A
        ''' MyN1 past the end is clamped, so with an upper bound of 5 and MyN1 = 7 only stage 5 is
        ''' set.
        ''' </summary>
        Public Sub ActivateFrom(ByRef MyN1 As Integer)
            For i As Integer = Math.Min(MyN1, IsActive.GetUpperBound(0)) To IsActive.GetUpperBound(0)
                IsActive(i) = True
            Next
        End Sub

        ''' <summary>
        ''' Stages run 0 to nST inclusive, so nST + 1 results are processed. With ResetResults the
        ''' list is cleared and rebuilt in stage order. Without it, existing entries 0 to nST are
        ''' recomputed in place, so the list must already hold that many.
        ''' </summary>
        Public Sub SetSoilReinfElementsAllStages(ByRef iDIV As Integer, ByRef DX1 As Double, ByRef nST As Integer, Optional ResetResults As Boolean = True)
            If ResetResults Then
                SoilReinfResults.Clear()
                For i As Integer = 0 To nST
                    Dim tmpSoilReinfRes = New MOD_SoilReinforcement.SoilReinforcementStageResult
                    SetSoilReinfElements(iDIV, DX1, tmpSoilReinfRes)
                    SoilReinfResults.Add(tmpSoilReinfRes)
                Next
            Else
                For i As Integer = 0 To nST
                    SetSoilReinfElements(iDIV, DX1, SoilReinfResults(i))
                Next
            End If
        End Sub

        ''' <summary>
        ''' Sets the node count nn to total length over DX1, converted to Integer by rounding, then
        ''' at least iDIV, plus one, and at least 4. Example: Lfree 2, Lfix 6 and DX1 0.5 give 16,
        ''' iDIV 10 keeps 16, and nn becomes 17. Node 0 is the support head at (X, Z).
        ''' </summary>
        Public Sub SetSoilReinfElements(ByRef iDIV As Integer, ByRef DX1 As Double, ByRef v As MOD_SoilReinforcement.SoilReinforcementStageResult)
            Dim mysector As Integer
            Dim xc As Double, zc As Double

            Dim nn As Integer
            nn = (Me.Lfree + Me.Lfix) / DX1
            nn = Math.Max(nn, iDIV)
            nn += 1
            nn = Math.Max(nn, 4)

            v.Resize(nn)
            'During installation, Lfix = 0 affects iDIV!

            v.Xi(0) = Me.X
            v.Zi(0) = Me.Z

            ' Node 1 is the end of the free length. Angle is measured from the -x axis, so cos and
            ' sin are subtracted. Example: Angle 0 and Lfree 2 give X - 2 with Z unchanged.
            v.Xi(1) = Me.X - Me.Lfree * Math.Cos(Me.Angle * Math.PI / 180)
            v.Zi(1) = Me.Z - Me.Lfree * Math.Sin(Me.Angle * Math.PI / 180)

            ' Node 2 repeats node 1, so the free and fixed parts meet at two coincident nodes.
            v.Xi(2) = v.Xi(1)
            v.Zi(2) = v.Zi(1)
            xc = -Me.Lfix / (nn - 2) * Math.Cos(Me.Angle * Math.PI / 180)
            zc = -Me.Lfix / (nn - 2) * Math.Sin(Me.Angle * Math.PI / 180)

            ' Nodes 3 to nn split Lfix into nn - 2 equal steps beyond node 2, and node nn lies at
            ' the full Lfix. Example: Lfix 6 and nn 17 give steps of 0.4. With Lfix = 0, every
            ' fixed node coincides with node 2.
            For mysector = 3 To nn
                v.Xi(mysector) = v.Xi(2) - Me.Lfix * (mysector - 2) / (nn - 2) * Math.Cos(Me.Angle * Math.PI / 180)
                v.Zi(mysector) = v.Zi(2) - Me.Lfix * (mysector - 2) / (nn - 2) * Math.Sin(Me.Angle * Math.PI / 180)
            Next
        End Sub

        ''' <summary>
        ''' Types other than 8 to 10 return 1. When the soil code's UseSoilReinf_FS is set, the
        ''' static or earthquake value is chosen by EQ_Use of stage MyN, and type 8 is split into
        ''' strips and grids by Is_SteelGrid. Otherwise steel strips use a strength factor from the
        ''' steel code, and geosynthetics use the stage's PHI_MSE_REINF_STR. No return type is
        ''' declared, so the Double comes back as Object.
        ''' </summary>
        Public Function Return_FS_SoilReinforcement(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef TempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            Dim FS As Double = 1
            If TempUserCode.S(0).UseSoilReinf_FS Then
                Select Case Me.Type
                    Case 8, 9, 10
                        If Type = 8 Then
                            If Not P3.SteelStrips(Index).Is_SteelGrid Then
                                If DS.Staging(0).S(MyN).EQ_Use = False Then FS = TempUserCode.S(0).FS_SteelStrip_Static Else FS = TempUserCode.S(0).FS_SteelStrip_Eq
                            Else
                                If DS.Staging(0).S(MyN).EQ_Use = False Then FS = TempUserCode.S(0).FS_SteelGrid_Static Else FS = TempUserCode.S(0).FS_SteelGrid_Eq
                            End If
                        Else
                            If DS.Staging(0).S(MyN).EQ_Use = False Then FS = TempUserCode.S(0).FS_Geosynthetics_Static Else FS = TempUserCode.S(0).FS_Geosynthetics_Eq
                        End If
                End Select
            Else
                Select Case Me.Type
                    Case 8, 9, 10
                        If Type = 8 Then
                            'find STR factor for tiebacks in accordance to steel code for the specific stage...
                            FS = MOD_SteelCodes.SteelCodes(DS.MySupportSteelCodeULT).Rtb
                            ' The stage factor depends on IsPermanent, the steel code at
                            ' DS.SteelCodeIndex and the strip's yield strength Fy.
                            FS = DS.Staging(0).S(MyN).ReturnTiebackSTRfactor(IsPermanent, MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex), 1, P3.SteelStrips(Index).Fy, DS.ProjectInfo)
                        Else
                            FS = DS.Staging(0).S(MyN).PHI_MSE_REINF_STR
                        End If
                End Select
            End If
            Return FS
        End Function

    End Class

End Module
End Namespace
