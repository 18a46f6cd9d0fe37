' Models rail track loads on a 2D design section, draws them, and saves and loads them as XML. A
' TrainTrackLoad groups several TrainTracks strips, each with a centre x, width w and load F,
' around its own centre x and level EL, with one IsActive flag per stage and an optional
' embankment given by top width and H/V slope. Preset routines lay out tracks in unit system 1 and
' convert lengths and ballast weight when the project uses another system.
' SetEmbankmentBasePTSallStages must fill EmbankBasePT for every stage before TopEmbankmentElevAtX
' runs or Draw2D draws an embankment. TrainSection keeps a drawable outline that tracks find
' through its TAG, TrainTrackDrawing renders loads, outlines and embankments into detection paths,
' and TrainStageHolder places one track set at a fixed x and z.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_TrainLoads
    'Contains information about railway loads
    Public Class TrainTrackLoad
        Public Name As String
        ''' <summary>
        ''' Level of the embankment top. When HasEmbankment is set, Draw2D applies the load arrows
        ''' at this level and TopEmbankmentElevAtX measures slopes down from it.
        ''' </summary>
        Public EL As Double
        ''' <summary>
        ''' Centre of the group. Tracks whose xIsAbsolute is False are offset from it, and the
        ''' embankment top spans x ± Embank_TopWidth/2.
        ''' </summary>
        Public x As Double
        'Embankment information
        Public HasEmbankment As Boolean '#Y# #NAME;{Elevation of embankment};{}#
        ''' <summary>
        ''' Full flat width of the embankment top, centred on x. It is scaled by U.L in ModifyUnits.
        ''' </summary>
        Public Embank_TopWidth As Double '#Y# #NAME;{Width of the embankment};{}#
        ''' <summary>
        ''' Ratio of horizontal run to vertical drop. For example, with 2, a point 4 units beyond a
        ''' top edge lies 2 below EL. It has no units and is never converted.
        ''' </summary>
        Public Embank_SlopeHtoV As Double '#Y# #NAME;{Slope of the embankment (H/V)}; {}#
        'Trains
        Public Trains As New List(Of TrainTracks) '#?#
        ''' <summary>
        ''' Scaled by U.g in ModifyUnits. The presets write 130 in unit system 1, converted and
        ''' rounded to rg digits for other systems.
        ''' </summary>
        Public gammaBallast As Double '#Y#  #NAME;{Ballast unit Load. Used only when there is an embankment.}#
        ''' <summary>
        ''' Index equals stage number. SetNumberOfStages creates nST+1 entries, stages 0..nST, and
        ''' the stage helpers keep this list aligned across loads.
        ''' </summary>
        Public IsActive As New List(Of Boolean) '#?#
        '**** Developed during execution 
        Public EmbankBasePT() As TrainEmbBase

        'ADDs load capabilities of AoTrack. TrainLoadType can be either AREMA_type or Elastic
        '1: elastic at embankment
        Public TrainLoadType As Integer
        ''' <summary>
        ''' TrainLoadType is compared against these codes. It starts at 0, so a new load or a file
        ''' without the element gets LoadType_AREMA.
        ''' </summary>
        Public Const LoadType_AREMA As Integer = 0
        Public Const LoadType_Elastic As Integer = 1
        Public Const LoadType_OneWayDist As Integer = 2
        Public Const LoadType_AREMA_TIMES_FACTOR As Integer = 3
        '1: elastic at embankment
        Public EmbankmentLoadType As Integer
        ''' <summary>
        ''' EmbankmentLoadType uses these codes. Its default of 0 selects
        ''' EmbankmentLoad_OneWayDistribution.
        ''' </summary>
        Public Const EmbankmentLoad_OneWayDistribution As Integer = 0
        Public Const EmbankmentLoad_TwoWayDistribution As Integer = 1
        Public Const EmbankmentLoad_Elastic As Integer = 2
        Public Const EmbankmentLoad_AREMA As Integer = 3
        ''' <summary>
        ''' Both the constructor and ReadXML reset this to 1.5, so files that lack the
        ''' LoadFactorArema element still get this value.
        ''' </summary>
        Public LoadFactorArema As Double = 1.5
        ' ADDED 1.62
        Public EmbankTrain_DistributeToBase As Boolean

        ''' <summary>
        ''' Draw2D replaces GRP on every call and collects the embankment and section outlines drawn
        ''' for this load. This field is neither saved nor copied.
        ''' </summary>
        Public DetectPath As New DetectionPath(0, 0, 0, 0)

        ''' <summary>
        ''' Trains and IsActive start empty. Callers must add tracks and call SetNumberOfStages
        ''' before the stage and drawing routines index IsActive.
        ''' </summary>
        Public Sub New()
            Name = "Train & Tracks"
            LoadFactorArema = 1.5
        End Sub
        ''' <summary>
        ''' Builds one preset track centred on x (x = 0 relative). It sets slope and top width but
        ''' leaves HasEmbankment and gammaBallast as they were.
        ''' </summary>
        Sub SetDefaultSingleTrack(ByRef MyI As ProjectInformation)
            Embank_SlopeHtoV = 2
            Embank_TopWidth = 9
            Trains.Clear()
            Dim MyT As TrainTracks
            ' Defaults are stated in unit system 1. DetermineUnitConvertor(1, target) supplies the
            ' length factor L and its rounding digits rL.
            If MyI.UnitSystem <> 1 Then
                Dim MyU As UnitConversion = DetermineUnitConvertor(1, MyI.UnitSystem)
                Embank_TopWidth *= MyU.L
                Embank_TopWidth = Math.Round(Embank_TopWidth, MyU.rL)
            End If
            MyT = TrainTracks.E80(MyI)
            MyT.x = 0
            Trains.Add(MyT)
        End Sub
        ''' <summary>
        ''' Places two equal tracks symmetric about x with a clear gap StartingDistance between
        ''' their inner edges. For example, w=5 and gap 6 give centres -5.5 and +5.5, so the edges
        ''' run -8..-3 and 3..8.
        ''' </summary>
        Sub SetDefatultDoubleTrackWithEmbankment(ByRef MyI As ProjectInformation)
            Embank_SlopeHtoV = 2
            Embank_TopWidth = 20
            Trains.Clear()
            Dim StartingDistance As Double = 6
            Dim gBall As Double = 130
            Dim MyTR1, MyTR2 As TrainTracks
            If MyI.UnitSystem <> 1 Then
                Dim MyU As UnitConversion = DetermineUnitConvertor(1, MyI.UnitSystem)
                Embank_TopWidth *= MyU.L
                Embank_TopWidth = Math.Round(Embank_TopWidth, MyU.rL)
                StartingDistance *= MyU.L
                StartingDistance = Math.Round(StartingDistance, MyU.rL)
                gBall *= MyU.g
                gBall = Math.Round(gBall, MyU.rg)
            End If
            gammaBallast = gBall
            MyTR1 = TrainTracks.E80(MyI)
            ' The second track reuses the first track's width because both come from the same
            ' preset.
            MyTR1.x = -MyTR1.w / 2 - StartingDistance / 2
            Trains.Add(MyTR1)
            MyTR2 = TrainTracks.E80(MyI)
            MyTR2.x = MyTR1.w / 2 + StartingDistance / 2
            Trains.Add(MyTR2)
        End Sub

        ''' <summary>
        ''' Lays out nTRACKS equal tracks symmetric about x at a pitch of w + gap. An even count
        ''' puts x in a gap and an odd count puts a track centre on x. Zero or a negative count
        ''' leaves Trains empty. It clears HasEmbankment and leaves the embankment geometry
        ''' untouched.
        ''' </summary>
        Public Sub SetTracksForNumberTracksSymmetrical(ByRef MyI As ProjectInformation, ByRef nTRACKS As Integer)
            Dim StartingDistance As Double = 6
            Dim gBall As Double = 130
            Trains.Clear()
            If MyI.UnitSystem <> 1 Then
                Dim MyU As UnitConversion = DetermineUnitConvertor(1, MyI.UnitSystem)
                StartingDistance *= MyU.L
                StartingDistance = Math.Round(StartingDistance, MyU.rL)
                gBall *= MyU.g
                gBall = Math.Round(gBall, MyU.rg)
            End If
            HasEmbankment = False
            gammaBallast = gBall
            If nTRACKS = 1 Then
                Dim MyTR1 As TrainTracks = TrainTracks.E80(MyI)
                MyTR1.x = 0
                Trains.Add(MyTR1)
            ElseIf nTRACKS > 1 Then
                ' IsEven is called from outside this file. Both branches give the same pitch and
                ' differ only in where the row starts.
                If IsEven(nTRACKS) Then
                    For ic As Integer = 1 To nTRACKS
                        Dim MyTr As TrainTracks = TrainTracks.E80(MyI)
                        ' For example, with n=4, w=5 and gap 6 (pitch 11): -5.5 + 11·(-1 + ic-1)
                        ' gives -16.5, -5.5, 5.5 and 16.5 for ic = 1..4.
                        Dim xC As Double = -MyTr.w / 2 - StartingDistance / 2 + (MyTr.w + StartingDistance) * (-(nTRACKS - 2) / 2 + (ic - 1))
                        MyTr.x = xC
                        Trains.Add(MyTr)
                    Next
                Else
                    For ic As Integer = 1 To nTRACKS
                        Dim MyTr As TrainTracks = TrainTracks.E80(MyI)
                        ' For example, with n=3, w=5 and gap 6: 5.5 + 11·(-1.5 + ic-1) gives -11,
                        ' 0 and 11. With n=1 the formula would also give 0.
                        Dim xC As Double = MyTr.w / 2 + StartingDistance / 2 + (MyTr.w + StartingDistance) * (-0.5 * nTRACKS + (ic - 1))
                        MyTr.x = xC
                        Trains.Add(MyTr)
                    Next
                End If
            End If
        End Sub
        ''' <summary>
        ''' Same layout as the default double track but with a 7 gap. The left track takes the crane
        ''' preset and the right track the normal preset. HasEmbankment is not changed.
        ''' </summary>
        Sub SetDefaultCTADoubleTrackWithEmbankment(ByRef MyI As ProjectInformation)
            Embank_SlopeHtoV = 2
            Embank_TopWidth = 20
            Trains.Clear()
            Dim StartingDistance As Double = 7
            Dim gBall As Double = 130
            Dim MyTR1, MyTR2 As TrainTracks
            If MyI.UnitSystem <> 1 Then
                Dim MyU As UnitConversion = DetermineUnitConvertor(1, MyI.UnitSystem)
                Embank_TopWidth *= MyU.L
                Embank_TopWidth = Math.Round(Embank_TopWidth, MyU.rL)
                StartingDistance *= MyU.L
                StartingDistance = Math.Round(StartingDistance, MyU.rL)
                gBall *= MyU.g
                gBall = Math.Round(gBall, MyU.rg)
            End If
            gammaBallast = gBall
            MyTR1 = TrainTracks.E80(MyI)
            ' E80 has already set w and converted it. SetCTA_Crane resets w and F to base values
            ' and converts again, so the result is a single conversion. x is still 0 here and is
            ' assigned only afterwards.
            MyTR1.SetCTA_Crane(MyI)
            MyTR1.x = -MyTR1.w / 2 - StartingDistance / 2
            Trains.Add(MyTR1)
            MyTR2 = TrainTracks.E80(MyI)
            MyTR2.SetCTA_Normal(MyI)
            MyTR2.x = MyTR1.w / 2 + StartingDistance / 2
            Trains.Add(MyTR2)
        End Sub
        ''' <summary>
        ''' Writes one TrainTrackLoad element with ID iTT: first the scalar fields, then one
        ''' TrainTracks element per track, then the stage flags. EmbankBasePT and DetectPath are not
        ''' written because they are rebuilt at run time.
        ''' </summary>
        Sub WriteToXML(ByRef w As XmlWriter, ByVal iTT As Integer)
            w.WriteStartElement("TrainTrackLoad")
            w.WriteAttributeString("ID", CStr(iTT))
            w.WriteElementString("Name", Name)
            w.WriteElementString("EL", CStr(EL))
            w.WriteElementString("x", CStr(x))
            w.WriteElementString("HasEmbankment", CStr(HasEmbankment))
            w.WriteElementString("Embank_TopWidth", CStr(Embank_TopWidth))
            w.WriteElementString("Embank_SlopeHtoV", CStr(Embank_SlopeHtoV))
            w.WriteElementString("gammaBallast", CStr(gammaBallast))
            w.WriteElementString("TrainLoadType", CStr(TrainLoadType))
            w.WriteElementString("EmbankmentLoadType", CStr(EmbankmentLoadType))
            w.WriteElementString("LoadFactorArema", CStr(LoadFactorArema))
            w.WriteElementString("EmbankTrain_DistributeToBase", CStr(EmbankTrain_DistributeToBase))

            ' Tracks are written in list order, and ReadXML appends them in file order, so the
            ' order survives a save and load.
            For i = 0 To Trains.Count - 1
                Trains(i).WriteToXML(w)
            Next
            ' One IsActive element per stage, in index order. ReadXML rebuilds the list by
            ' appending them in that same order.
            w.WriteStartElement("StageActivations")
            w.WriteAttributeString("ID", "ALL")
            For i = 0 To IsActive.Count - 1
                w.WriteElementString("IsActive", CStr(IsActive(i)))
            Next
            w.WriteEndElement() 'Activations
            w.WriteEndElement() 'TrainTrackload
        End Sub
        ''' <summary>
        ''' Clears Trains and IsActive, then sets fields from child elements matched by name, in any
        ''' order. Unknown names are ignored, and fields whose element is missing keep their current
        ''' values. CStr and CDbl use the current culture on both the write and read sides.
        ''' </summary>
        Sub ReadXML(ByRef xL As XmlNodeList)
            Dim NewTR As TrainTracks
            Trains.Clear()
            IsActive.Clear()
            ' Resetting the factor before the loop keeps 1.5 for files written without
            ' LoadFactorArema.
            LoadFactorArema = 1.5
            For Each xK As XmlNode In xL
                Select Case xK.LocalName
                    Case "EL"
                        EL = CDbl(xK.InnerText)
                    Case "x"
                        x = CDbl(xK.InnerText)
                    Case "Name"
                        Name = xK.InnerText
                    Case "HasEmbankment"
                        HasEmbankment = CBool(xK.InnerText)
                    Case "Embank_TopWidth"
                        Embank_TopWidth = CDbl(xK.InnerText)
                    Case "Embank_SlopeHtoV"
                        Embank_SlopeHtoV = CDbl(xK.InnerText)
                    Case "gammaBallast"
                        gammaBallast = CDbl(xK.InnerText)
                    Case "TrainLoadType"
                        TrainLoadType = CInt(xK.InnerText) ' the arema is 0
                    Case "EmbankmentLoadType"
                        EmbankmentLoadType = CInt(xK.InnerText) ' 0: one way horizontal distribution,  1 = as above, also at surface, 2 = elastic solution (medias), 3= as arema
                    Case "TrainTracks"
                        NewTR = New TrainTracks
                        NewTR.ReadFromXML(xK.ChildNodes)
                        Trains.Add(NewTR)
                    Case "StageActivations"
                        For Each xk2 As XmlNode In xK.ChildNodes
                            If xk2.LocalName = "IsActive" Then
                                Dim BB As Boolean = CBool(xk2.InnerText)
                                IsActive.Add(BB)
                            End If
                        Next
                    Case "LoadFactorArema"
                        LoadFactorArema = CDbl(xK.InnerText)
                    Case "EmbankTrain_DistributeToBase"
                        EmbankTrain_DistributeToBase = CBool(xK.InnerText)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' T is ByRef and is replaced by a fresh instance, so the caller's variable ends up
        ''' pointing to the copy. Tracks and stage flags are copied item by item. EmbankBasePT is
        ''' not copied, so the copy needs SetEmbankmentBasePTSallStages before any embankment lookup
        ''' or drawing.
        ''' </summary>
        Public Sub CopyTo(ByRef T As TrainTrackLoad)
            ' Replacing T means any object the caller passed in is left untouched and is not
            ' reused.
            T = New TrainTrackLoad
            T.EL = EL
            T.x = x
            T.HasEmbankment = HasEmbankment
            T.gammaBallast = gammaBallast
            T.Embank_SlopeHtoV = Embank_SlopeHtoV
            T.Embank_TopWidth = Embank_TopWidth
            T.EmbankmentLoadType = EmbankmentLoadType
            T.TrainLoadType = TrainLoadType
            T.LoadFactorArema = LoadFactorArema
            T.EmbankTrain_DistributeToBase = EmbankTrain_DistributeToBase
            T.Trains.Clear()
            T.IsActive.Clear()
            For i = 0 To IsActive.Count - 1
                Dim BV As Boolean = IsActive(i)
                T.IsActive.Add(BV)
            Next
            For i = 0 To Trains.Count - 1
                Dim T2 As New TrainTracks
                ' TrainTracks.CopyTo also takes its argument ByRef and replaces T2, so the New
                ' above is discarded and the list receives the fresh copy.
                Trains(i).CopyTo(T2)
                T.Trains.Add(T2)
            Next
            T.Name = Name
        End Sub
        ''' <summary>
        ''' Applies the preset to every track through TrainTracks.SetE80. The empty-list check only
        ''' skips a loop that would not run anyway.
        ''' </summary>
        Public Sub SetE80(ByRef MyI As ProjectInformation)
            If Trains.Count = 0 Then Exit Sub
            For i = 0 To Trains.Count - 1
                Trains(i).SetE80(MyI)
            Next
        End Sub
        Public Sub SetCTAnormal(ByRef MyI As ProjectInformation)
            If Trains.Count = 0 Then Exit Sub
            For i = 0 To Trains.Count - 1
                Trains(i).SetCTA_Normal(MyI)
            Next
        End Sub
        Sub SetCTA_Crane(ByRef MyI As ProjectInformation)
            If Trains.Count = 0 Then Exit Sub
            For i = 0 To Trains.Count - 1
                Trains(i).SetCTA_Crane(MyI)
            Next
        End Sub
        ''' <summary>
        ''' Scales the lengths (top width, EL, x) by U.L and the ballast weight by U.g, then lets
        ''' each track convert itself. The slope ratio and the load type codes are left as they are.
        ''' Rounding uses the digit counts rL and rg from the convertor.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            Embank_TopWidth *= U.L
            gammaBallast *= U.g
            EL *= U.L
            x *= U.L
            If DoRound Then
                Embank_TopWidth = Math.Round(Embank_TopWidth, U.rL)
                gammaBallast = Math.Round(gammaBallast, U.rg)
                EL = Math.Round(EL, U.rL)
                x = Math.Round(x, U.rL)
            End If
            For Each MySL As TrainTracks In Trains
                MySL.ModifyUnits(U, DoRound)
            Next
        End Sub
        ''' <summary>
        ''' Returns two edge coordinates per track, left then right, in track order, so the list
        ''' always has an even length. For example, with group x=10 and a relative track at -5.5 of
        ''' width 5, the edges are 2 and 7. An empty Trains gives an empty list.
        ''' </summary>
        Public Function GetListOfTrackPositions() As List(Of Double)
            Dim Mo As New List(Of Double)
            If Trains.Count = 0 Then Return Mo
            For i = 0 To Trains.Count - 1
                ' Absolute tracks ignore the group centre. Relative ones add this load's x.
                If Trains(i).xIsAbsolute = True Then
                    Mo.Add(Trains(i).x - Trains(i).w / 2)
                    Mo.Add(Trains(i).x + Trains(i).w / 2)
                Else
                    Mo.Add(x + Trains(i).x - Trains(i).w / 2)
                    Mo.Add(x + Trains(i).x + Trains(i).w / 2)
                End If
            Next
            Return Mo
        End Function
        ''' <summary>
        ''' Creates nST+1 flags, for stages 0 through nST, all set to InitState. For example, nST=3
        ''' gives 4 entries.
        ''' </summary>
        Sub SetNumberOfStages(ByRef nST As Integer, Optional ByVal InitState As Boolean = False)
            IsActive.Clear()
            For i = 0 To nST
                IsActive.Add(InitState)
            Next
        End Sub
        ''' <summary>
        ''' Sets every stage from MyN to the end. A MyN at or past Count changes nothing.
        ''' </summary>
        Sub ActivateFrom(ByRef MyN As Integer)
            For i = MyN To IsActive.Count - 1
                IsActive(i) = True
            Next
        End Sub
        Sub DeActivateFrom(ByRef MyN As Integer)
            For i = MyN To IsActive.Count - 1
                IsActive(i) = False
            Next
        End Sub
        ''' <summary>
        ''' Sets stages 0 through MyN inclusive. MyN must be less than IsActive.Count, or the
        ''' indexer throws.
        ''' </summary>
        Sub ActivateTo(ByRef MyN As Integer)
            For i = 0 To MyN
                IsActive(i) = True
            Next
        End Sub
        Sub DeActivateTo(ByRef MyN As Integer)
            For i = 0 To MyN
                IsActive(i) = False
            Next
        End Sub
        ''' <summary>
        ''' The new last stage copies the previous last flag. The list must not be empty, because
        ''' reading index Count-1 on an empty list throws.
        ''' </summary>
        Public Sub AddStage()
            Dim MyI As Integer = IsActive.Count - 1
            Dim FL As Boolean = IsActive(MyI)
            IsActive.Add(FL)
        End Sub

        ''' <summary>
        ''' Calling AddStage on every load keeps all IsActive lists the same length as the stage
        ''' count grows.
        ''' </summary>
        Public Shared Sub AddStageForList(ByRef T As List(Of TrainTrackLoad))
            If T.Count = 0 Then Return
            For i = 0 To T.Count - 1
                T(i).AddStage()
            Next
        End Sub
        ''' <summary>
        ''' Removes stage MyN. Later stages move down one index, so their flags stay with their
        ''' stages.
        ''' </summary>
        Public Sub DeleteStage(ByRef MyN As Integer)
            IsActive.RemoveAt(MyN)
        End Sub
        ''' <summary>
        ''' Duplicates the flag at MyN. The new stage at MyN inherits it, and the old stage shifts
        ''' to MyN+1.
        ''' </summary>
        Public Sub InsertStage(ByRef MyN As Integer)
            Dim FL As Boolean = IsActive(MyN)
            IsActive.Insert(MyN, FL)
        End Sub
        Public Shared Sub InsertStageForList(ByRef T As List(Of TrainTrackLoad), ByRef MyN As Integer)
            If T.Count = 0 Then Return
            For i = 0 To T.Count - 1
                T(i).InsertStage(MyN)
            Next
        End Sub
        ''' <summary>
        ''' Recomputes the embankment base outlines of every load on the section, for all stages.
        ''' </summary>
        Public Shared Sub SetEmbankmentBasePTSallStagesAllTrains(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            If DS.Trains.Count = 0 Then Exit Sub
            For i = 0 To DS.Trains.Count - 1
                DS.Trains(i).SetEmbankmentBasePTSallStages(DS, P3)
            Next
        End Sub
        ''' <summary>
        ''' Sizes EmbankBasePT to nS+1 entries, for stages 0..nS, and fills each from that stage's
        ''' ground surface.
        ''' </summary>
        Public Sub SetEmbankmentBasePTSallStages(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            ' GetNumberOfStages is used as the last stage index, which matches the 0..nST sizing
            ' of IsActive.
            Dim nS As Integer = DS.GetNumberOfStages
            'Embankment information, if available
            '*********************
            ReDim EmbankBasePT(nS)
            ' A failure in one stage leaves that entry with an empty or partial point list, but
            ' later stages are still computed.
            For ic As Integer = 0 To nS
                Try
                    ' The entry is created before the search, so even a failed stage has a
                    ' non-null TrainEmbBase for Draw2D and TopEmbankmentElevAtX to read.
                    EmbankBasePT(ic) = New TrainEmbBase
                    FindEmbankmentBasePoints(DS, ic, EmbankBasePT(ic).PT, P3)
                Catch ex As Exception
                    'REASON: when train is included with 'make quay walls' before exploration
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Builds one stage's embankment foot in PTS, ordered left to right. First comes the left
        ''' toe, found by running a slope from the top-left corner to the ground. Then come the
        ''' ground vertices between the toes, then the right toe. Finally the ground points below
        ''' both top corners are inserted. When a slope search fails, the corner itself or the
        ''' wall-side surface start point is used instead.
        ''' </summary>
        Sub FindEmbankmentBasePoints(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef PTS As List(Of Dpoint), ByRef P3 As Project3D_Deep)
            'PTS = points at time of construction
            '*********************
            Dim xV(), yV() As Double
            ' xV and yV receive the stage-MyN ground profile, which the slope searches and the
            ' vertex copy loop below use.
            Call SlidingSurface.SetGroundSurfaceArray(MyN, DS, xV, yV, True)
            '*********************
            Dim SL As Double = 1 / Embank_SlopeHtoV
            Dim PT1 As New Dpoint
            ' xC and EL1 form the top-left corner of the embankment, the starting point for the
            ' left toe search.
            Dim xC As Double = x - Embank_TopWidth / 2
            Dim EL1 As Double = EL
            Dim iL, iR As Integer
            ' The walls found at the left corner decide which surface is searched. With exactly
            ' one wall listed, its index selects between the general ground profile (index 0) and
            ' that wall's right-side surface.
            Dim ListIN As List(Of Integer) = DS.ListOfWallsAtX(xC, MyN)
            ' The search direction depends on which side of the wall's X the embankment centre
            ' lies.
            If ListIN.Count = 1 Then
                If ListIN(0) = 0 Then
                    'left of the wall
                    If x <= DS.Staging(ListIN(0)).MyWall.X Then
                        'search right
                        If Find_Line_SurfaceIntersectionFromPoint(xC, EL1, SL, PT1.X, PT1.Y, xV, yV, True, iL, iR) = True Then
                            'all is done
                        Else
                            PT1.X = xC : PT1.Y = EL1
                        End If
                    Else
                        'search left'
                        If Find_Line_SurfaceIntersectionFromPoint(xC, EL1, SL, PT1.X, PT1.Y, xV, yV, False, iL, iR) = True Then
                            'all is done
                        Else
                            PT1.X = xC : PT1.Y = EL1
                        End If
                    End If
                Else
                    'right of the wall
                    Dim xVr(), yVr() As Double
                    ' Uses only the surface to the right of this wall for the current stage, so
                    ' the toe lands on that side's ground.
                    DS.Staging(ListIN(0)).S(MyN).GetRightSurfaceToArray(xVr, yVr)
                    If x <= DS.Staging(ListIN(0)).MyWall.X Then
                        'search right
                        If Find_Line_SurfaceIntersectionFromPoint(xC, EL1, SL, PT1.X, PT1.Y, xVr, yVr, True, iL, iR) = True Then
                            'all is done
                        Else
                            ' If no intersection is found, the toe falls back to the first point
                            ' of that right surface rather than to the corner.
                            PT1.X = DS.Staging(ListIN(0)).S(MyN).SurfaceR(0).X
                            PT1.Y = DS.Staging(ListIN(0)).S(MyN).SurfaceR(0).Y
                        End If
                    Else
                        'search left'
                        If Find_Line_SurfaceIntersectionFromPoint(xC, EL1, -SL, PT1.X, PT1.Y, xVr, yVr, False, iL, iR) = True Then
                            'all is done
                        Else
                            PT1.X = DS.Staging(ListIN(0)).S(MyN).SurfaceR(0).X
                            PT1.Y = DS.Staging(ListIN(0)).S(MyN).SurfaceR(0).Y
                        End If
                    End If
                End If
            Else
                'Not near a wall
                If x <= DS.Staging(ListIN(0)).MyWall.X Then
                    'search right
                    If Find_Line_SurfaceIntersectionFromPoint(xC, EL1, SL, PT1.X, PT1.Y, xV, yV, True, iL, iR) = True Then
                        'all is done
                    Else
                        PT1.X = xC : PT1.Y = EL1
                    End If
                Else
                    'search left'
                    If Find_Line_SurfaceIntersectionFromPoint(xC, EL1, -SL, PT1.X, PT1.Y, xV, yV, False, iL, iR) = True Then
                        'all is done
                    Else
                        PT1.X = xC : PT1.Y = EL1
                    End If
                End If
            End If
            ' PT1 is the left toe and the first entry of PTS. Ground vertices go in after it,
            ' starting at index 1.
            PTS.Add(PT1)
            Dim PT2 As New Dpoint
            ' The right toe starts from the top-right corner, always searching with the descending
            ' slope -SL. The direction flag depends on whether the corner lies beyond the listed
            ' wall's X.
            xC = x + Embank_TopWidth / 2
            EL1 = EL
            ' Both branches add PT2 after PT1. They differ only in the direction flag given to the
            ' search.
            If xC > DS.Staging(ListIN(0)).MyWall.X Then
                If Find_Line_SurfaceIntersectionFromPoint(xC, EL1, -SL, PT2.X, PT2.Y, xV, yV, False, iL, iR) = True Then
                    'all is done
                Else
                    PT2.X = xC : PT2.Y = EL1
                End If
                PTS.Add(PT2)
            Else
                If Find_Line_SurfaceIntersectionFromPoint(xC, EL1, -SL, PT2.X, PT2.Y, xV, yV, True, iL, iR) = True Then
                    'all is done
                Else
                    PT2.X = xC : PT2.Y = EL1
                End If
                PTS.Add(PT2)
            End If
            'Add all points of ground as initial states
            Dim kcX As Integer = 1
            Dim Ptsg As Dpoint
            ' iL was last set by the right-toe search. Only vertices strictly between the two toes
            ' are copied, and each is inserted just before PT2 so the list stays in ascending x
            ' when xV ascends.
            For i = iL To xV.GetUpperBound(0)
                If xV(i) > PT1.X And xV(i) < PT2.X Then
                    Ptsg.X = xV(i)
                    Ptsg.Y = yV(i)
                    PTS.Insert(kcX, Ptsg)
                    kcX += 1
                End If
            Next


            'PTS contains initial condition on top
            'UPDATE TOP OF EMBANKMENT
            'First wedge
            PT1.X = x - Embank_TopWidth / 2
            ' The corner points take the stage ground elevation at their x, not EL. Draw2D adds
            ' the actual top corners when it closes the polygon.
            PT1.Y = Y_SurfaceGeneral(MyN, PT1.X, DS, P3)
            ' A corner goes in only where it lies strictly between two neighbours. If its x equals
            ' an existing point or lies outside the toes, it is not added.
            For i = 0 To PTS.Count - 2
                If PT1.X > PTS(i).X And PT1.X < PTS(i + 1).X Then
                    PTS.Insert(i + 1, PT1) : Exit For
                End If
            Next
            'Second wedge
            PT2.X = x + Embank_TopWidth / 2
            PT2.Y = Y_SurfaceGeneral(MyN, PT2.X, DS, P3)
            For i = 0 To PTS.Count - 2
                If PT2.X > PTS(i).X And PT2.X < PTS(i + 1).X Then
                    PTS.Insert(i + 1, PT2) : Exit For
                End If
            Next

        End Sub
#Region "Basic return algorithms"
        ''' <summary>
        ''' Returns the embankment top surface level at MyX for stage MyN. Left of the first base
        ''' point or right of the last one, it returns that end point's Y. Between them, it rebuilds
        ''' a top profile at the base point x positions and interpolates. EmbankBasePT(MyN) must
        ''' already be filled.
        ''' </summary>
        Function TopEmbankmentElevAtX(ByRef MyX As Double, ByRef MyN As Integer) As Double
            'Returns the Y of TOP Embankment at X
            If MyX <= EmbankBasePT(MyN).PT(0).X Then Return EmbankBasePT(MyN).PT(0).Y
            Dim kc As Integer = EmbankBasePT(MyN).PT.Count - 1
            If MyX >= EmbankBasePT(MyN).PT(kc).X Then Return EmbankBasePT(MyN).PT(kc).Y
            ' Both arrays hold kc+1 entries, one per base point.
            Dim xV(kc), yV(kc) As Double
            Dim MyL As Double = x - Embank_TopWidth / 2
            Dim MyR As Double = x + Embank_TopWidth / 2
            For i = 0 To kc
                xV(i) = EmbankBasePT(MyN).PT(i).X
                ' Outside the flat top, the level drops by the distance from the top edge divided
                ' by the slope. For example, with EL=10, top edge MyL=-10 and slope 2, a point at
                ' X=-14 gets 10 - 4/2 = 8.
                If EmbankBasePT(MyN).PT(i).X < MyL Then
                    yV(i) = EL - (MyL - EmbankBasePT(MyN).PT(i).X) / Embank_SlopeHtoV
                ElseIf EmbankBasePT(MyN).PT(i).X > MyR Then
                    yV(i) = EL - (EmbankBasePT(MyN).PT(i).X - MyR) / Embank_SlopeHtoV
                Else
                    yV(i) = EL
                End If
            Next
            ' Inside a VB function its own name is the return variable. Find_VALatX receives it as
            ' the output, so the interpolated value becomes the result.
            Find_VALatX(xV, yV, MyX, TopEmbankmentElevAtX, 0)
        End Function
#End Region

#Region "Read and write in string. Used in various applications"
        ''' <summary>
        ''' Serialises a list of loads to a tab-indented XML string under a TrainTrackLoads root.
        ''' Any exception during writing returns an empty string.
        ''' </summary>
        Public Shared Function writeTrainsToXMLString(ByRef T As List(Of TrainTrackLoad)) As String
            Dim ST As New System.Text.StringBuilder
            Try
                Dim XW2 As XmlWriterSettings = New XmlWriterSettings
                XW2.Indent = True : XW2.IndentChars = ("" & vbTab)
                XW2.Encoding = New System.Text.UTF8Encoding
                Dim w As System.Xml.XmlWriter = XmlWriter.Create(ST, XW2)
                WriteTrainsToXML(w, T, "TrainTrackLoads")
                ' Flush and Close push the buffered output into ST before ToString reads it.
                w.Flush() : w.Close()
            Catch ex As Exception
                Return ""
            End Try
            Return ST.ToString
        End Function
        ''' <summary>
        ''' Parses a string made by writeTrainsToXMLString into NH and returns False on any
        ''' exception. ReadTrainsFromXML clears NH first, so a failure part-way can leave NH partly
        ''' filled.
        ''' </summary>
        Public Shared Function readTrainsXMLString(ByRef xml As String, ByRef NH As List(Of TrainTrackLoad)) As Boolean
            Try
                Dim MyReader As XmlReader = XmlReader.Create(New System.IO.StringReader(xml))
                Dim xList As System.Xml.XmlNodeList
                Dim xmlDOC As New XmlDocument
                xmlDOC.Load(MyReader)

                ' Only a TrainTrackLoads root element is read. Other roots leave NH unchanged and
                ' still return True.
                xList = xmlDOC.SelectNodes("/TrainTrackLoads")
                For Each xN As XmlNode In xList
                    Select Case xN.LocalName
                        Case "TrainTrackLoads"
                            ReadTrainsFromXML(xN, NH)
                    End Select
                Next
                MyReader.Close()
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function
#End Region

        ''' <summary>
        ''' Writes a GENNAME element holding a Number count, then each load with its list index as
        ''' ID. A Nothing list writes Number = -1 and no loads.
        ''' </summary>
        Public Shared Sub WriteTrainsToXML(ByRef X As XmlWriter, ByRef T As List(Of TrainTrackLoad), ByRef GENNAME As String)
            X.WriteStartElement(GENNAME)
            X.WriteAttributeString("ID", GENNAME)
            ' The -1 stays only in the Nothing case. Otherwise it is replaced by the real count.
            Dim NumberOfTrains As Integer = -1
            If T IsNot Nothing Then
                NumberOfTrains = T.Count
                X.WriteElementString("Number", CStr(NumberOfTrains))
                For i = 0 To NumberOfTrains - 1
                    T(i).WriteToXML(X, i)
                Next
            Else       'none
                X.WriteElementString("Number", CStr(NumberOfTrains))
            End If
            X.WriteEndElement() 'end of XXX_LISTofTrains
        End Sub
        ''' <summary>
        ''' Clears H and appends one TrainTrackLoad per matching child, in document order, each
        ''' filled by ReadXML.
        ''' </summary>
        Public Shared Sub ReadTrainsFromXML(ByRef xL As XmlNode, ByRef H As List(Of TrainTrackLoad))
            'Name chagend to be more expressive (like not to be seen as WriteTRAINS/ReadTrains (e.g. there is another ReadTrains for polilineas)
            '***************
            Dim NewTR As TrainTrackLoad
            ' Number is read but does not size or check the list. The count of TrainTrackLoad
            ' elements decides the result.
            Dim NumberOfTrains As Integer
            H.Clear()
            For Each xK As XmlNode In xL.ChildNodes
                Select Case xK.LocalName
                    Case "Number"
                        NumberOfTrains = CInt(xK.InnerText)
                    Case "TrainTrackLoad"
                        NewTR = New TrainTrackLoad
                        NewTR.ReadXML(xK.ChildNodes)
                        H.Add(NewTR)
                End Select
            Next
        End Sub 'End of read Trains

        ''' <summary>
        ''' Same two-track layout as SetDefaultCTADoubleTrackWithEmbankment, but with a 6 gap, and
        ''' it also sets HasEmbankment from OptSetEmbankment.
        ''' </summary>
        Public Sub SetCTADoubleTrackWithEmbankment(ByRef MyI As ProjectInformation, ByVal OptSetEmbankment As Boolean)
            Embank_SlopeHtoV = 2
            Embank_TopWidth = 20
            Trains.Clear()
            Dim StartingDistance As Double = 6
            Dim gBall As Double = 130
            Dim MyTR1, MyTR2 As TrainTracks
            If MyI.UnitSystem <> 1 Then
                Dim MyU As UnitConversion = DetermineUnitConvertor(1, MyI.UnitSystem)
                Embank_TopWidth *= MyU.L
                Embank_TopWidth = Math.Round(Embank_TopWidth, MyU.rL)
                StartingDistance *= MyU.L
                StartingDistance = Math.Round(StartingDistance, MyU.rL)
                gBall *= MyU.g
                gBall = Math.Round(gBall, MyU.rg)
            End If
            gammaBallast = gBall
            HasEmbankment = OptSetEmbankment
            MyTR1 = TrainTracks.E80(MyI)
            MyTR1.SetCTA_Crane(MyI)
            MyTR1.x = -MyTR1.w / 2 - StartingDistance / 2
            Trains.Add(MyTR1)
            MyTR2 = TrainTracks.E80(MyI)
            MyTR2.SetCTA_Normal(MyI)
            MyTR2.x = MyTR1.w / 2 + StartingDistance / 2
            Trains.Add(MyTR2)
        End Sub

    End Class
    'Defines a train track or a set of train tracks' 'Under TrainTrackLoad
    Public Class TrainTracks
        ''' <summary>
        ''' When True, x is a section coordinate. Otherwise x is an offset from the owning centre
        ''' passed in as xCL or the parent's x.
        ''' </summary>
        Public xIsAbsolute As Boolean '#Y# #NAME;{Is absolute or relative to embankment center};#
        ''' <summary>
        ''' Centre line of the track. Its edges are x ± w/2.
        ''' </summary>
        Public x As Double '#Y# #NAME;{x-position of center line};#
        ''' <summary>
        ''' Full width, used both for the two edge positions and for the preset spacing.
        ''' </summary>
        Public w As Double '#Y# #NAME;{Width};#
        ''' <summary>
        ''' ModifyUnits converts this with U.F / U.L, so it is treated as a force per unit length.
        ''' </summary>
        Public F As Double '#Y# #NAME;{Load};#
        ''' <summary>
        ''' Matched against TrainSection.TAG when drawing. With no match, only the load arrows are
        ''' drawn, without an outline.
        ''' </summary>
        Public TrainSectionTag As String
        ''' <summary>
        ''' Shown as the label above the drawn section outline.
        ''' </summary>
        Public TrainDesignation As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' T is ByRef and replaced, so whatever the caller passed is discarded and the caller
        ''' receives a new independent copy.
        ''' </summary>
        Public Sub CopyTo(ByRef T As TrainTracks)
            T = New TrainTracks
            T.x = x
            T.xIsAbsolute = xIsAbsolute
            T.w = w
            T.F = F
            T.TrainSectionTag = TrainSectionTag
            T.TrainDesignation = TrainDesignation
        End Sub
        Public Sub WriteToXML(ByRef w As XmlWriter)
            w.WriteStartElement("TrainTracks")
            w.WriteAttributeString("ID", "INFO")
            w.WriteElementString("xIsAbsolute", CStr(xIsAbsolute))
            w.WriteElementString("x", CStr(x))
            w.WriteElementString("w", CStr(Me.w))
            w.WriteElementString("F", CStr(F))
            w.WriteElementString("TrainSectionTag", TrainSectionTag)
            w.WriteElementString("TrainDesignation", TrainDesignation)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Fields with no matching element keep their current values, except TrainDesignation,
        ''' which is first set to a single space.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xL As XmlNodeList)
            TrainDesignation = " " ' in order not to cause trouble if deleted from save-file or there is an error
            For Each xK As XmlNode In xL
                Select Case xK.LocalName
                    Case "xIsAbsolute"
                        xIsAbsolute = CBool(xK.InnerText)
                    Case "x"
                        x = CDbl(xK.InnerText)
                    Case "w"
                        w = CDbl(xK.InnerText)
                    Case "F"
                        F = CDbl(xK.InnerText)
                    Case "TrainSectionTag"
                        TrainSectionTag = xK.InnerText
                    Case "TrainDesignation"
                        TrainDesignation = xK.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Factory with x = 0 and xIsAbsolute False. It assigns through the function name as the
        ''' return variable and sets w, F and designation in unit system 1. It converts only when
        ''' UnitSystem &gt; 1, so callers set x afterwards.
        ''' </summary>
        Shared Function E80(ByRef MyI As ProjectInformation) As TrainTracks
            E80 = New TrainTracks
            With E80
                .w = 5
                .F = 8
                .TrainDesignation = "E80"
                ' ModifyUnits with rounding scales w and F here. x is still 0 and stays 0.
                If MyI.UnitSystem > 1 Then
                    Dim MyU As UnitConversion = DetermineUnitConvertor(1, MyI.UnitSystem)
                    .ModifyUnits(MyU, True)
                End If
            End With
        End Function

        ''' <summary>
        ''' Resets width, load and designation to the preset on an existing track, converting from
        ''' unit system 1 when UnitSystem &gt; 1.
        ''' </summary>
        Public Sub SetE80(ByRef MyI As ProjectInformation)
            w = 5
            F = 8
            TrainDesignation = "E80"
            If MyI.UnitSystem > 1 Then
                Dim MyU As UnitConversion = DetermineUnitConvertor(1, MyI.UnitSystem)
                Call ModifyUnits(MyU, True)
            End If
        End Sub
        ''' <summary>
        ''' Same pattern as SetE80 with a lighter F. The width stays 5 in base units.
        ''' </summary>
        Public Sub SetCTA_Normal(ByRef MyI As ProjectInformation)
            w = 5
            F = 2.36
            TrainDesignation = "CTA Normal"
            If MyI.UnitSystem > 1 Then
                Dim MyU As UnitConversion = DetermineUnitConvertor(1, MyI.UnitSystem)
                Call ModifyUnits(MyU, True)
            End If
        End Sub
        Public Sub SetCTA_Crane(ByRef MyI As ProjectInformation)
            w = 5
            F = 2.86
            TrainDesignation = "CTA Crane"
            If MyI.UnitSystem > 1 Then
                Dim MyU As UnitConversion = DetermineUnitConvertor(1, MyI.UnitSystem)
                Call ModifyUnits(MyU, True)
            End If
        End Sub
#Region "NYC types"
        ''' <summary>
        ''' The base values of this preset are in unit system 2. Any other project system gets
        ''' converted from 2, unlike the other presets, which start from system 1.
        ''' </summary>
        Public Sub SetSubwayTypical(ByRef MyI As ProjectInformation)
            w = 1.435
            F = 14
            TrainDesignation = "Subway Train"
            If MyI.UnitSystem <> 2 Then
                Dim MyU As UnitConversion = DetermineUnitConvertor(2, MyI.UnitSystem)
                Call ModifyUnits(MyU, True)
            End If
        End Sub
#End Region
        ''' <summary>
        ''' x and w scale as lengths, and F as force per length. Rounding uses the convertor's rL
        ''' and rF digit counts.
        ''' </summary>
        Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            x *= U.L : w *= U.L : F *= U.F / U.L
            If DoRound Then
                x = Math.Round(x, U.rL)
                w = Math.Round(w, U.rL)
                F = Math.Round(F, U.rF)
            End If
        End Sub
        ''' <summary>
        ''' Returns the left and right edge of this track. A relative track adds xCL, for example
        ''' xCL=10, x=-5.5, w=5 gives 2 and 7.
        ''' </summary>
        Public Function GetListOfTrackPositions(ByRef xCL As Double) As List(Of Double)
            GetListOfTrackPositions = New List(Of Double)
            If xIsAbsolute Then
                GetListOfTrackPositions.Add(x - w / 2)
                GetListOfTrackPositions.Add(x + w / 2)
            Else
                GetListOfTrackPositions.Add(xCL + x - w / 2)
                GetListOfTrackPositions.Add(xCL + x + w / 2)
            End If
        End Function
    End Class

    ''' <summary>
    ''' Holds the base outline of one stage, ordered left to right, as built by
    ''' FindEmbankmentBasePoints.
    ''' </summary>
    Public Class TrainEmbBase
        'Trainembankment base
        Public PT As New List(Of Dpoint)
    End Class
    ''' <summary>
    ''' Outline shape for drawing a train, relative to a reference point. PT is regenerated from the
    ''' dimension fields by regenPoints and is drawn as stored.
    ''' </summary>
    Public Class TrainSection
        'Used to save the shape of the train tool for drawing. Added 1.64.7 to be easy for generalization, descr of train sections
        Public TAG As String
        Public PT As New List(Of Dpoint) 'points for drawing it...
        Public Name As String
        ''' <summary>
        ''' regenPoints spans x from -w1/2 to +w1/2, y from off1 to off1+H1, with bottom corners
        ''' rounded by arcB and top corners by arcT.
        ''' </summary>
        Public w1 As Double = 2.8
        Public H1 As Double = 3.75
        Public off1 As Double = 0.3
        Public arcB As Double = 0.5
        Public arcT As Double = 0.5
        ''' <summary>
        ''' Shared by all instances. GetNextTag increments it, and the list XML routines save and
        ''' restore it so new tags continue after those already in a loaded file.
        ''' </summary>
        Public Shared TrainSectionTagCounter As Integer = 0 ' 1.64.7
        ''' <summary>
        ''' Without SetTag, TAG stays Nothing until set or read.
        ''' </summary>
        Public Sub New(Optional ByVal SetTag As Boolean = False)
            If SetTag Then TAG = GetNextTag()
        End Sub
        ''' <summary>
        ''' Produces TRAINSECT_ followed by the next counter value. These can never equal the fixed
        ''' TRAINSEC_0 and TRAINSEC_1 tags, whose ninth character differs.
        ''' </summary>
        Public Shared Function GetNextTag() As String
            TrainSectionTagCounter += 1
            Return "TRAINSECT_" & CStr(TrainSectionTagCounter)
        End Function
        ''' <summary>
        ''' Copies dimensions and builds new point objects. TAG is copied only when CopyTag is True,
        ''' otherwise it stays Nothing, and no new tag is drawn from the counter.
        ''' </summary>
        Public Function Clone(ByVal CopyTag As Boolean) As TrainSection
            Clone = New TrainSection : If CopyTag Then Clone.TAG = TAG
            With Clone
                .Name = Name
                .w1 = w1
                .H1 = H1
                .off1 = off1
                .arcB = arcB
                .arcT = arcT
                For i = 0 To PT.Count - 1
                    .PT.Add(New Dpoint With {.X = PT(i).X, .Y = PT(i).Y})
                Next
            End With
        End Function
        ''' <summary>
        ''' Sets the preset in unit system 1, builds the outline, then converts to MyU when MyU
        ''' differs. Points and dimensions are scaled together, so they stay consistent.
        ''' </summary>
        Public Sub SetUSstandard(ByRef MyU As Integer)
            Name = "Cooper E80"
            w1 = 10
            H1 = 15
            off1 = 1
            arcB = 2
            arcT = 2
            regenPoints()
            If MyU <> 1 Then
                Dim MyUU As UnitConversion = DetermineUnitConvertor(1, MyU)
                Call ModifyUnits(MyUU)
            End If
        End Sub
        ''' <summary>
        ''' Same as SetUSstandard, but the preset values are in unit system 2.
        ''' </summary>
        Public Sub SetATHENSstandard(ByRef MyU As Integer)
            Name = "Subway Train"
            w1 = 2.8
            H1 = 3.75
            off1 = 0.3
            arcB = 0.5
            arcT = 0.5
            regenPoints()
            If MyU <> 2 Then
                Dim MyUU As UnitConversion = DetermineUnitConvertor(2, MyU)
                Call ModifyUnits(MyUU)
            End If
        End Sub
        ''' <summary>
        ''' Builds a closed 19-point outline in 22.5° steps (0.5π/4). Starting on the bottom edge at
        ''' the +x corner, it runs counter-clockwise: +x bottom arc, +x top arc, -x top arc, then
        ''' the -x bottom arc, and CloseFigure joins the end back to the start.
        ''' </summary>
        Public Sub regenPoints()
            'use arcs
            Dim Li As New List(Of Dpoint)
            Dim P1 As Dpoint
            ' pt 0
            P1.X = w1 / 2 - arcB : P1.Y = off1 : Li.Add(P1)
            'following points : BOTTOM-LEFT
            '******************************
            For i As Integer = 1 To 3
                ' Arc centred at (w1/2 - arcB, off1 + arcB). For example, w1=2.8, off1=0.3,
                ' arcB=0.5 and i=2 give (0.9 + 0.354, 0.8 - 0.354) = (1.254, 0.446).
                P1.X = w1 / 2 - arcB + arcB * Math.Sin(i * 0.5 * Math.PI / 4)
                P1.Y = off1 + arcB - arcB * Math.Cos(i * 0.5 * Math.PI / 4)
                Li.Add(P1)
            Next
            '******************************
            'the last one as well

            P1.X = w1 / 2 : P1.Y = off1 + arcB : Li.Add(P1)

            'BOT-RIGHT
            For i As Integer = 0 To 4
                ' The top arc on the +x side is centred at (w1/2 - arcT, off1 + H1 - arcT). It
                ' runs from the side point (i=0) up to the top point (i=4).
                P1.X = w1 / 2 - arcT + arcT * Math.Cos(i * 0.5 * Math.PI / 4)
                P1.Y = off1 + H1 - arcT + arcT * Math.Sin(i * 0.5 * Math.PI / 4)
                Li.Add(P1)
            Next

            'TOP-LEFT
            For i As Integer = 0 To 4
                ' Mirror of the arc above on the -x side, running from the top point (i=0) to the
                ' side point (i=4).
                P1.X = -w1 / 2 + arcT - arcT * Math.Sin(i * 0.5 * Math.PI / 4)
                P1.Y = off1 + H1 - arcT + arcT * Math.Cos(i * 0.5 * Math.PI / 4)
                Li.Add(P1)
            Next
            For i As Integer = 0 To 3
                ' The bottom arc on the -x side goes from the side point downward and stops at
                ' 67.5°. The last leg back to the first point is closed by CloseFigure.
                P1.X = -w1 / 2 + arcB - arcB * Math.Cos(i * 0.5 * Math.PI / 4)
                P1.Y = off1 + arcB - arcB * Math.Sin(i * 0.5 * Math.PI / 4)
                Li.Add(P1)
            Next
            ' Copies the working list into PT with new points, replacing any previous outline.
            Dim kcT As Integer = Li.Count - 1
            PT.Clear()
            For i = 0 To kcT
                PT.Add(New Dpoint With {.X = Li(i).X, .Y = Li(i).Y})
            Next
        End Sub
        ''' <summary>
        ''' Scales the stored points and dimensions by the length factor U.L. Only the dimensions
        ''' are rounded, to 3 decimals and not to U.rL.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion)
            For i = 0 To PT.Count - 1
                PT(i) = New Dpoint With {.X = PT(i).X * U.L, .Y = PT(i).Y * U.L}
            Next
            w1 *= U.L
            H1 *= U.L
            off1 *= U.L
            arcB *= U.L
            arcT *= U.L
            ' Points remain unrounded, so regenerating from the rounded dimensions can differ
            ' slightly from the scaled points.
            w1 = Math.Round(w1, 3)
            H1 = Math.Round(H1, 3)
            off1 = Math.Round(off1, 3)
            arcB = Math.Round(arcB, 3)
            arcT = Math.Round(arcT, 3)
        End Sub
        ''' <summary>
        ''' Linear search that returns the first section whose TAG matches, or Nothing. Draw
        ''' routines skip the outline when Nothing comes back.
        ''' </summary>
        Public Shared Function GetTrainSectionByTag(ByRef MyTag As String, ByRef TrainSections As List(Of TrainSection)) As TrainSection
            'modified 1.64.7
            If TrainSections.Count = 0 Then Return Nothing
            For ic = 0 To TrainSections.Count - 1
                If TrainSections(ic).TAG = MyTag Then Return TrainSections(ic)
            Next
            Return Nothing 'When generalization is implemented , this is very good for error handling
        End Function
        ''' <summary>
        ''' Same search by Name, returning the first match or Nothing.
        ''' </summary>
        Public Shared Function GetTrainSectionByName(ByRef MyName As String, ByRef TrainSections As List(Of TrainSection)) As TrainSection
            If TrainSections.Count = 0 Then Return Nothing
            For ic = 0 To TrainSections.Count - 1
                If TrainSections(ic).Name = MyName Then Return TrainSections(ic)
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Replaces the list with the two presets converted to the project unit system, under fixed
        ''' tags TRAINSEC_0 and TRAINSEC_1.
        ''' </summary>
        Public Shared Sub SetDefaultTrainSections(ByRef TrainSections As List(Of TrainSection), ByRef MyI As ProjectInformation)
            'CALLED when creating a new file or converting from previous versions (not to be recalled there)
            TrainSections.Clear()
            ' Always True right after Clear, so both presets are always added.
            If (TrainSections.Count = 0) Then
                Dim T1 As New TrainSection : T1.SetUSstandard(MyI.UnitSystem) : T1.TAG = "TRAINSEC_0" : TrainSections.Add(T1)
                Dim T2 As New TrainSection : T2.SetATHENSstandard(MyI.UnitSystem) : T2.TAG = "TRAINSEC_1" : TrainSections.Add(T2)
            End If
        End Sub
        ''' <summary>
        ''' Writes the shared tag counter first, then each section with its zero-based list index as
        ''' ID.
        ''' </summary>
        Public Shared Sub WriteListToXML(ByRef w As XmlWriter, ByRef L As List(Of TrainSection), ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' ReadListFromXML restores this value so tags made after loading stay unique against
            ' the saved ones.
            w.WriteElementString("TrainSectionTagCounter", CStr(TrainSectionTagCounter))
            Dim iTAG As Integer = -1
            For Each L1 In L
                iTAG += 1
                L1.WriteToXML(w, iTAG)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears L and rebuilds it in document order. It also overwrites the shared counter for
        ''' all instances.
        ''' </summary>
        Public Shared Sub ReadListFromXML(ByRef x As XmlNodeList, ByRef L As List(Of TrainSection))
            L.Clear()
            For Each xK As XmlNode In x
                Select Case xK.LocalName
                    Case "TrainSectionTagCounter"
                        ' Overwrites the shared counter even if other lists are in use, which
                        ' affects every later GetNextTag call.
                        TrainSectionTagCounter = CInt(xK.InnerText)
                    Case "TrainSection"
                        Dim vS As New TrainSection
                        vS.ReadFromXML(xK.ChildNodes)
                        L.Add(vS)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Writes name, tag, the stored point list and the dimensions. The points are saved as they
        ''' are, not regenerated on read.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            'modified 1.64.7
            w.WriteStartElement("TrainSection")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("TAG", TAG)
            ' WriteDpointListToXML is a helper from outside this file that writes PT under the
            ' element name PT.
            WriteDpointListToXML(w, PT, "PT", "List")

            w.WriteElementString("w1", CStr(w1))
            w.WriteElementString("H1", CStr(H1))
            w.WriteElementString("off1", CStr(off1))
            w.WriteElementString("arcB", CStr(arcB))
            w.WriteElementString("arcT", CStr(arcT))
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Fills fields from children by name. PT comes from the saved list and is not rebuilt from
        ''' the dimensions.
        ''' </summary>
        Public Sub ReadFromXML(ByRef x As XmlNodeList)
            For Each xK As XmlNode In x
                Select Case xK.LocalName
                    Case "Name" : Name = xK.InnerText
                    Case "TAG" : TAG = xK.InnerText
                    ' ReadDpointListFromXML fills the existing PT list from the PT node.
                    Case "PT" : ReadDpointListFromXML(xK, PT)
                    Case "w1" : w1 = CDbl(xK.InnerText)
                    Case "H1" : H1 = CDbl(xK.InnerText)
                    Case "off1" : off1 = CDbl(xK.InnerText)
                    Case "arcB" : arcB = CDbl(xK.InnerText)
                    Case "arcT" : arcT = CDbl(xK.InnerText)
                End Select
            Next
        End Sub
    End Class
    ''' <summary>
    ''' Stateless drawing helpers. Model x,y map to screen as Xo + (x - Xmin)·ScaleX and Yo + (Ymax
    ''' - y)·ScaleY, so y is flipped.
    ''' </summary>
    Public Class TrainTrackDrawing
        'utility drawing for trains
        Public Shared Sub Draw2DDS(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyN1 As Integer, ByRef DS As DesignSection, ByRef SCLLOAD As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef TrainSections As List(Of TrainSection), ByRef P3 As Project3D_Deep)
            'Draws the trains (and embankments)
            '*********************************
            If DS.Trains.Count > 0 Then
                ' Each load is drawn inside its own Try, so an error in one load only skips that
                ' load.
                For ic As Integer = 0 To DS.Trains.Count - 1
                    ' An error here, for example from an unfilled EmbankBasePT, silently skips the
                    ' load.
                    Try
                        Draw2D(g, MyG, MyN1, DS, DS.Trains(ic), SCLLOAD, Xo, Yo, TrainSections, P3)
                    Catch ex As Exception
                    End Try
                Next
            End If
        End Sub
        ''' <summary>
        ''' Draws one load at stage MyN1. Stage indexes past the end of IsActive fall back to the
        ''' last flag, so IsActive must not be empty. Active loads get black solid outlines and red
        ''' arrows of width 2. Inactive loads get grey dashed outlines and arrows.
        ''' </summary>
        Public Shared Sub Draw2D(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyN1 As Integer, ByRef DS As DesignSection, ByRef T As TrainTrackLoad, ByRef SCLLOAD As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef TrainSections As List(Of TrainSection), ByRef P3 As Project3D_Deep)
            'v6t3
            'v6t4 added P3
            'MyN1 refers to stage
            '*********************************
            Dim [iS] As Integer = Math.Min(MyN1, T.IsActive.Count - 1)
            ' pen1 draws the embankment and then the load arrows. pen11 draws the section
            ' outlines.
            Dim pen1 As New Pen(Color.Gray, 1)
            Dim pen11 As New Pen(Color.Gray, 1)
            ' Only the active case changes the colour. The inactive case keeps grey and switches
            ' both pens to dashed.
            If T.IsActive([iS]) = True Then pen1.Color = Color.Black : pen11.Color = Color.Black Else pen1.DashStyle = Drawing2D.DashStyle.Dash : pen11.DashStyle = Drawing2D.DashStyle.Dash
            Dim GP1 As New Drawing2D.GraphicsPath
            ' A fresh path per call, so detection matches only what this call draws.
            T.DetectPath.GRP = New Drawing2D.GraphicsPath 'Can be moved somewhere else: upon DS load

            Dim i As Integer
            'EMBANKMENT
            '***************
            If T.HasEmbankment Then
                ' The array has room for the stage base points plus the two top corners appended
                ' at kc-1 and kc.
                Dim kc As Integer = T.EmbankBasePT([iS]).PT.Count + 1
                Dim PTS(kc) As PointF
                For i = 0 To T.EmbankBasePT([iS]).PT.Count - 1
                    ' For example, Xo=50, Xmin=0, ScaleX=10 and x=3 give a screen X of 80.
                    PTS(i).X = Xo + (T.EmbankBasePT([iS]).PT(i).X - MyG.Xmin) * MyG.ScaleX
                    PTS(i).Y = Yo + (MyG.Ymax - T.EmbankBasePT([iS]).PT(i).Y) * MyG.ScaleY
                Next
                ' The base runs left to right, then top-right and top-left close the polygon back
                ' toward the left toe.
                i = kc - 1 : PTS(i).X = Xo + (T.x + T.Embank_TopWidth / 2 - MyG.Xmin) * MyG.ScaleX : PTS(i).Y = Yo + (MyG.Ymax - T.EL) * MyG.ScaleY
                i = kc : PTS(i).X = Xo + (T.x - T.Embank_TopWidth / 2 - MyG.Xmin) * MyG.ScaleX : PTS(i).Y = Yo + (MyG.Ymax - T.EL) * MyG.ScaleY
                GP1.AddLines(PTS)
                GP1.CloseFigure()
                'Hatched fill
                If T.IsActive([iS]) = True Then
                    ' Only active embankments get the hatched fill. Inactive ones are outlined
                    ' only.
                    Dim MyBrush As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Weave, Color.LightGray)
                    g.FillPath(MyBrush, GP1)
                    MyBrush.Dispose()
                End If
                g.DrawPath(pen1, GP1)
                T.DetectPath.GRP.AddPath(GP1, False)
            End If
            '***************
            If T.IsActive([iS]) = True Then
                ' Changes pen1 for the arrows only. The embankment has already been drawn with the
                ' earlier setting.
                pen1.Color = Color.Red : pen1.Width = 2
            End If
            If T.Trains.Count <= 0 Then
            Else
                ' With an embankment all arrows start at EL. Otherwise each starts at the stage
                ' ground level under its own x.
                If T.HasEmbankment Then
                    Dim Yt As Double = T.EL
                    Dim Yt2 As Integer = Yo + (MyG.Ymax - Yt) * MyG.ScaleY
                    For ic = 0 To T.Trains.Count - 1
                        ' Edges come from the track, relative to the load's x unless the track is
                        ' absolute.
                        Dim xV As List(Of Double) = T.Trains(ic).GetListOfTrackPositions(T.x)
                        Dim ATS As TrainSection = TrainSection.GetTrainSectionByTag(T.Trains(ic).TrainSectionTag, TrainSections)
                        If ATS IsNot Nothing Then
                            ' The outline is centred between the two track edges and based at EL.
                            Call DrawTrainSectionAtXY(g, MyG, ATS, 0.5 * (xV(0) + xV(1)), T.EL, Xo, Yo, pen11, T.DetectPath.GRP, T.Trains(ic).TrainDesignation)
                        End If
                        For i = 0 To xV.Count - 1
                            Dim xl2 As Integer = Xo + (xV(i) - MyG.Xmin) * MyG.ScaleX
                            ' One downward arrow per track edge, with length F·SCLLOAD and a label
                            ' of F rounded to the project's RoundF digits.
                            DrawLeaderTo(g, xl2, Yt2, T.Trains(ic).F * SCLLOAD, 0.5 * Math.PI, 10, 0, Math.Round(T.Trains(ic).F, DS.ProjectInfo.RoundF), pen1, MyFontSmall, 0)

                        Next
                    Next
                Else
                    For ic = 0 To T.Trains.Count - 1
                        Dim xV As List(Of Double) = T.Trains(ic).GetListOfTrackPositions(T.x)
                        Dim ATS As TrainSection = TrainSection.GetTrainSectionByTag(T.Trains(ic).TrainSectionTag, TrainSections)
                        If ATS IsNot Nothing Then
                            ' MyN1 is used as given here, not the clamped stage index, so the
                            ' ground level follows the requested stage.
                            Dim YYY As Double = Y_SurfaceGeneral(MyN1, 0.5 * (xV(0) + xV(1)), DS, P3) ' for stage
                            Call DrawTrainSectionAtXY(g, MyG, ATS, 0.5 * (xV(0) + xV(1)), YYY, Xo, Yo, pen11, T.DetectPath.GRP, T.Trains(ic).TrainDesignation)
                        End If
                        For i = 0 To xV.Count - 1
                            Dim xl2 As Integer = Xo + (xV(i) - MyG.Xmin) * MyG.ScaleX
                            ' Each edge arrow starts at the ground level directly below that edge.
                            Dim yv1 As Double = Y_SurfaceGeneral(MyN1, xV(i), DS, P3)
                            Dim yV As Integer = Yo + (MyG.Ymax - yv1) * MyG.ScaleY
                            DrawLeaderTo(g, xl2, yV, T.Trains(ic).F * SCLLOAD, 0.5 * Math.PI, 10, 0, Math.Round(T.Trains(ic).F, DS.ProjectInfo.RoundF), pen1, MyFontSmall, 0)
                        Next
                    Next
                End If
            End If
            pen1.Dispose() : pen11.Dispose() : GP1.Dispose()
        End Sub
        ''' <summary>
        ''' Draws section T with its local points offset by Xref and Yref, adds the closed outline
        ''' to MyGRPdet for hit detection, and writes DES centred on Xref at the outline's top.
        ''' </summary>
        Public Shared Sub DrawTrainSectionAtXY(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef T As TrainSection, ByRef Xref As Double, ByRef Yref As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyPen As Pen, ByRef MyGRPdet As Drawing2D.GraphicsPath, ByRef DES As String)
            'v 6t3: 1.37,  load structures drawn from sample, not real time
            'March 10, 2019: Also adds elements to MyGRPdet (detection graphs path) 
            'Draws a train section polygon at a specific position
            If T.PT Is Nothing Then Exit Sub
            ' The temporary path is disposed after being added, and AddPath copies its figure into
            ' MyGRPdet.
            Dim GP As New Drawing2D.GraphicsPath
            Dim kc As Integer = T.PT.Count - 1
            Dim PTS(kc) As PointF
            For i = 0 To kc
                ' Local outline coordinates are added to the reference point before the screen
                ' mapping, so off1 lifts the shape above Yref.
                PTS(i).X = Xo + (Xref + T.PT(i).X - MyG.Xmin) * MyG.ScaleX
                PTS(i).Y = Yo + (MyG.Ymax - (Yref + T.PT(i).Y)) * MyG.ScaleY
            Next
            ' CloseFigure joins the last point back to the first, completing the outline.
            GP.AddLines(PTS) : GP.CloseFigure()
            g.DrawPath(MyPen, GP)
            MyGRPdet.AddPath(GP, False)
            GP.Dispose()
            'ADD DESCRIPTION
            '********************************
            Dim mnY As Integer = PTS(0).Y
            ' The smallest screen Y is the highest model point, because screen Y is flipped.
            For i = 1 To kc
                mnY = Math.Min(mnY, PTS(i).Y)
            Next
            ' Half the measured text width is subtracted so the label is centred horizontally on
            ' Xref.
            Dim XsT As Integer = Xo + (Xref - MyG.Xmin) * MyG.ScaleX - g.MeasureString(DES, MyFontSmall).Width / 2
            g.DrawString(DES, MyFontSmall, Brushes.Black, XsT, mnY)
        End Sub

        ''' <summary>
        ''' Draws every stage holder at its fixed x and z for stage MyN1, clamping the stage index
        ''' per holder. Arrows are red and width 2 when active, grey and width 1 otherwise. Outlines
        ''' always use the grey pen11.
        ''' </summary>
        Public Shared Sub Draw2D_TrainStageHolder(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyN1 As Integer, ByRef MyI As ProjectInformation, ByRef TL As List(Of TrainStageHolder), ByRef SCLLOAD As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef TrainSections As List(Of TrainSection))
            'v6t3
            'MyN1 refers to stage
            '*********************************
            If TL.Count = 0 Then Exit Sub
            Dim [iS] As Integer = MyN1
            Dim pen1 As New Pen(Color.Gray, 1)
            Dim pen11 As New Pen(Color.Gray, 1)
            Dim YYY As Double
            Dim mXn, YYY2 As Integer
            For Each TC As TrainStageHolder In TL
                TC.DetectPath.GRP = New Drawing2D.GraphicsPath
                ' Each holder may have a different number of flags, so the clamp is recomputed per
                ' holder and needs a non-empty IsActive.
                [iS] = Math.Min(MyN1, TC.IsActive.Count - 1)
                ' Both colour and width are reset in each branch, so one holder's style does not
                ' carry over to the next.
                If TC.IsActive([iS]) = True Then pen1.Color = Color.Red : pen1.Width = 2 Else pen1.Color = Color.Gray : pen1.Width = 1
                '***************
                Dim xV As List(Of Double) = TC.T.GetListOfTrackPositions(TC.x)
                Dim ATS As TrainSection = TrainSection.GetTrainSectionByTag(TC.T.TrainSectionTag, TrainSections)
                If ATS IsNot Nothing Then
                    ' Holders ignore the ground surface. The outline and arrows sit at the stored
                    ' z.
                    YYY = TC.z
                    Call DrawTrainSectionAtXY(g, MyG, ATS, 0.5 * (xV(0) + xV(1)), YYY, Xo, Yo, pen11, TC.DetectPath.GRP, TC.T.TrainDesignation)
                End If
                For i = 0 To xV.Count - 1
                    mXn = Xo + (xV(i) - MyG.Xmin) * MyG.ScaleX
                    YYY = TC.z
                    YYY2 = Yo + (MyG.Ymax - YYY) * MyG.ScaleY
                    DrawLeaderTo(g, mXn, YYY2, TC.T.F * SCLLOAD, Math.PI / 2, 10, 0, Math.Round(TC.T.F, MyI.RoundF), pen1, MyFontSmall, 0)
                Next
                '************
            Next
            pen1.Dispose() : pen11.Dispose()
        End Sub

    End Class

    ''' <summary>
    ''' Places one track set at a fixed x and level z with its own stage flags. T is positioned
    ''' relative to x unless it is absolute.
    ''' </summary>
    Public Class TrainStageHolder
        'Defines the position of the load during stages
        Public T As New TrainTracks
        'Z position of the original instance
        Public z As Double
        'x positions of the tracks. All other are defined at the time of construction (left of embankment of ground and right of the embankment of the ground)
        Public x As Double
        ''' <summary>
        ''' One flag per stage. ResetStages resizes it to nST+1 entries.
        ''' </summary>
        Public IsActive As New List(Of Boolean)
        ''' <summary>
        ''' Draw2D_TrainStageHolder replaces GRP on every draw. It is neither saved nor cloned.
        ''' </summary>
        Public DetectPath As New DetectionPath
        ''' <summary>
        ''' Writes each holder under GENNAME, using its zero-based list index as ID.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of TrainStageHolder), ByRef ID As String, Optional ByVal GENNAME As String = "TrainStageHolderList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim ik As Integer = -1
            For Each L1 In L
                ik += 1
                L1.WriteToXML(w, ik, "TrainStageHolder")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Reads holders in document order into a new list.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of TrainStageHolder))
            ' L is ByRef and gets a new list, so other references to the old list do not see the
            ' loaded holders.
            L = New List(Of TrainStageHolder)
            For Each xN As XmlNode In wn
                Select Case xN.LocalName
                    Case "TrainStageHolder"
                        Dim q1 As New TrainStageHolder
                        q1.ReadXML(xN.ChildNodes)
                        L.Add(q1)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Writes z, x, the track and the flag list. ReadXML matches these by element name.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "TrainStageHolder")
            With Me
                w.WriteStartElement(GENNAME)
                w.WriteAttributeString("ID", ID)
                w.WriteElementString("z", CStr(.z))
                w.WriteElementString("x", CStr(.x))
                .T.WriteToXML(w)
                WriteBooleanListToXML(w, "IsActive", .IsActive, "IsActive")
                w.WriteEndElement()
            End With
        End Sub
        ''' <summary>
        ''' Fills fields by element name and leaves missing ones as they were. The flag list comes
        ''' from ReadBooleanListFromXML.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            With Me
                For Each xn As XmlNode In wn
                    Select Case xn.LocalName
                        Case "TrainTracks" : .T.ReadFromXML(xn.ChildNodes)
                        Case "z" : .z = CDbl(xn.InnerText)
                        Case "x" : .x = CDbl(xn.InnerText)
                        Case "IsActive" : ReadBooleanListFromXML(xn, .IsActive)
                    End Select
                Next
            End With
        End Sub
        ''' <summary>
        ''' Scales x and z as lengths and converts the track too. Rounding, when requested, uses rL.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByVal DoRound As Boolean)
            'v631
            x *= u.L
            z *= u.L
            T.ModifyUnits(u, DoRound)
            If DoRound Then
                x = Math.Round(x, u.rL)
                z = Math.Round(z, u.rL)
            End If
        End Sub
        ''' <summary>
        ''' Builds an independent copy. T.CopyTo replaces Clone.T with a fresh track, and the flags
        ''' are copied by value. DetectPath starts new.
        ''' </summary>
        Public Function Clone() As TrainStageHolder
            Clone = New TrainStageHolder
            T.CopyTo(Clone.T) : Clone.z = z : Clone.x = x
            ' The Booleans are copied, so changing the clone's stages does not affect the
            ' original.
            Clone.IsActive.AddRange(IsActive)
        End Function
        ''' <summary>
        ''' Resizes IsActive to nST+1 entries. Growing fills with the last flag, and shrinking drops
        ''' flags from the end. For example, flags [T,F,T] with nST=4 become [T,F,T,T,T].
        ''' </summary>
        Public Sub ResetStages(ByRef nST As Integer)
            Dim kc As Integer = IsActive.Count - 1
            If kc < nST Then
                Dim Bval As Boolean = False
                ' The last flag is copied only when there are two or more entries. With zero or
                ' one entry the new flags are False.
                If kc > 0 Then Bval = IsActive(kc)
                For i = kc + 1 To nST
                    IsActive.Add(Bval)
                Next
            ElseIf kc > nST Then
                ' Removes from the end downward, so the remaining indexes stay valid while the
                ' list shrinks.
                For i = kc To nST + 1 Step -1
                    IsActive.RemoveAt(i)
                Next
            End If
        End Sub
        ''' <summary>
        ''' The new stage copies the last flag, or is False when the list is empty.
        ''' </summary>
        Public Sub AddStage()
            If IsActive.Count > 0 Then
                Dim i As Integer = IsActive.Count - 1
                IsActive.Add(IsActive(i))
            Else
                IsActive.Add(False)
            End If
        End Sub

        ''' <summary>
        ''' An out-of-range MyN is caught and ignored, leaving the list unchanged.
        ''' </summary>
        Sub DeleteStage(ByRef MyN As Integer)
            Try
                IsActive.RemoveAt(MyN)
            Catch ex As Exception

            End Try
        End Sub
    End Class
End Module
End Namespace
