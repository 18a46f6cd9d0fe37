' Holds a group of loads applied at one point (X, Y, Z) and reduces them to per-stage totals,
' which it then draws on a section view. CalculateAllLoadsAllStages sizes the nine total arrays
' with ResizeResults. It then calls CalculateAllLoadsForStage for each stage, which sums every
' non-dynamic BasicLoad in each direction, once with a positive and once with a negative sign. The
' ReturnCritical functions, both Draw overloads and DrawMoment only read those arrays, so totals
' must be calculated or resized before they are used. The XML methods save and restore the
' position and the loads but not the totals. The stage-editing methods forward to each BasicLoad,
' and AddStage is the only one that also grows the totals.
Imports DEEPEX2014.MOD_TrapLoadGroup
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Xml


Namespace DEEPEX2014
Public Module MOD_LoadGroup
#Region "-------------------------------------------- LoadGroup"
    ''' <summary>
    ''' The nine total arrays are indexed by stage and stay Nothing on a new or freshly read group
    ''' until ResizeResults or CalculateAllLoadsAllStages runs.
    ''' </summary>
    Public Class LoadGroup
        ''' <summary>
        ''' Clone copies Name, but WriteToXML does not write it and ReadFromXML does not read it.
        ''' </summary>
        Public Name As String

        ' Origin and Local system XYZ
        Public X As Double
        ''' <summary>
        ''' Draw maps X and Z to screen coordinates, and ModifyUnits scales all three by the length
        ''' factor.
        ''' </summary>
        Public Y As Double
        Public Z As Double

        ' Vector of Loads
        Public MyLoads As New List(Of BasicLoad)

        ' Total of loads
        Public TotalLoadZcomp() As Double
        ''' <summary>
        ''' ResizeResults(n) gives each total array n+1 zeroed entries. Compression and tension come
        ''' from the same FZ values, summed with opposite sign arguments.
        ''' </summary>
        Public TotalLoadZtension() As Double
        Public TotalLoadXmax() As Double
        Public TotalLoadXmin() As Double
        Public TotalLoadYmax() As Double
        Public TotalLoadYmin() As Double
        Public TotalLoadMx() As Double
        Public TotalLoadMy() As Double
        Public TotalLoadMz() As Double

        Public DetectPath As DetectionPath


        ''' <summary>
        ''' MyLoads is still an empty list from its field initializer, because this constructor adds
        ''' no loads.
        ''' </summary>
        Public Sub New()
        End Sub

        ' Set Load Group with X and Z of the stress point
        ' Right now allows to define only 1 Pile active with no eccentricity on forces
        Public Sub New(ByRef S As Helical_Pile)

            ' Origine of Load Group
            X = S.X
            ' The group origin is taken from the pile, and the single load below is placed at that
            ' same point.
            Z = S.Z
            Y = S.Y
            ' set 1 Live load = 1 with eccentricity as pile
            MyLoads = New List(Of BasicLoad)
            MyLoads.Add(New BasicLoad)
            MyLoads(0) = New BasicLoad
            ' Passes the upper bound of the pile's IsActive array, which ties the load's stages to
            ' the pile's stages.
            MyLoads(0).ResetStages(S.IsActive.GetUpperBound(0))
            MyLoads(0).Type = 1 ' live load
            MyLoads(0).Name = "Live load"
            ' Uses the same setup as AddLoad: permanent, active, and a value of 1.0 at stage 0.
            MyLoads(0).SetIsPermanent()

            MyLoads(0).SetActiveState(True)
            MyLoads(0).SetLoadsStages(0, 1.0)
            ' The load's own coordinates copy the group origin, so the load has no offset from the
            ' group point.
            MyLoads(0).x = X
            MyLoads(0).y = Y
            MyLoads(0).z = Z
        End Sub

        ' write list of pile loads
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef L As List(Of LoadGroup))
            ' Write header first 
            w.WriteStartElement(GENNAME)
            ' The "list" ID marks the wrapper element. Each child carries its own numeric ID.
            w.WriteAttributeString("ID", "list")
            ' iG starts at -1 and grows only for groups that are not Nothing, so the IDs stay
            ' 0-based and contiguous. For example, [A, Nothing, B] writes IDs 0 and 1.
            Dim iG As Integer = -1

            For Each G As LoadGroup In L
                If G Is Nothing Then Continue For
                iG += 1
                G.WriteToXML(w, iG)
            Next

            ' Write ending element
            w.WriteEndElement()
        End Sub

        ' read List of X from file
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of LoadGroup))
            ' clear current list
            L.Clear()

            ' Only child nodes named LoadGroup are read. Their IDs are ignored, and groups are
            ' appended in document order.
            For Each wd As XmlNode In wn
                Select Case wd.LocalName
                    Case "LoadGroup"
                        Dim G = New LoadGroup
                        G.ReadFromXML(wd)
                        L.Add(G)
                End Select

            Next
        End Sub

        ' write class to file
        Public Sub WriteToXML(ByRef xw As XmlWriter, ByRef ID As String)
            Dim i As Integer

            xw.WriteStartElement("LoadGroup")
            xw.WriteAttributeString("ID", ID)
            ' The Doubles are turned into text by VB's implicit conversion. ReadFromXML converts
            ' them back the same way through InnerText.
            xw.WriteElementString("X", X)
            xw.WriteElementString("Y", Y)
            xw.WriteElementString("Z", Z)
            ' LoadNumber holds the last index, not the count. It is -1 for a Nothing or empty list
            ' and 2 for three loads. ReadFromXML relies on this to pre-size the list.
            Dim nL As Integer = -1
            If IsNothing(MyLoads) = False Then nL = MyLoads.Count - 1
            xw.WriteElementString("LoadNumber", nL)
            ' When there are no loads, the MyLoads element is omitted entirely.
            If nL >= 0 Then
                ' write each load
                xw.WriteStartElement("MyLoads")
                For i = 0 To nL
                    ' Each load is given its list index as its ID, and ReadFromXML uses that ID to
                    ' put the load back in the same slot.
                    MyLoads(i).WriteToXML(xw, i)
                Next
                xw.WriteEndElement()
            End If
            xw.WriteEndElement()
        End Sub

        ' read Class from file
        Public Sub ReadFromXML(ByRef xl As XmlNode)
            ' Only the position and the loads are restored. The totals arrays are not read here.
            MyLoads.Clear()
            For Each xn As XmlNode In xl.ChildNodes
                Dim i As Integer

                Select Case xn.LocalName
                    Case "X"
                        X = xn.InnerText
                    Case "Y"
                        Y = xn.InnerText
                    Case "Z"
                        Z = xn.InnerText

                    ' Adds nLoad+1 placeholder loads, so a value of -1 adds none. The LoadNumber
                    ' element must come before MyLoads, as WriteToXML writes them, or the indexed
                    ' assignments below fall outside the list.
                    Case "LoadNumber"
                        Dim nLoad As Integer = xn.InnerText
                        If nLoad >= 0 Then
                            For i = 0 To nLoad
                                MyLoads.Add(New BasicLoad)
                            Next
                        End If

                    Case "MyLoads"
                        For Each xd As XmlNode In xn.ChildNodes
                            Select Case xd.LocalName
                                Case "BasicLoad"
                                    ' The ID attribute selects the slot, which must lie within
                                    ' 0..nLoad. The placeholder in that slot is replaced by a
                                    ' freshly read load.
                                    i = xd.Attributes("ID").InnerText
                                    MyLoads(i) = New BasicLoad
                                    MyLoads(i).ReadFromXML(xd)
                            End Select
                        Next

                End Select
            Next
        End Sub

        ' calculate all loads for all stages
        Public Sub CalculateAllLoadsAllStages(ByRef DS As DesignSection, Optional nST1 As Integer = -1)
            ' Any failing statement is skipped, so a stage that fails keeps the zeros
            ' ResizeResults put there.
            On Error Resume Next
            ' This local Z is a soil-code structure and hides the group's Z coordinate inside this
            ' method.
            Dim Z As General_SoilCode
            Dim UI As Integer = DS.Return_UserCodeIndex
            Reset_SoilCode(Z)

            ' Set stage of each profile as temp stage
            Dim nST As Integer = DS.GetNumberOfStages
            ' A non-negative nST1 overrides the stage count taken from the design section.
            If nST1 >= 0 Then nST = nST1
            ' ResizeResults(nST) discards old totals and makes entries 0..nST, which the inclusive
            ' loop then fills.
            ResizeResults(nST)

            For iST = 0 To nST
                ' Clamps the stage index into the design section. For example, if
                ' GetNumberOfStages returns 3 and nST1 is 5, stages 4 and 5 reuse stage 3's soil
                ' code and moment directions.
                Dim kndx As Integer = Math.Min(DS.GetNumberOfStages, iST)
                DS.Return_TempUserCode(kndx, UI, Z)
                ' Only the first case, S(0), of the stage's code is used. The XX and YY moment
                ' signs come from the stage's lateral settings, while ZZ keeps its default of 1.
                Call CalculateAllLoadsForStage(iST, Z.S(0), DS.Stages(kndx).HelicalSettings.LateralAssume.MomentDirectionXX, DS.Stages(kndx).HelicalSettings.LateralAssume.MomentDirectionYY)
            Next

        End Sub
        Public Sub CalculateAllLoadsForStage(ByRef iST As Integer, ByRef S As SoilCodeCase, Optional ByVal PosMomentDirectionXX As Integer = 1, Optional ByVal PosMomentDirectionYY As Integer = 1, Optional ByVal PosMomentDirectionZZ As Integer = 1)
            ' Each total is assigned separately, so an error in one, such as iST beyond an array's
            ' bounds, does not stop the rest.
            On Error Resume Next

            ' call functions separatedly to substitute only the intended one
            TotalLoadZcomp(iST) = CalculateLoadVerticalCompression(iST, S)
            TotalLoadZtension(iST) = CalculateLoadVerticalTension(iST, S)

            ' The X totals sum FX with signs +1 and -1, and Mx uses the XX moment sign passed in.
            TotalLoadXmax(iST) = CalculateLoadHorizontalRight(iST, S)
            TotalLoadXmin(iST) = CalculateLoadHorizontalLeft(iST, S)
            TotalLoadMx(iST) = CalculateLoadMoment(iST, S, PosMomentDirectionXX)

            ' The Y totals sum FY the same way. Mz gets the ZZ sign, which
            ' CalculateAllLoadsAllStages always leaves at 1.
            TotalLoadYmax(iST) = CalculateLoadHorizontalUP(iST, S)
            TotalLoadYmin(iST) = CalculateLoadHorizontalDown(iST, S)
            TotalLoadMy(iST) = CalculateLoadMomentYY(iST, S, PosMomentDirectionYY)
            TotalLoadMz(iST) = CalculateLoadMomentZZ(iST, S, PosMomentDirectionZZ)
        End Sub

        ' calculate total load
        '-   1 Vertical compression, negative on Z
        Public Function CalculateLoadVerticalCompression(ByRef iST As Integer, ByRef s As SoilCodeCase)
            ' Sums CalculateStageLoad of each load's FZ at stage iST with sign argument 1,
            ' skipping loads flagged isDynamicExcitation. A Nothing or empty list gives 0. With no
            ' declared return type, the Double is returned as Object.
            Dim T As Double = 0
            Dim tt As Double
            If MyLoads Is Nothing Then Return T
            For i = 0 To MyLoads.Count - 1
                If MyLoads(i).isDynamicExcitation = True Then Continue For
                tt = MyLoads(i).CalculateStageLoad(MyLoads(i).FZ(iST), s, 1, iST)
                T += tt
            Next
            Return T
        End Function

        ''' <summary>
        ''' Identical to the compression sum except that it passes the sign argument -1 to
        ''' CalculateStageLoad.
        ''' </summary>
        Public Function CalculateLoadVerticalTension(ByRef iST As Integer, ByRef s As SoilCodeCase)
            Dim T As Double = 0
            Dim tt As Double
            If MyLoads Is Nothing Then Return T
            For i = 0 To MyLoads.Count - 1
                If MyLoads(i).isDynamicExcitation = True Then Continue For
                tt = MyLoads(i).CalculateStageLoad(MyLoads(i).FZ(iST), s, -1, iST)
                T += tt
            Next
            Return T
        End Function

        ' calculate total load
        '-   2 Horizontal right
        Public Function CalculateLoadHorizontalRight(ByRef iST As Integer, ByRef s As SoilCodeCase)
            ' Sums FX with sign argument +1 and excludes dynamic excitation loads. This result is
            ' stored in TotalLoadXmax.
            Dim T As Double = 0
            If MyLoads Is Nothing Then Return T
            For i = 0 To MyLoads.Count - 1
                If MyLoads(i).isDynamicExcitation = True Then Continue For
                T += MyLoads(i).CalculateStageLoad(MyLoads(i).FX(iST), s, 1, iST)
            Next
            Return T
        End Function
        '-   3 Horizontal Left
        Public Function CalculateLoadHorizontalLeft(ByRef iST As Integer, ByRef s As SoilCodeCase)
            ' The same FX sum with sign argument -1, stored in TotalLoadXmin.
            Dim T As Double = 0
            If MyLoads Is Nothing Then Return T
            For i = 0 To MyLoads.Count - 1
                If MyLoads(i).isDynamicExcitation = True Then Continue For
                T += MyLoads(i).CalculateStageLoad(MyLoads(i).FX(iST), s, -1, iST)
            Next
            Return T
        End Function

        Public Function CalculateLoadHorizontalUP(ByRef iST As Integer, ByRef s As SoilCodeCase)
            ' Sums FY with sign argument +1, stored in TotalLoadYmax.
            Dim T As Double = 0
            If MyLoads Is Nothing Then Return T
            For i = 0 To MyLoads.Count - 1
                If MyLoads(i).isDynamicExcitation = True Then Continue For
                T += MyLoads(i).CalculateStageLoad(MyLoads(i).FY(iST), s, 1, iST)
            Next
            Return T
        End Function
        ' calculate total load
        Public Function CalculateLoadHorizontalDown(ByRef iST As Integer, ByRef s As SoilCodeCase)
            ' Sums FY with sign argument -1, stored in TotalLoadYmin.
            Dim T As Double = 0
            If MyLoads Is Nothing Then Return T
            For i = 0 To MyLoads.Count - 1
                If MyLoads(i).isDynamicExcitation = True Then Continue For
                T += MyLoads(i).CalculateStageLoad(MyLoads(i).FY(iST), s, -1, iST)
            Next
            Return T
        End Function
        '-MOMENT
        Public Function CalculateLoadMoment(ByRef iST As Integer, ByRef s As SoilCodeCase, Optional PosDirection As Integer = 1)
            ' Sums Mx, with the sign argument given by PosDirection, which is the stage's XX
            ' moment direction when called through CalculateAllLoadsAllStages.
            Dim T As Double = 0
            Dim tt As Double
            If MyLoads Is Nothing Then Return T
            For i = 0 To MyLoads.Count - 1
                If MyLoads(i).isDynamicExcitation = True Then Continue For
                tt = MyLoads(i).CalculateStageLoad(MyLoads(i).Mx(iST), s, PosDirection, iST)
                T += tt
            Next
            Return T
        End Function

        ' calculate total load
        Public Function CalculateLoadMomentYY(ByRef iST As Integer, ByRef s As SoilCodeCase, Optional PosDirection As Integer = 1)
            ' Sums My with the YY direction sign supplied by the caller.
            Dim T As Double = 0
            Dim tt As Double
            If MyLoads Is Nothing Then Return T
            For i = 0 To MyLoads.Count - 1
                If MyLoads(i).isDynamicExcitation = True Then Continue For
                tt = MyLoads(i).CalculateStageLoad(MyLoads(i).My(iST), s, PosDirection, iST)
                T += tt
            Next
            Return T
        End Function

        ' calculate total load
        Public Function CalculateLoadMomentZZ(ByRef iST As Integer, ByRef s As SoilCodeCase, Optional PosDirection As Integer = 1)
            ' Sums Mz. Both callers in this class leave PosDirection at 1.
            Dim T As Double = 0
            Dim tt As Double
            If MyLoads Is Nothing Then Return T
            For i = 0 To MyLoads.Count - 1
                If MyLoads(i).isDynamicExcitation = True Then Continue For
                tt = MyLoads(i).CalculateStageLoad(MyLoads(i).Mz(iST), s, PosDirection, iST)
                T += tt
            Next
            Return T
        End Function
        ''' <summary>
        ''' Returns whichever axial total has the larger magnitude and keeps its sign, with ties
        ''' going to compression. For example, Zcomp 5 and Ztension -7 returns -7.
        ''' </summary>
        Public Function ReturnCriticalLoadAxial(ByRef iST As Integer) As Double
            If (Math.Abs(TotalLoadZcomp(iST)) >= Math.Abs(TotalLoadZtension(iST))) Then
                Return (TotalLoadZcomp(iST))
            End If
            Return (TotalLoadZtension(iST))
        End Function

        ''' <summary>
        ''' Picks between the X totals by magnitude, keeping the sign, and a tie returns Xmax.
        ''' </summary>
        Public Function ReturnCriticalLoadHorizontalxx(ByRef iST As Integer) As Double
            If (Math.Abs(TotalLoadXmax(iST)) >= Math.Abs(TotalLoadXmin(iST))) Then
                Return (TotalLoadXmax(iST))
            End If
            Return (TotalLoadXmin(iST))
        End Function
        ''' <summary>
        ''' Applies the same magnitude rule to the Y totals, and a tie returns Ymax.
        ''' </summary>
        Public Function ReturnCriticalLoadHorizontalyy(ByRef iST As Integer) As Double
            If (Math.Abs(TotalLoadYmax(iST)) >= Math.Abs(TotalLoadYmin(iST))) Then
                Return (TotalLoadYmax(iST))
            End If
            Return (TotalLoadYmin(iST))
        End Function
        ' Resize Results
        Public Sub ResizeResults(ByRef DS As DesignSection)
            ' Takes the stage count from the design section and uses it as the upper index for the
            ' arrays.
            Dim nST As Integer = DS.GetNumberOfStages
            ResizeResults(nST)
        End Sub
        ''' <summary>
        ''' ReDim without Preserve drops all previous values. Each array gets n+1 zeroed entries, so
        ''' n = 3 gives entries 0 to 3.
        ''' </summary>
        Public Sub ResizeResults(ByRef n As Integer)
            ReDim TotalLoadXmax(n)
            ReDim TotalLoadXmin(n)

            ReDim TotalLoadZcomp(n)
            ReDim TotalLoadZtension(n)

            ReDim TotalLoadMx(n)

            ReDim TotalLoadYmax(n)
            ReDim TotalLoadYmin(n)

            ReDim TotalLoadMy(n)
            ReDim TotalLoadMz(n)


        End Sub
#Region " Clone list, copy to,clone, LoadGroup"
        ''' <summary>
        ''' Clone is called on every entry, so every group in L must be non-Nothing here, unlike
        ''' WriteXMLlist, which skips Nothing entries.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of LoadGroup)) As List(Of LoadGroup)
            Dim L2 = New List(Of LoadGroup)
            For Each C1 As LoadGroup In L
                L2.Add(C1.Clone)
            Next
            Return L2
        End Function
        ''' <summary>
        ''' Clone is the function's implicit return variable and is filled field by field.
        ''' </summary>
        Public Function Clone() As LoadGroup

            Clone = New LoadGroup

            Clone.Name = Name
            Clone.X = X
            Clone.Y = Y
            Clone.Z = Z
            Dim i As Integer, nRow As Integer = -1

            ' Clone loads
            Clone.MyLoads = New List(Of BasicLoad)

            If IsNothing(MyLoads) = False Then
                nRow = MyLoads.Count - 1
                For i = 0 To nRow
                    ' A blank BasicLoad is added first and then filled by the source load's
                    ' CopyTo, so the clone holds its own load instances.
                    Clone.MyLoads.Add(New BasicLoad)
                    MyLoads(i).CopyTo(Clone.MyLoads(i))
                Next
            End If

            ' The bound of TotalLoadMx sets the size of all nine cloned arrays. When TotalLoadMx
            ' is Nothing the clone keeps Nothing totals, and any exception below is caught and
            ' ignored.
            Try
                If IsNothing(TotalLoadMx) Then Exit Try
                nRow = TotalLoadMx.GetUpperBound(0)
                ' An empty source array, with upper bound -1, goes to the Else branch and leaves
                ' the clone's totals set to Nothing.
                If nRow >= 0 Then
                    ReDim Clone.TotalLoadXmax(nRow)
                    ReDim Clone.TotalLoadXmin(nRow)

                    ReDim Clone.TotalLoadZcomp(nRow)
                    ReDim Clone.TotalLoadZtension(nRow)

                    ReDim Clone.TotalLoadMx(nRow)
                    ReDim Clone.TotalLoadYmax(nRow)
                    ReDim Clone.TotalLoadYmin(nRow)

                    ReDim Clone.TotalLoadMy(nRow)
                    ReDim Clone.TotalLoadMz(nRow)

                    For i = 0 To nRow
                        Clone.TotalLoadXmax(i) = TotalLoadXmax(i)
                        Clone.TotalLoadXmin(i) = TotalLoadXmin(i)

                        Clone.TotalLoadZcomp(i) = TotalLoadZcomp(i)
                        Clone.TotalLoadZtension(i) = TotalLoadZtension(i)

                        Clone.TotalLoadMx(i) = TotalLoadMx(i)

                        Clone.TotalLoadYmax(i) = TotalLoadYmax(i)
                        Clone.TotalLoadYmin(i) = TotalLoadYmin(i)

                        Clone.TotalLoadMy(i) = TotalLoadMy(i)
                        Clone.TotalLoadMz(i) = TotalLoadMz(i)
                    Next

                Else
                    Clone.TotalLoadXmax = Nothing
                    Clone.TotalLoadXmin = Nothing

                    Clone.TotalLoadZcomp = Nothing
                    Clone.TotalLoadZtension = Nothing

                    Clone.TotalLoadMx = Nothing

                    Clone.TotalLoadYmax = Nothing
                    Clone.TotalLoadYmin = Nothing

                    Clone.TotalLoadMy = Nothing
                    Clone.TotalLoadMz = Nothing
                End If
            Catch ex As Exception
            End Try

        End Function

        ' Copyto
        Public Sub CopyTo(ByRef L2 As LoadGroup)
            ' L2 is then reassigned to a new clone, so the caller's variable points to a new
            ' object instead of having its existing object filled in.
            If L2 Is Nothing Then L2 = New LoadGroup
            L2 = Me.Clone
        End Sub
#End Region
        ' Add a stage to the pile
        '--------------------------------------------------------------------------------------------
        Public Sub AddStage()
            ' Errors are skipped statement by statement. With no loads, nothing changes, not even
            ' the totals.
            On Error Resume Next
            ' add stage inside Loads
            '---------------------------------
            If IsNothing(MyLoads) = False AndAlso MyLoads.Count > 0 Then
                Dim i, n As Integer
                n = MyLoads.Count - 1
                For i = 0 To n
                    Call MyLoads(i).AddStage()
                Next

                ' The new stage count is read from the first load's VAL list after every load has
                ' added its stage.
                Dim nST As Integer = MyLoads(0).VAL.Count - 1
                ' ReDim Preserve keeps the existing totals and adds one entry at the end.
                ReDim Preserve TotalLoadXmax(nST)
                ReDim Preserve TotalLoadXmin(nST)

                ReDim Preserve TotalLoadZcomp(nST)
                ReDim Preserve TotalLoadZtension(nST)

                ReDim Preserve TotalLoadMx(nST)
                ReDim Preserve TotalLoadYmax(nST)
                ReDim Preserve TotalLoadYmin(nST)
                ReDim Preserve TotalLoadMy(nST)
                ReDim Preserve TotalLoadMz(nST)

                ' The new last stage starts with the previous stage's totals. For example, arrays
                ' 0..2 become 0..3, and index 3 copies index 2.
                TotalLoadXmax(nST) = TotalLoadXmax(nST - 1)
                TotalLoadXmin(nST) = TotalLoadXmin(nST - 1)

                TotalLoadZcomp(nST) = TotalLoadZcomp(nST - 1)
                TotalLoadZtension(nST) = TotalLoadZtension(nST - 1)

                TotalLoadMx(nST) = TotalLoadMx(nST - 1)
                TotalLoadYmax(nST) = TotalLoadYmax(nST - 1)
                TotalLoadYmin(nST) = TotalLoadYmin(nST - 1)
                TotalLoadMy(nST) = TotalLoadMy(nST - 1)
                TotalLoadMz(nST) = TotalLoadMz(nST - 1)

            End If
        End Sub

        ' delete Stage iST
        Public Sub DeleteStage(ByRef iST As Integer)
            ' Only the loads drop the stage. The totals arrays keep their length until they are
            ' resized or recalculated.
            On Error Resume Next

            If IsNothing(MyLoads) = False Then
                Dim i, n As Integer
                n = MyLoads.Count - 1
                For i = 0 To n
                    Call MyLoads(i).DeleteStage(iST)
                Next
            End If

        End Sub
        ' Insert a new stage on the original position and shift the last one
        Public Sub InsertStage(ByRef iST As Integer)
            ' Forwards the insertion to every load, leaving the totals arrays untouched.
            On Error Resume Next
            If IsNothing(MyLoads) = False Then
                Dim i, n As Integer
                n = MyLoads.Count - 1
                For i = 0 To n
                    Call MyLoads(i).InsertStage(iST)
                Next
            End If
        End Sub

        '--------------------------------------------------------------------------------------------
        ' copy stage on i2 to i1
        '
        Public Sub CopyStage(ByRef i1 As Integer, ByRef i2 As Integer)
            ' Copies within each load by passing i1, i2 and True to BasicLoad.CopyStage. The
            ' totals are not copied.
            On Error Resume Next

            If IsNothing(MyLoads) = False Then
                Dim i, n As Integer
                n = MyLoads.Count - 1
                For i = 0 To n
                    Call MyLoads(i).CopyStage(i1, i2, True)
                Next
            End If

        End Sub

        ' Modify all points and default loads of the Load Group
        Public Sub ModifyUnits(ByRef U As UnitConversion, DoRound As Boolean)
            ' With On Error Resume Next, a Nothing MyLoads or Nothing totals arrays make the
            ' failing steps be skipped rather than raised.
            On Error Resume Next

            ' Coordinates use the length factor U.L, and the loads convert themselves through
            ' their own ModifyUnits.
            X *= U.L
            Y *= U.L
            Z *= U.L


            For i = 0 To MyLoads.Count - 1
                Call MyLoads(i).ModifyUnits(U, DoRound)
            Next
            ' Rounding to U.rL decimals happens only after scaling, and only for the coordinates.
            If DoRound = True Then
                X = Math.Round(X, U.rL)
                Y = Math.Round(Y, U.rL)
                Z = Math.Round(Z, U.rL)
            End If

            ' Forces are scaled by U.F and moments by U.M. All arrays are walked using
            ' TotalLoadZcomp's bounds, and the totals are not rounded.
            For i = 0 To TotalLoadZcomp.GetUpperBound(0)
                TotalLoadZcomp(i) *= U.F
                TotalLoadZtension(i) *= U.F

                TotalLoadXmax(i) *= U.F
                TotalLoadXmin(i) *= U.F

                TotalLoadMx(i) *= U.M

                TotalLoadYmax(i) *= U.F
                TotalLoadYmin(i) *= U.F

                TotalLoadMy(i) *= U.M
                TotalLoadMz(i) *= U.M
            Next
        End Sub
        Public Sub DeleteLoad(i As Integer)
            ' An invalid index makes RemoveAt fail, and the jump to EndSub drops that error
            ' silently.
            On Error GoTo EndSub
            If IsNothing(MyLoads) Then Return
            MyLoads.RemoveAt(i)
EndSub:
        End Sub
        ''' <summary>
        ''' n ends up as the index of the new load. For example, with two existing loads n becomes 2
        ''' and the load is named "Load 3".
        ''' </summary>
        Public Sub AddLoad(nST As Integer)
            Dim n As Integer = -1
            If IsNothing(MyLoads) = False Then n = MyLoads.Count - 1
            n += 1
            MyLoads.Add(New BasicLoad)
            ' The new load gets nST stages and is placed at the group origin with the same
            ' defaults as the pile constructor.
            MyLoads(n).ResetStages(nST)
            MyLoads(n).Type = 1 ' live load
            MyLoads(n).Name = "Load " & n + 1
            MyLoads(n).SetIsPermanent()
            MyLoads(n).SetActiveState(True)
            MyLoads(n).SetLoadsStages(0, 1.0)
            MyLoads(n).x = X
            MyLoads(n).y = Y
            MyLoads(n).z = Z
        End Sub
        ''' <summary>
        ''' Draws arrows for stage MyStage's totals at the group point. OptCombineLatAxial chooses
        ''' between one resultant arrow and separate vertical and horizontal arrows, and OptShowY
        ''' replaces the X totals with the Y totals.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByVal MyStage As Integer, ByVal Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting,
ByVal MyI As ProjectInformation, ByVal SCLLOAD As Double, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font,
    ByRef OptCombineLatAxial As Boolean, ByRef OptShowY As Boolean)
            'only displays results
            Dim MyX As Integer, MyY As Integer, V As Double
            ' SCL_Load_Pile converts a load value into leader length, and StepLeader is passed to
            ' every DrawLeader call.
            Dim SCL_Load_Pile As Double = SCLLOAD ' This should be modified by user as a slider like allowed capacity?
            Const StepLeader As Integer = 8

            Dim MyPen As New Pen(Color.DimGray)
            Dim MyBrush As New SolidBrush(Color.Red)

            With MyG
                Dim MyRatioX As Double = .ScaleX
                Dim MyRatioY As Double = .ScaleY
                Dim nAxX As Integer
                Dim nAxY As Integer
                Dim Xmin_G As Double
                Dim Zmin_G As Double
                Const Err As Integer = 0

                ' A reversed axis measures from the maximum and flips the sign. For example, with
                ' ReverseX, X=2, Xmax=10, ScaleX=5 and Xo=100, MyX = 100 + (2-10)*(-1)*5 = 140.
                If .ReverseX = False Then
                    nAxX = 1
                    Xmin_G = .Xmin
                Else
                    nAxX = -1
                    Xmin_G = .Xmax
                End If
                If .ReverseY = False Then
                    nAxY = 1
                    Zmin_G = .Ymin
                Else
                    nAxY = -1
                    Zmin_G = .Ymax
                End If

                '-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+
                ' draws pile head
                '-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+
                MyPen.Width = (1)
                MyX = CInt(Xo + (X - Xmin_G) * nAxX * MyRatioX)
                MyY = CInt(Yo + (Z - Zmin_G) * nAxY * MyRatioY)

                MyPen.Color = Color.Red
                Dim MyLEADERdatag As New DataSeriesSettings
                Dim AnglePipe As Double
                ' The two horizontal totals (max and min) drive the arrows. Only Zcomp is used
                ' vertically in this overload.
                Dim ForcePileAXIAL As Double = TotalLoadXmax(MyStage)
                Dim ForcePileShear As Double = TotalLoadXmin(MyStage)
                If OptShowY = True Then
                    ForcePileAXIAL = TotalLoadYmax(MyStage)
                    ForcePileShear = TotalLoadYmin(MyStage)
                End If

                ' FindAnglefromX is given the horizontal max and the compression total. If it
                ' throws, AnglePipe stays 0.
                Try
                    '  I am afraid that using this should be With the combined load -
                    '     but user wants it for the compressive or tensile load
                    AnglePipe = FindAnglefromX(ForcePileAXIAL, TotalLoadZcomp(MyStage), 0, 0)
                Catch ex As Exception
                End Try

                MyLEADERdatag.MarkSize = 3
                MyPen.Width = (2)
                MyPen.Color = Color.Red
                MyPen.DashStyle = Drawing2D.DashStyle.Solid
                MyLEADERdatag.ForeColor = Color.Red
                MyLEADERdatag.BackColor = Color.White
                MyLEADERdatag.UseBackColor = True
                MyLEADERdatag.MarkSize = 4
                MyLEADERdatag.MarkStyle = 4
                ' TranLevel becomes the alpha channel while the RGB values are kept.
                If ShowTransparentB = True Then
                    MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
                    MyBrush.Color = Color.FromArgb(TranLevel, CInt(MyBrush.Color.R), CInt(MyBrush.Color.G), CInt(MyBrush.Color.B))
                End If

                '---------------------------------------------------------
                ' Changed on version 2020.8.1 , to show existing forces for load areas
                Dim MyLoad As Double = Math.Round(Math.Pow(Math.Pow(ForcePileAXIAL, 2) + Math.Pow(TotalLoadZcomp(MyStage), 2), 0.5), 3)
                ' The combined arrow has length sqrt(H^2 + Zcomp^2), rounded to 3 decimals. For
                ' example, H=3 and Zcomp=4 gives 5, drawn along AnglePipe.
                If OptCombineLatAxial = True Then
                    DrawLeader(g, MyX, MyY, MyLoad * SCL_Load_Pile, AnglePipe, StepLeader, 0, CStr(MyLoad) + " " + MyI.UnitF, MyPen, MyFont)
                Else
                    ' also need to show the horizontal component and vertical
                    ' calculate angle 

                    Dim AngleLatAxial As Double
                    ' A zero horizontal part gives the angle of a purely vertical arrow, and its
                    ' length is |Zcomp|.
                    AngleLatAxial = FindAnglefromX(0, TotalLoadZcomp(MyStage), 0, 0)
                    MyLoad = Math.Abs(TotalLoadZcomp(MyStage))
                    DrawLeader(g, MyX, MyY, MyLoad * SCL_Load_Pile, AngleLatAxial, StepLeader, 0, CStr(MyLoad) + " " + MyI.UnitF, MyPen, MyFont)
                    AnglePipe = 0.0#
                    ' need also to show  the horizontal curved arrow
                    If ForcePileAXIAL <> 0.0 Or ForcePileShear <> 0.0 Then
                        ' The horizontal total with the larger magnitude is drawn at angle 0, with
                        ' ties going to the max value. Its sign stays in the length, while the
                        ' label shows the absolute value. For example, 2 and -5 gives -5, labelled
                        ' "5".
                        If Math.Abs(ForcePileAXIAL) >= Math.Abs(ForcePileShear) Then
                            MyLoad = Math.Round(ForcePileAXIAL, 3)
                        Else
                            MyLoad = Math.Round(ForcePileShear, 3)
                        End If
                        DrawLeader(g, MyX, MyY, MyLoad * SCL_Load_Pile, AnglePipe, StepLeader, 0, CStr(Math.Abs(MyLoad)) + " " + MyI.UnitF, MyPen, MyFont)
                    End If
                End If

                ' The mark is drawn last, so it sits on top of the arrow roots at the group point.
                DrawMark(g, MyX, MyY, MyLEADERdatag)

            End With
            MyPen.Dispose()
            MyBrush.Dispose()
        End Sub

        ''' <summary>
        ''' Works like the first overload, except that OptShowTensionB selects the tension total
        ''' instead of compression, OptAxisShow &gt; 0 selects the Y totals, and vertical arrows are
        ''' tilted by MySP.Angle.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByVal MyStage As Integer, ByVal Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting,
                        ByVal MyI As ProjectInformation, ByVal SCLLOAD As Double, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font,
                        ByRef MySP As Helical_Pile, ByRef OptShowTensionB As Boolean,
                        ByRef OptCombineLatAxial As Boolean, ByRef OptAxisShow As Integer)
            'only displays results
            Dim MyX As Integer, MyY As Integer, V As Double, AngleBase As Double
            Dim SCL_Load_Pile As Double = SCLLOAD ' This should be modified by user as a slider like allowed capacity?
            Const StepLeader As Integer = 8

            Dim MyPen As New Pen(Color.DimGray)
            Dim MyBrush As New SolidBrush(Color.Red)

            With MyG
                Dim MyRatioX As Double = .ScaleX
                Dim MyRatioY As Double = .ScaleY
                Dim nAxX As Integer
                Dim nAxY As Integer
                Dim Xmin_G As Double
                Dim Zmin_G As Double
                Const Err As Integer = 0

                If .ReverseX = False Then
                    nAxX = 1
                    Xmin_G = .Xmin
                Else
                    nAxX = -1
                    Xmin_G = .Xmax
                End If
                If .ReverseY = False Then
                    nAxY = 1
                    Zmin_G = .Ymin
                Else
                    nAxY = -1
                    Zmin_G = .Ymax
                End If

                '-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+
                ' draws pile head
                '-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+
                MyPen.Width = (1)
                MyX = CInt(Xo + (X - Xmin_G) * nAxX * MyRatioX)
                MyY = CInt(Yo + (Z - Zmin_G) * nAxY * MyRatioY)

                MyPen.Color = Color.Red
                Dim MyLEADERdatag As New DataSeriesSettings
                Dim ForcePileMAIN As Double = TotalLoadXmax(MyStage)
                Dim ForcePileSECONDARY As Double = TotalLoadXmin(MyStage)

                ' Any positive OptAxisShow switches to the Y totals, while zero or a negative
                ' value keeps the X totals.
                If OptAxisShow > 0 Then
                    ForcePileMAIN = TotalLoadYmax(MyStage)
                    ForcePileSECONDARY = TotalLoadYmin(MyStage)
                End If

                Try
                    If OptShowTensionB = False Then
                        'Used also in line loads
                        AngleBase = FindAnglefromX(ForcePileMAIN, TotalLoadZcomp(MyStage), 0, 0)
                    Else
                        AngleBase = FindAnglefromX(ForcePileMAIN, TotalLoadZtension(MyStage), 0, 0)
                    End If
                    ' Adds atan(tan(90° - Angle) * ScaleX/ScaleY), which turns the pile's angle
                    ' into a screen angle under unequal axis scales. With equal scales and Angle =
                    ' 30 this adds π/3, and Angle = 0 gives about π/2.
                    AngleBase += Math.Atan(Math.Tan(Math.PI / 2 - MySP.Angle * Math.PI / 180) * MyG.ScaleX / MyG.ScaleY)

                Catch ex As Exception
                End Try

                MyLEADERdatag.MarkSize = 3
                MyPen.Width = (2)
                MyPen.Color = Color.Red
                MyPen.DashStyle = Drawing2D.DashStyle.Solid
                MyLEADERdatag.ForeColor = Color.Red
                MyLEADERdatag.BackColor = Color.White
                MyLEADERdatag.UseBackColor = True
                MyLEADERdatag.MarkSize = 4
                MyLEADERdatag.MarkStyle = 4
                If ShowTransparentB = True Then
                    MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
                    MyBrush.Color = Color.FromArgb(TranLevel, CInt(MyBrush.Color.R), CInt(MyBrush.Color.G), CInt(MyBrush.Color.B))
                End If

                '---------------------------------------------------------
                ' Changed on version 2020.8.1 , to show existing forces for load areas
                If OptCombineLatAxial = True Then
                    Dim MyLoad As Double
                    ' The resultant uses whichever axial total OptShowTensionB selects, so tension
                    ' and compression never mix in one arrow.
                    If OptShowTensionB = False Then
                        MyLoad = Math.Round(Math.Pow(Math.Pow(ForcePileMAIN, 2) + Math.Pow(TotalLoadZcomp(MyStage), 2), 0.5), 3)
                    Else
                        MyLoad = Math.Round(Math.Pow(Math.Pow(ForcePileMAIN, 2) + Math.Pow(TotalLoadZtension(MyStage), 2), 0.5), 3)
                    End If

                    DrawLeader(g, MyX, MyY, MyLoad * SCL_Load_Pile, AngleBase, StepLeader, 0, CStr(MyLoad) + " " + MyI.UnitF, MyPen, MyFont)
                Else
                    ' also need to show the horizontal component and vertical
                    ' calculate angle 

                    Dim AngleLatAxial As Double
                    Dim MyLoad As Double
                    If OptShowTensionB = False Then
                        AngleLatAxial = FindAnglefromX(0, TotalLoadZcomp(MyStage), 0, 0)
                        MyLoad = Math.Abs(TotalLoadZcomp(MyStage))
                    Else
                        AngleLatAxial = FindAnglefromX(0, TotalLoadZtension(MyStage), 0, 0)
                        MyLoad = Math.Abs(TotalLoadZtension(MyStage))
                    End If
                    ' The vertical arrow gets the same pile-angle offset as the combined arrow.
                    AngleLatAxial += Math.Atan(Math.Tan(Math.PI / 2 - MySP.Angle * Math.PI / 180) * MyG.ScaleX / MyG.ScaleY)
                    DrawLeader(g, MyX, MyY, MyLoad * SCL_Load_Pile, AngleLatAxial, StepLeader, 0, CStr(MyLoad) + " " + MyI.UnitF, MyPen, MyFont)
                    ' A reset to 0 keeps the horizontal arrow unrotated by the pile angle.
                    AngleBase = 0.0#
                    ' need also to show  the horizontal curved arrow
                    If ForcePileMAIN <> 0.0 Or ForcePileSECONDARY <> 0.0 Then
                        If Math.Abs(ForcePileMAIN) >= Math.Abs(ForcePileSECONDARY) Then
                            MyLoad = Math.Round(ForcePileMAIN, 3)
                        Else
                            MyLoad = Math.Round(ForcePileSECONDARY, 3)
                        End If
                        ' The horizontal arrow is skipped when the chosen value rounds to zero at
                        ' 3 decimals.
                        If MyLoad <> 0.0 Then DrawLeader(g, MyX, MyY, MyLoad * SCL_Load_Pile, AngleBase, StepLeader, 0, CStr(Math.Abs(MyLoad)) + " " + MyI.UnitF, MyPen, MyFont)
                    End If
                End If

                ' The mark is drawn over the arrows at the group point.
                DrawMark(g, MyX, MyY, MyLEADERdatag)

            End With
            MyPen.Dispose()
            MyBrush.Dispose()
        End Sub

        ' selection of forces when tension and for cases -be aware that here the forces shown correspond also to the ones shown on drawing
        Public Function DetermineLoadDirection(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef SP As MOD_HelicalPileResults.HelicalPileResults,
        ByRef ShowCriticalB As Boolean, ByRef ShowTensionB As Boolean) As Boolean

            ' Returns False whenever the section is not calculated, and ShowTensionB then forces
            ' True.
            Dim OptShowTensionB As Boolean = False
            If DS.IsCalculated = False Then Return OptShowTensionB
            If ShowTensionB = True Then
                OptShowTensionB = True
            Else
                If ShowCriticalB = True Then
                    ' In critical mode, tension is chosen when the compression check value is
                    ' lower. For example, 0.8 against 1.1 gives True, and equal values keep False.
                    If SP.StressCheckGEOcomp(MyN) < SP.StressCheckGEOtension(MyN) Then OptShowTensionB = True
                Else
                    ' controls the one on capacity shown
                End If
            End If

            Return OptShowTensionB
        End Function
        ' Draw Moment
        ' must be exactly the same as the one on the elevation
        '------
        Public Sub DrawMoment(ByRef g As Graphics, ByRef MyN As Integer, ByRef SCLX As Double, ByRef SCLY As Double, ByRef Xo As Double, ByRef Zo As Double, ByRef MyI As ProjectInformation, ByRef SCLP As Double, ByRef MyF As Font)
            ' Draws nothing for a zero moment at this stage. Only Mx is shown.
            If TotalLoadMx(MyN) = 0.0# Then Exit Sub
            ' uses method from graphs to draw a circle with arrow
            Dim MyColor As Color = Color.Red
            Dim MyPen As New Pen(Color.Red)
            Dim MyBrush As New SolidBrush(Color.White)
            Dim MyX, MyY As Double
            Dim MyLEADERdatag As New DataSeriesSettings
            Dim W1 As Single, W2 As Single, V As String
            ' l is the length in pixels of both the reference line and the arrow.
            Const l As Integer = 20 '20 pixel is the size of the arrow

            MyLEADERdatag.AutoLine = False
            MyLEADERdatag.MarkStyle = 1
            MyLEADERdatag.MyPen = New Pen(Color.DarkGray)
            MyLEADERdatag.MyPen.Width = 2
            MyLEADERdatag.UseBackColor = True
            MyLEADERdatag.BackColor = Color.White
            MyLEADERdatag.ForeColor = Color.DarkGray
            ' Screen position is measured from MyI.Left/Top, with Z growing downward on screen.
            ' For example, Top=0, Z=-2 and SCLY=10 gives Zo+20.
            MyX = Xo + SCLX * (X - MyI.Left)
            MyY = Zo + (MyI.Top - Z) * SCLY
            'so the moment show realistic the moment at pile top from the drawing
            V = CStr(Math.Round((TotalLoadMx(MyN)), 3)) + " " + MyI.UnitM


            MyColor = Color.Red
            MyPen.Color = Color.Red
            MyLEADERdatag.ForeColor = Color.Red
            Dim apx As Integer = CInt(MyX)
            Dim apy As Integer = CInt(MyY)
            ' A 6-pixel circle is centred on the point, filled white first and then outlined in
            ' red.
            W1 = MyX - 3.0#
            W2 = MyY - 3.0#
            g.FillEllipse(MyBrush, W1, W2, 6, 6)
            g.DrawEllipse(MyPen, W1, W2, 6, 6)
            g.DrawLine(MyPen, apx, apy, apx + l, apy)
            ' The sign of Mx chooses the arrow's rotation: -π/4 for positive moments and +π/4 for
            ' negative ones.
            If TotalLoadMx(MyN) > 0.0# Then
                DrawLeaderAngle(g, MyX, MyY, 0, -Math.PI / 4, 2, 10, l, V, MyColor, MyF)
            ElseIf TotalLoadMx(MyN) < 0.0# Then
                DrawLeaderAngle(g, MyX, MyY, 0, Math.PI / 4, 2, 10, l, V, MyColor, MyF)
            End If
            ' Also disposes the pen that was created for MyLEADERdatag.
            MyPen.Dispose()
            MyBrush.Dispose()
            MyLEADERdatag.MyPen.Dispose()

        End Sub
        ''' <summary>
        ''' Passes val and the stage range i1..i2 to every load's SetActiveState.
        ''' </summary>
        Public Sub SetActive(val As Boolean, i1 As Integer, i2 As Integer)
            For Each L In MyLoads
                L.SetActiveState(val, i1, i2)
            Next
        End Sub
    End Class
#End Region

End Module
End Namespace
