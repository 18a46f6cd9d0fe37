' Holds helpers for a design section: Ko and averaged nail subgrade modulus at a point, checks for
' timber or GFRP walls and supports, tag and support-element upkeep, counting calculated stages,
' default plot styles, and XML input/output of section arrays. The wall checks loop over Staging
' from 0 to GetNumberOfWalls inclusive and reach the wall arrays through MyWallIndex. ReadArrayXML
' sizes its array only from the "Number" node, so that node must come before any "DesignSection"
' node; WriteArrayXML writes them in that order.
Imports DEEPEX2014.MonitorClass
Imports DEEPEX2014.MOD_Soilcodes

Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_Anchors
Imports DEEPEX2014.MODBeams
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_ConcreteSections
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass

    Partial Class DesignSection

#Region "Soils"


        ''' <summary>
        ''' Passes this section's UseCustomLineMode and the boring at BoringIndex to LayerKo_At_XYZ;
        ''' if BoringIndex is outside Borings, Item throws.
        ''' </summary>
        Public Function Ko_AtXYZ(ByRef MyN As Integer, ByRef MyX As Double, ByRef MyY As Double, ByRef Borings As List(Of Boring), ByRef Soils As List(Of Soil), ByRef P3 As Project3D_Deep) As Double

            Ko_AtXYZ = LayerKo_At_XYZ(MyN, MyX, MyY, Borings.Item(BoringIndex), Me, UseCustomLineMode, Soils, P3)

        End Function

#End Region


#Region "Wall Section Solver and Post Processing"


        Public Function UsesTimberMaterials(ByRef WSEC() As Wall) As Boolean

            Dim NWalls As Integer = Me.GetNumberOfWalls

            ' The upper bound is inclusive, so Staging must have an entry at index NWalls.
            For Mywall As Integer = 0 To NWalls
                ' RT walls are skipped here, so only standard wall sections can flag timber.
                If Me.Staging(Mywall).MyWall.UseRT_Wall = False Then
                    If WSEC(Me.Staging(Mywall).MyWall.MyWallIndex).WallType = DesignSection.SurchargeMethod_Wedge_SoilThrustFirst Then
                        Return True
                    End If


                    If WSEC(Me.Staging(Mywall).MyWall.MyWallIndex).WallTypeClassIndex = 33 Or WSEC(Me.Staging(Mywall).MyWall.MyWallIndex).WallTypeClassIndex = 42 Then
                        Return True
                    End If
                End If
            Next

            If Supports.Count > 0 Then
                For msupport = 0 To Me.Supports.Count - 1
                    ' A support flags timber only when its Type is 1 or 2 and its StrutSectionType
                    ' is 2.
                    If Me.Supports(msupport).Type = 1 Or Me.Supports(msupport).Type = 2 Then
                        If Me.Supports(msupport).StrutSectionType = 2 Then
                            Return True
                        End If
                    End If
                Next
            End If


            ' Reached only when no wall and no support matched.
            Return False
        End Function

#End Region


#Region "DeleteAt"


        ''' <summary>
        ''' Gives each support, support element and heel block with an empty tag a new one. SetNext
        ''' must run before ReturnCurrent, or the item would reuse the last tag issued.
        ''' </summary>
        Public Sub CheckEmptyTags()


            ' Set tags for supports
            For Each mysupport In Supports
                If mysupport.Tag = "" Then
                    TagManager.SetNextTagSupport()
                    mysupport.Tag = TagManager.ReturnCurrentSupportTag
                End If
            Next

            For Each msupportelement As MOD_SupportElement.SupportElement In SupportElements
                If msupportelement.tag = "" Then
                    TagManager.SetNextTagSupportElement()
                    msupportelement.tag = TagManager.ReturnCurrentSupportElementTag
                End If
            Next

            If HeelBlocks.Count <> 0 Then
                For h = 0 To HeelBlocks.Count - 1
                    If HeelBlocks.Item(h).TAG = "" Then
                        TagManager.SetNextTagHeelBlock()
                        HeelBlocks.Item(h).TAG = TagManager.ReturnCurrentHeelBlockTag
                    End If
                Next
            End If

        End Sub

        Public Sub CheckSupportElementCoordinates()

            For Each msupportelement In Me.SupportElements
                Try
                    ' Any error is swallowed, so one bad element does not stop the checks on the
                    ' rest.
                    msupportelement.CheckCoordinates(Me, Nothing)
                Catch ex As Exception

                End Try

            Next

        End Sub

        Public Sub RemoveSupportElementsNotReferenced()

' Removing from a list inside For Each breaks the enumerator, so after each removal the scan
' restarts here; with k removals the list is walked up to k+1 times.
Start:
            For Each SE In SupportElements
                Dim Mynotfound As Boolean = False
                Dim ConnectStart As MOD_Supports.Support
                Dim ConnectEnd As MOD_Supports.Support
                ' Only connection type 99 is resolved through a support tag; ends of any other
                ' type never cause removal.
                Select Case SE.ConnectionTypeStart
                    Case 99
                        ConnectStart = TagManager.ReturnSupportFromTag(Me, SE.ConnectStartItemTag)
                        If IsNothing(ConnectStart) Then Mynotfound = True
                End Select

                Select Case SE.ConnectionTypeEnd
                    Case 99
                        ConnectEnd = TagManager.ReturnSupportFromTag(Me, SE.ConnectEndItemTag)
                        If IsNothing(ConnectEnd) Then Mynotfound = True
                End Select

                ' The element is dropped if either end's support tag no longer resolves.
                If Mynotfound = True Then
                    SupportElements.Remove(SE)
                    GoTo Start
                End If
            Next

        End Sub

        Public Sub DeleteSupportElement(ByRef MyItem As Integer)

            Try
                ' An out-of-range index throws, and the exception is swallowed, so a bad index
                ' leaves the list unchanged.
                SupportElements.RemoveAt(MyItem)
            Catch ex As Exception

            End Try

        End Sub

#End Region


        ''' <summary>
        ''' Averages Ks_Nails sampled from one DZ below the surface at x down to MyDepth below it.
        ''' Example: surface 10, DZ 0.5, MyDepth 2 gives samples at 9.5, 9.0, 8.5 and 8.0, whose
        ''' Ks_Nails values are averaged over 4. If MyDepth is less than DZ, the loop never runs and
        ''' the result is 0.
        ''' </summary>
        Public Function ReturnAverageSubgradeModulus(ByRef MyN As Integer, ByRef x As Double, ByRef MyDepth As Double, ByRef DZ As Double, ByRef MySoils As List(Of Soil),
                                                     ByRef Slabs() As ConcreteSection, ByRef Borings As List(Of Boring), ByRef P3 As Project3D_Deep) As Double


            Dim MySoilList As New List(Of Double)
            Dim MySoilNails As Double
            Dim SoilCd As New General_SoilCode
            Dim ycrit As Double
            Dim mstart As Double
            Dim MSTOP As Double
            Dim DY As Double

            ' Sampling elevations are measured down from this surface level.
            ycrit = Y_SurfaceGeneral(MyN, x, Me, P3)
            Reset_SoilCode(SoilCd)


            mstart = ycrit - DZ
            MSTOP = ycrit - MyDepth

            ' The step is always negative, so sampling runs downward whatever the sign of DZ.
            DY = -System.Math.Abs(DZ)

            For m = mstart To MSTOP Step DY
                With SoilAt_XYZ_DS(MyN, x, m, MySoils, SoilCd, True, False, False, Slabs, Borings, P3)
                    ' The list is used only to count samples; the sum is kept in MySoilNails.
                    MySoilList.Add(.Ks_Nails)
                    MySoilNails = MySoilNails + .Ks_Nails
                End With
            Next

            If MySoilList.Count > 0 Then
                ReturnAverageSubgradeModulus = (MySoilNails) / (MySoilList.Count)
            Else
                Return 0
            End If




        End Function

        ''' <summary>
        ''' Returns False unless a standard wall, an RT wall section (via MyRT_WallIndex), or a wall
        ''' element's property for stage MyN uses GFRP.
        ''' </summary>
        Public Function UsesGFRP(ByRef w() As MOD_Walls.Wall, ByRef MyN As Integer, ByRef P3 As Project3D_Deep) As Boolean

            UsesGFRP = False
            Dim Mywall As Integer
            Dim NWalls As Integer = Me.GetNumberOfWalls

            For Mywall = 0 To NWalls
                If Me.Staging(Mywall).MyWall.UseRT_Wall = False Then
                    If w(Me.Staging(Mywall).MyWall.MyWallIndex).UseGFRP Then
                        Return True

                    End If
                Else
                    If P3.RT_WallSections(Me.MyRT_WallIndex(Mywall)).UseGFRP Then Return True
                End If
            Next

            If WallElements.Count > 0 Then
                For Each wallelement In WallElements
                    If w(wallelement.WallProperty(MyN)).UseGFRP Then Return True
                Next
            End If


        End Function

        ''' <summary>
        ''' Counts (wall, stage) pairs, so a stage calculated for two walls adds 2; the result
        ''' starts at 0 and both loops include their upper bounds.
        ''' </summary>
        Public Function GetNumberOfCalculatedStages() As Integer

            Dim Mywall As Integer
            Dim NWalls As Integer = Me.GetNumberOfWalls

            For Mywall = 0 To NWalls
                Dim NumberOfStages As Integer = Me.GetNumberOfStages
                For mstage As Integer = 0 To NumberOfStages
                    If Me.Staging(Mywall).S(mstage).IsCalculated = True Then
                        GetNumberOfCalculatedStages += 1
                    End If
                Next
            Next

        End Function


        Public Sub SetDataSeriesSettings()

            ' ReDim Preserve gives two surface styles and one each for water and layer lines;
            ' existing entries are kept but their fields are overwritten below.
            ReDim Preserve SurfaceSettings(1)

            SurfaceSettings(0).BackColor = Color.White
            SurfaceSettings(0).ForeColor = Color.Black
            SurfaceSettings(0).MarkSize = 5
            SurfaceSettings(0).UseBackColor = True
            SurfaceSettings(0).MarkStyle = MODgraphs.MyMarkStyle.Triangle

            SurfaceSettings(1).BackColor = Color.White
            SurfaceSettings(1).ForeColor = Color.Magenta
            SurfaceSettings(1).MarkSize = 0
            SurfaceSettings(1).UseBackColor = False
            SurfaceSettings(1).MarkStyle = MODgraphs.MyMarkStyle.Empty
            SurfaceSettings(1).UseLine = True
            ' The pen takes the ForeColor set just above, so that assignment must come first.
            SurfaceSettings(1).MyPen = New Pen(SurfaceSettings(1).ForeColor, 4)


            ReDim Preserve WaterSettings(0)

            WaterSettings(0).MyPen = New Pen(System.Drawing.Color.Blue, 2)
            WaterSettings(0).BackColor = Color.White
            WaterSettings(0).ForeColor = Color.Black
            WaterSettings(0).MarkSize = 5
            WaterSettings(0).UseBackColor = True
            WaterSettings(0).MarkStyle = MODgraphs.MyMarkStyle.Triangle


            ReDim Preserve LayerLineSettings(0)

            LayerLineSettings(0).MyPen = New Pen(System.Drawing.Color.LightGray, 1)
            LayerLineSettings(0).MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
            LayerLineSettings(0).BackColor = Color.White
            LayerLineSettings(0).ForeColor = Color.Black
            LayerLineSettings(0).MarkSize = 5
            LayerLineSettings(0).UseBackColor = True
            LayerLineSettings(0).MarkStyle = MODgraphs.MyMarkStyle.Triangle

        End Sub

#Region "Read Write XML"

        ''' <summary>
        ''' Writes the array's upper bound, not its count, as "Number": -1 when D is Nothing, and
        ''' then no sections follow.
        ''' </summary>
        Public Shared Sub WriteArrayXML(ByRef W As Xml.XmlWriter, ByRef D() As DesignSection, ByRef GENNAME As String)

            W.WriteStartElement(GENNAME)
            W.WriteAttributeString("ID", "array")

            Dim SECCount As Integer = -1
            Dim SecDim As Integer = -1
            If D IsNot Nothing Then SecDim = D.GetUpperBound(0)
            W.WriteElementString("Number", CStr(SecDim))
            If SecDim >= 0 Then
                For SECCount = 0 To SecDim
                    ' Empty slots are filled in the caller's array, so writing also changes the
                    ' input.
                    If D(SECCount) Is Nothing Then D(SECCount) = New DesignSection
                    D(SECCount).WriteToXML(W, SECCount)
                Next

            End If

            W.WriteEndElement()

        End Sub

        ''' <summary>
        ''' D is reset first; a negative Number leaves it Nothing.
        ''' </summary>
        Public Shared Sub ReadArrayXML(ByRef Wn As Xml.XmlNodeList, ByRef D() As DesignSection)

            Dim childnode As Xml.XmlNode

            D = Nothing
            Dim SecCount As Integer = -1

            For Each childnode In Wn
                Select Case childnode.LocalName
                    Case Is = "Number"
                        Dim NumberOfItems As Integer = CInt(childnode.InnerText)
                        If NumberOfItems < 0 Then
                        Else
                            ReDim D(NumberOfItems)
                        End If
                    Case Is = "DesignSection"
                        SecCount += 1
                        ' A "DesignSection" node before a usable Number, or more nodes than
                        ' Number+1, indexes an unsized array and throws.
                        D(SecCount) = New DesignSection
                        D(SecCount).ReadXML(childnode.ChildNodes)
                        ' Loaded sections are marked uncalculated, so results must be computed
                        ' again before use.
                        D(SecCount).IsCalculated = False
                End Select

            Next


        End Sub

#End Region

    End Class

End Module
End Namespace
