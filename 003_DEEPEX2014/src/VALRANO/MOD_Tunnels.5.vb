' Defines the sections that drive staged tunnel excavation, together with the perimeters they
' stage. Each SectionForExtraction holds an outer ExtractionPerimeter, a list of cut perimeters
' and an optional lining centre line. Move, projection, resize, rotation and unit conversion are
' applied to all of these parts together, and each section can be cloned or written to and read
' back from XML. SetStageSequence builds stage items in one of two ways: a direct sequence, or a
' template mode in which SetActivationStagesForExtractionPerimeter turns per-stage active flags
' into state-change items on each perimeter's StageProperties. The stage counter nSTART is passed
' ByRef through these calls, so the caller's counter moves with them.
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_Tunnels

    'SECTIONS USED TO BUILD TUNNEL MODELS AND DEFINE EXTRACTION STAGES
    'ANALOG OF OBJECT 'TunnelCrossSection' used for the start of the build model
    'only the Perimeter at extration level is important for the extraction
    'there will be a static list(of these) used to create extraction

    Partial Public Class SectionForExtraction
        Public Name As String = ""
        ''' <summary>
        ''' The perimeter at extraction level; Move, Clone and the staging methods use it without a
        ''' null check, and ReadXML replaces it.
        ''' </summary>
        Public outer As New ExtractionPerimeter
        ''' <summary>
        ''' Cut perimeters; template mode maps a model region's cut j onto Cuts(j) by position, so
        ''' their order matters.
        ''' </summary>
        Public Cuts As New List(Of ExtractionPerimeter)
        ''' <summary>
        ''' Written to and read from XML as a plain integer; -1 is kept if the tag is absent.
        ''' </summary>
        Public LiningSectionIndex As Integer = -1 'MUST BE ASSIGNED

        ''' <summary>
        ''' Converts the outer perimeter, the lining centre line and each cut with the same
        ''' conversion and rounding flag, skipping whichever is Nothing.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByRef DoRound As Boolean)
            If outer IsNot Nothing Then
                outer.ModifyUnits(u, DoRound)
            End If
            If LiningCenterLine IsNot Nothing Then
                LiningCenterLine.ModifyUnits(u, DoRound)
            End If
            If Cuts IsNot Nothing Then
                For Each c In Cuts
                    c.ModifyUnits(u, DoRound)
                Next
            End If
        End Sub

        ''' <summary>
        ''' A null list still writes an empty wrapper element with ID "list"; each section is
        ''' written as a "SectionForExtraction" element whose ID is its zero-based position.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of SectionForExtraction), ByRef GENNAME As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            If L IsNot Nothing Then
                Dim i As Integer = -1
                For Each s In L
                    i += 1
                    s.WriteToXML(w, i, "SectionForExtraction")
                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' L is always replaced by a new list, even if no node matches; only child nodes named
        ''' "SectionForExtraction" become sections, and every other node is ignored.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of SectionForExtraction))
            L = New List(Of SectionForExtraction)
            For Each w As XmlNode In wn
                Select Case w.LocalName
                    Case "SectionForExtraction"
                        Dim s As New SectionForExtraction
                        s.ReadXML(w.ChildNodes)
                        L.Add(s)
                End Select
            Next
        End Sub


        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, ByRef GenName As String)
            w.WriteStartElement(GenName)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("Type", Type)
            ' The tag "MaxIndex" carries MatIndex, and ReadXML reads the same tag back, so the two
            ' names must change together.
            w.WriteElementString("MaxIndex", MatIndex)
            ' MyVersion is written before the perimeters because ReadXML picks the legacy or
            ' current perimeter format from the version it has already seen.
            w.WriteElementString("MyVersion", MyVersion)
            outer.WriteToXML(w, "Outer", "OuterLine")
            w.WriteElementString("LiningSectionIndex", LiningSectionIndex)
            If LiningCenterLine IsNot Nothing Then LiningCenterLine.WriteToXML(w, "LiningCenterLine", "CTline")


            ' Cuts are written as "CutLine" elements whose IDs are 0, 1, 2 and so on in list
            ' order.
            Dim i As Integer = -1
            For Each c In Cuts
                i += 1
                c.WriteToXML(w, i, "CutLine")
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Clears outer and Cuts first, but keeps Name, Type and the other scalars unless their
        ''' tags appear. MyVer starts at 0, so perimeters met before any MyVersion tag are read in
        ''' the legacy format.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            outer = New ExtractionPerimeter
            Cuts.Clear()
            Dim MyVer As Double = 0
            For Each w As XmlNode In wl
                Select Case w.LocalName
                    Case "Name"
                        Name = w.InnerText
                    Case "Type"
                        ' CInt and CDbl throw on non-numeric text; nothing here catches that.
                        Me.Type = CInt(w.InnerText)
                    Case "MaxIndex"
                        Me.MatIndex = CInt(w.InnerText)
                    Case "MyVersion"
                        MyVer = CDbl(w.InnerText)
                    Case "OuterLine"
                        ' For example, MyVersion "24.01" reads only the PerimeterLine3D from the
                        ' node itself, leaving StageProperties empty, while "25" reads the full
                        ' ExtractionPerimeter from the child nodes.
                        If MyVer <= 24.01 Then
                            outer.PER.ReadXML(w)
                        Else
                            '25.0.0.0
                            outer.ReadXML(w.ChildNodes)
                        End If
                    Case "CutLine"

                        ' A fresh perimeter is made for each CutLine node, so cuts are appended in
                        ' document order.
                        Dim p As New ExtractionPerimeter
                        If MyVer <= 24.01 Then

                            p.PER.ReadXML(w)
                            Cuts.Add(p)
                        Else
                            '25.0.0.0
                            p.ReadXML(w.ChildNodes)
                            Cuts.Add(p)
                        End If
                    Case "LiningSectionIndex"
                        LiningSectionIndex = CInt(w.InnerText)
                    Case "LiningCenterLine"
                        ' A new centre line is created each time the tag is met, so the last
                        ' occurrence wins.
                        LiningCenterLine = New PerimeterLine3D
                        LiningCenterLine.ReadXML(w)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Deep-copies each section through Clone; a Nothing list throws when the loop starts.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of SectionForExtraction)) As List(Of SectionForExtraction)
            Dim i As New List(Of SectionForExtraction)
            For Each s In L
                i.Add(s.Clone)
            Next
            Return i
        End Function
        ''' <summary>
        ''' Clones outer, each cut and the centre line rather than sharing them, so staging or
        ''' moving the copy leaves the source unchanged; a missing centre line stays Nothing.
        ''' </summary>
        Public Function Clone() As SectionForExtraction
            Dim i As New SectionForExtraction
            i.Name = Me.Name
            i.Type = Me.Type
            i.MatIndex = Me.MatIndex
            i.outer = Me.outer.Clone
            i.LiningSectionIndex = Me.LiningSectionIndex
            For Each c In Me.Cuts
                i.Cuts.Add(c.Clone)
            Next
            If Me.LiningCenterLine IsNot Nothing Then i.LiningCenterLine = PerimeterLine3D.Clone(LiningCenterLine)
            Return i
        End Function

        ''' <summary>
        ''' Translates only the PER geometry of each perimeter and the centre line; stage items are
        ''' untouched.
        ''' </summary>
        Public Sub Move(ByRef DX As Double, ByRef DY As Double, ByRef DZ As Double)
            outer.PER.Transpose(DX, DY, DZ)
            If Me.LiningCenterLine IsNot Nothing Then LiningCenterLine.Transpose(DX, DY, DZ)
            For Each c In Cuts
                c.PER.Transpose(DX, DY, DZ)
            Next
        End Sub

        ''' <summary>
        ''' Every part uses the same angle and reference node, so the outer perimeter, the cuts and
        ''' the centre line stay aligned with one another.
        ''' </summary>
        Public Sub ProjectToDirectionAngle(ByVal AngleRAD As Double, ByRef NodeREF As MOD_RC_Slab.Node3D)
            outer.ProjectToDirectionAngle(AngleRAD, NodeREF)
            For Each k In Cuts
                k.ProjectToDirectionAngle(AngleRAD, NodeREF)
            Next
            If Me.LiningCenterLine IsNot Nothing Then LiningCenterLine.ProjectToDirectionAngle(AngleRAD, NodeREF)
        End Sub


        ''' <summary>
        ''' Passes the same Mx, Mz and NodeREF to each part; RotateAndScaleToDirection calls this
        ''' with Mz = 1.
        ''' </summary>
        Public Sub Resize(ByRef Mx As Double, ByRef Mz As Double, ByRef NodeREF As MOD_RC_Slab.Node3D)

            outer.Resize(Mx, Mz, NodeREF)
            For Each kk In Me.Cuts
                kk.Resize(Mx, Mz, NodeREF)
            Next
            If Me.LiningCenterLine IsNot Nothing Then LiningCenterLine.Resize(Mx, Mz, NodeREF)
        End Sub

        ''' <summary>
        ''' Mode 1 without a template falls back to direct mode. Any other SEQUENCE_MODE value
        ''' matches no Case, so nothing is added and nSTART is unchanged. IncreaseNstageAtEND is
        ''' used only in template mode.
        ''' </summary>
        Public Sub SetStageSequence(ByRef nSTART As Integer, ByVal SEQUENCE_MODE As Integer, ByVal SetInternalPressure As Boolean, ByVal InternalPress As Double, ByRef UseVolLoss As Boolean, ByRef VolLoss As Double, ByVal IncreaseNstageAtEND As Integer, Optional ByVal TunInstallTemp As TunnelInstallTemplate = Nothing)
            Dim SeqMode As Integer = SEQUENCE_MODE
            If SEQUENCE_MODE = 1 Then 'instal template
                If TunInstallTemp Is Nothing Then

                    SeqMode = 0
                Else
                    SeqMode = 1
                End If
            End If


            Select Case SeqMode

                Case 0 'direct mode


                    ' Trace with nSTART = 5: the outer perimeter gets an inactive (excavation)
                    ' item at 5 with the optional internal pressure, and nSTART becomes 6.
                    AddExcavationStage(nSTART, outer, True, SetInternalPressure, InternalPress, UseVolLoss, VolLoss)
                    If Cuts.Count > 0 Then
                        For Each c In Cuts
                            ' Each cut is excavated at the current stage (6 in the example)
                            ' without advancing the counter and without internal pressure.
                            AddExcavationStage(nSTART, c, False, False, 0, UseVolLoss, VolLoss)
                        Next
                    End If

                    ' The outer lining becomes active at the same stage as the cuts (6), and
                    ' nSTART ends at 7.
                    AddOuterLiningActivation(nSTART, outer, True)

                Case 1 ' template mode
                    AddStagesFromTunnelInstallTemplate(nSTART, TunInstallTemp, IncreaseNstageAtEND)
            End Select
        End Sub

        ''' <summary>
        ''' Adds an inactive-state item at stage nSTART. Pressure and volume-loss values are stored
        ''' only when their flags are set. The counter advances only when IncreaseStage is True.
        ''' e.StageProperties must already exist.
        ''' </summary>
        Public Sub AddExcavationStage(ByRef nSTART As Integer, ByRef e As ExtractionPerimeter, ByRef IncreaseStage As Boolean, ByVal OptAddInternalPressure As Boolean, ByVal InternalPressure As Double, ByRef UseVolLoss As Boolean, ByRef VolLoss As Double)
            Dim i As New ItemStageProperties
            i.StageActiveState = ItemStageProperties.StageActiveState_Inactive
            i.MyN = nSTART
            If OptAddInternalPressure Then
                i.UseInternalPressure = True
                i.InternalPressure = InternalPressure
            End If
            If UseVolLoss Then
                i.UseVolumeLoss = True
                i.VolumeLossPercent = VolLoss
            End If
            e.StageProperties.Add(i)
            If IncreaseStage Then
                nSTART += 1

            End If
        End Sub
        ''' <summary>
        ''' Same pattern as AddExcavationStage, but the item marks the perimeter active and carries
        ''' no pressure or volume loss.
        ''' </summary>
        Public Sub AddOuterLiningActivation(ByRef nSTART As Integer, ByRef e As ExtractionPerimeter, ByRef IncreaseStage As Boolean)
            Dim i As New ItemStageProperties
            i.StageActiveState = ItemStageProperties.StageActiveState_Active
            i.MyN = nSTART
            e.StageProperties.Add(i)
            If IncreaseStage Then
                nSTART += 1

            End If

        End Sub
        ''' <summary>
        ''' Adds a plain inactive item; it is used to switch a lining off again in the
        ''' outer-perimeter branch of the template staging.
        ''' </summary>
        Public Sub AddOuterLiningInactive(ByRef nSTART As Integer, ByRef e As ExtractionPerimeter, ByRef IncreaseStage As Boolean)
            Dim i As New ItemStageProperties
            i.StageActiveState = ItemStageProperties.StageActiveState_Inactive
            i.MyN = nSTART
            e.StageProperties.Add(i)
            If IncreaseStage Then
                nSTART += 1
            End If

        End Sub
        ''' <summary>
        ''' nSTART is first lowered by one because SetActivationStagesForExtractionPerimeter
        ''' increments before each stage; that method does not change nSTART, so every model starts
        ''' from the same base. Example: nSTART = 10 and IncreaseNstageAtEnd = 4 leave nSTART at 13.
        ''' </summary>
        Public Sub AddStagesFromTunnelInstallTemplate(ByRef nSTART As Integer, ByRef o As TunnelInstallTemplate, ByVal IncreaseNstageAtEnd As Integer)

            ' With no models, or an empty model list, nSTART is left unchanged.
            If o.T.Models Is Nothing Then Exit Sub

            If o.T.Models.Count > 0 Then
                Dim i As Integer = -1
                nSTART += -1
                For i = 0 To o.T.Models.Count - 1
                    Select Case o.T.Models(i).Type
                        Case 0, 1 'Null, excavation


                            ' The first region of type 0 or 1 always stages the outer perimeter as
                            ' a lining, and later ones do so only when they have cuts.
                            If i = 0 Then
                                SetActivationStagesForExtractionPerimeter(o.T.Models(i), outer, nSTART, o.Nstages, False)
                            Else 'cuts only
                                If o.T.Models(i).Cuts.Count > 0 Then
                                    SetActivationStagesForExtractionPerimeter(o.T.Models(i), outer, nSTART, o.Nstages, False) 'KEEP ACTIVE UNTIL LAST STAGE
                                End If

                            End If

                        ' Types 3 and 2 stage the outer perimeter only when the region has no
                        ' cuts, and they do it through the cut branch, which adds excavation
                        ' items.
                        Case 3
                            If o.T.Models(i).Cuts.Count = 0 Then
                                SetActivationStagesForExtractionPerimeter(o.T.Models(i), outer, nSTART, o.Nstages, True) 'KEEP ACTIVE UNTIL LAST STAGE
                            End If
                        Case 2 'lining
                            If o.T.Models(i).Cuts.Count = 0 Then 'only outer
                                SetActivationStagesForExtractionPerimeter(o.T.Models(i), outer, nSTART, o.Nstages, True) 'KEEP ACTIVE UNTIL LAST STAGE
                            End If

                    End Select
                    ' This runs for every model type, including types not listed above. If the
                    ' region has more cuts than this section, Cuts(j) throws.
                    If o.T.Models(i).Cuts IsNot Nothing Then
                        If o.T.Models(i).Cuts.Count > 0 Then

                            For j = 0 To o.T.Models(i).Cuts.Count - 1
                                SetActivationStagesForExtractionPerimeter(o.T.Models(i), Cuts(j), nSTART, o.Nstages, True)
                            Next
                        End If
                    End If
                Next
                nSTART += IncreaseNstageAtEnd
            End If
        End Sub
        ''' <summary>
        ''' Single-region form of the overload above. Regions of type 0 or 1 always stage the outer
        ''' perimeter, because there is no first-model check here. A Nothing region leaves nSTART
        ''' unchanged.
        ''' </summary>
        Public Sub AddStagesFromTunnelInstallTemplate(ByRef nSTART As Integer, ByRef o As TunnelInstallTemplate, ByVal IncreaseNstageAtEnd As Integer, ByRef m As TunnelModelRegion)

            If m Is Nothing Then Exit Sub

            nSTART += -1
            Select Case m.Type
                Case 0, 1 'Null, excavation
                    Me.SetActivationStagesForExtractionPerimeter(m, outer, nSTART, o.Nstages, False)

                Case 3 'lining
                    If m.Cuts.Count = 0 Then
                        Me.SetActivationStagesForExtractionPerimeter(m, outer, nSTART, o.Nstages, True) 'KEEP ACTIVE UNTIL LAST STAGE
                    End If
                Case 2 'lining
                    If m.Cuts.Count = 0 Then 'only outer
                        Me.SetActivationStagesForExtractionPerimeter(m, outer, nSTART, o.Nstages, True) 'KEEP ACTIVE UNTIL LAST STAGE
                    End If

            End Select
            If m.Cuts IsNot Nothing Then
                If m.Cuts.Count > 0 Then
                    For i2 = 0 To m.Cuts.Count - 1
                        ' Region cut i2 is mapped to this section's cut at the same index.
                        SetActivationStagesForExtractionPerimeter(m, Cuts(i2), nSTART, o.Nstages, True)
                    Next
                End If
            End If

            nSTART += IncreaseNstageAtEnd
        End Sub
        ''' <summary>
        ''' Gets one active flag per stage from the region and visits stage numbers nSTART+1 onward,
        ''' one per flag. Only transitions produce new items. TrueStage is passed to the Add calls
        ''' with IncreaseStage False, so the stage numbering is not shifted.
        ''' </summary>
        Public Sub SetActivationStagesForExtractionPerimeter(ByRef m As TunnelModelRegion, ByRef e As ExtractionPerimeter, ByRef nSTART As Integer, ByRef nSTMAX As Integer, ByRef IsCut As Boolean)
            Dim IsActiveList As List(Of Boolean) = m.ReturnListOfStageActive(nSTMAX)
            'add stage to small perimeter.. evaluate if start active and not found or
            Dim TrueStage As Integer = nSTART
            ' Ensures the list exists before items are added.
            If e.StageProperties Is Nothing Then e.StageProperties = New List(Of ItemStageProperties)

            If IsCut Then
                Dim UseVolLoss As Boolean = False
                Dim VolLoss As Double = 0
                ' Fixed values for the cut branch: internal pressure flagged on with zero
                ' pressure, and no volume loss.
                Dim SetInternalPressure As Boolean = True
                Dim InternalPress As Double = 0
                For i = 0 To IsActiveList.Count - 1
                    Dim ISACTIVE As Boolean = IsActiveList(i)


                    'determine if ISACTIVE to start
                    TrueStage += 1
                    ' Finds any item already recorded at this stage number, so that a state is
                    ' only added where it differs.
                    Dim p = e.ReturnItemStageCondition(TrueStage)
                    If p Is Nothing Then
                        If i = 0 Then
                            ' Example: with flags [F,T,T,F], nSTART = 9 and no existing items, the
                            ' cut gets one excavation item at stage 11 and nothing at 13, because
                            ' a cut is not switched back.
                            If ISACTIVE Then AddExcavationStage(TrueStage, e, False, SetInternalPressure, InternalPress, UseVolLoss, VolLoss)
                        Else
                            If ISACTIVE Then ' PREV CALL STAGE INACTIVE ADD
                                If IsActiveList(i - 1) = False Then AddExcavationStage(TrueStage, e, False, SetInternalPressure, InternalPress, UseVolLoss, VolLoss)
                            Else 'IF PREV STAGE WAS ACTIVE AND NOW INACTIVE.. NO NEED TO ADD
                                If IsActiveList(i - 1) = True Then

                                End If
                            End If
                        End If
                    Else
                        ' Where an item already exists, an excavation is added only when the
                        ' region wants the perimeter active and the stored state disagrees.
                        If ISACTIVE <> p.ReturnIsActiveState(IsCut) Then
                            If ISACTIVE Then 'add
                                AddExcavationStage(TrueStage, e, False, SetInternalPressure, InternalPress, UseVolLoss, VolLoss)
                            Else 'did not check state inactive
                            End If
                        Else ' already have state
                        End If

                    End If
                Next

            Else 'OUTTER LINING
                For i = 0 To IsActiveList.Count - 1
                    Dim ISACTIVE As Boolean = IsActiveList(i)
                    'determine if ISACTIVE to start
                    TrueStage += 1
                    Dim p = e.ReturnItemStageCondition(TrueStage)
                    If p Is Nothing Then
                        ' NOT INCLUDED IN THE LIST 
                        If i = 0 Then
                            ' For the same example [F,T,T,F] from stage 9, the outer perimeter
                            ' gets an active item at 11 and an inactive item at 13.
                            If ISACTIVE Then AddOuterLiningActivation(TrueStage, e, False)
                            'INACTIVE -> DO NOTHING
                        Else
                            If ISACTIVE Then ' PREV CALL STAGE INACTIVE ADD
                                If IsActiveList(i - 1) = False Then AddOuterLiningActivation(TrueStage, e, False)
                            Else 'IF PREV STAGE WAS ACTIVE AND NOW INACTIVE.. THEN ADD THE SET TO OFF
                                If IsActiveList(i - 1) = True Then
                                    AddOuterLiningInactive(TrueStage, e, False)
                                End If
                            End If
                        End If

                    Else
                        'RESULT INDICATES THAT STAGE IS INCLUDED IN THE LIST
                        If ISACTIVE <> p.ReturnIsActiveState(IsCut) Then
                            'STAGE IS ACTIVE STATE WAS CHANGED EARLIER IN THE SEQ, NEED 
                            'TO ALTER
                            If ISACTIVE Then 'add
                                ' A conflicting stored state gets a second item at the same stage
                                ' reflecting the region's flag.
                                AddOuterLiningActivation(TrueStage, e, False)
                            Else
                                AddOuterLiningInactive(TrueStage, e, False)
                            End If
                        Else ' already have state
                        End If

                    End If
                Next
            End If

        End Sub

        ''' <summary>
        ''' Largest stage count over all sections; an empty list gives 0.
        ''' </summary>
        Public Shared Function ReturnMaxNumberOfStages(ByRef L As List(Of SectionForExtraction)) As Integer
            Dim sMax As Integer = 0
            For Each ss In L
                sMax = Math.Max(sMax, ss.ReturnMaxNumberOfStages)
            Next
            Return sMax
        End Function
        ''' <summary>
        ''' Largest stage count from the outer perimeter and all cuts.
        ''' </summary>
        Public Function ReturnMaxNumberOfStages() As Integer
            Dim sMax As Integer = 0
            sMax = Math.Max(sMax, outer.ReturnMaxNumberOfStages)
            sMax = Math.Max(sMax, ExtractionPerimeter.ReturnMaxNumberOfStages(Cuts))
            Return sMax
        End Function
        ''' <summary>
        ''' Keeps the sections whose Type is in MatchingTyps. When sorting, SS is ordered by
        ''' descending centroid Z of the outer perimeter, and ZPRIORITY is a parallel list of those
        ''' Z values.
        ''' </summary>
        Public Shared Function ReturnListOfMatchingType(ByRef L As List(Of SectionForExtraction), ByRef MatchingTyps As List(Of Integer), ByVal OptSortElevations As Boolean) As List(Of SectionForExtraction)

            Dim SS As New List(Of SectionForExtraction)
            If OptSortElevations = True Then
                'sort here
                Dim ZPRIORITY As New List(Of Double)
                For Each n In L
                    If MatchingTyps.Contains(n.Type) Then
                        'elevation
                        Dim CENX As Double, CENZ As Double
                        ' The centroid is taken in the XZ plane, so CENZ is the elevation used for
                        ' ordering.
                        Dim AA = Mod_Math.Region_Area_Centroid_XZ(n.outer.PER.PT, CENX, CENZ)
                        'lower points = higher priority
                        If SS.Count = 0 Then
                            SS.Add(n)
                            ZPRIORITY.Add(CENZ)
                        Else
                            ' With one entry, an equal Z goes after it (strict >); with two or
                            ' more, a Z equal to the first goes to the front (>=).
                            If ZPRIORITY.Count = 1 Then
                                If CENZ > ZPRIORITY(0) Then
                                    SS.Insert(0, n)
                                    ZPRIORITY.Insert(0, CENZ)
                                Else
                                    SS.Add(n)
                                    ZPRIORITY.Add(CENZ)
                                End If
                            Else
                                Dim a As Integer = ZPRIORITY.Count - 1
                                If CENZ >= ZPRIORITY(0) Then
                                    SS.Insert(0, n)
                                    ZPRIORITY.Insert(0, CENZ)
                                ElseIf CENZ < ZPRIORITY(a) Then ' add normally
                                    SS.Add(n)
                                    ZPRIORITY.Add(CENZ)
                                Else

                                    ' Example: the list holds Z values [5, 2] and a new Z of 3 is
                                    ' found between positions 0 and 1, so it is inserted at 1,
                                    ' giving [5, 3, 2].
                                    For i = 1 To a
                                        If CENZ < ZPRIORITY(i - 1) And CENZ >= ZPRIORITY(i) Then
                                            SS.Insert(i, n)
                                            ZPRIORITY.Insert(i, CENZ)
                                            Exit For
                                        End If
                                    Next

                                End If
                            End If
                        End If
                    End If
                Next
            Else
                ' Without sorting, the input order is kept.
                For Each n In L
                    If MatchingTyps.Contains(n.Type) Then SS.Add(n)
                Next
            End If
            Return SS
        End Function

        ''' <summary>
        ''' Elevation of the outer perimeter's centroid, computed from its points in the XZ plane.
        ''' </summary>
        Public Function Return_OuterRegionCentroidElevation() As Double
            Dim CenX As Double
            Dim CenZ As Double
            Region_Area_Centroid_XZ(outer.PER.PT, CenX, CenZ)
            Return CenZ
        End Function
        Public Sub RotateAndScaleToDirection(ByVal AngleRAD As Double, ByRef mSCALE As Double, ByRef NodeREF As MOD_RC_Slab.Node3D)
            ' The rotation is the difference from the outer's current plan angle, so repeating the
            ' same AngleRAD rotates nothing further. Cuts and the centre line turn by that same change.
            Dim AngleChangeRad As Double = AngleRAD - outer.PER.ReturnAngleXY
            ' The angle change is computed once before any part moves, so the cuts and the centre
            ' line turn by the same amount even though the outer perimeter has already been
            ' rotated.
            outer.PER.RotateInPlan(AngleChangeRad, NodeREF)
            For Each k In Cuts
                k.PER.RotateInPlan(AngleChangeRad, NodeREF)
            Next
            If Me.LiningCenterLine IsNot Nothing Then LiningCenterLine.RotateInPlan(AngleChangeRad, NodeREF)
            'SCALE IF NEEDS
            If mSCALE <> 1 Then Me.Resize(mSCALE, 1, NodeREF)
        End Sub

    End Class

    Partial Public Class ExtractionPerimeter
        ''' <summary>
        ''' The geometry that Move and the rotation methods change directly.
        ''' </summary>
        Public PER As New PerimeterLine3D
        ''' <summary>
        ''' Stage items, each tied to a stage number through MyN; the staging methods look up and
        ''' append entries here.
        ''' </summary>
        Public StageProperties As New List(Of ItemStageProperties)


        ''' <summary>
        ''' Copies the geometry and the stage list as new objects; TAG is assigned directly.
        ''' </summary>
        Public Function Clone() As ExtractionPerimeter
            Dim i As New ExtractionPerimeter
            i.PER = PerimeterLine3D.Clone(Me.PER)
            i.TAG = Me.TAG

            i.StageProperties = ItemStageProperties.CloneList(Me.StageProperties)
            Return i
        End Function

    End Class
End Module
End Namespace
