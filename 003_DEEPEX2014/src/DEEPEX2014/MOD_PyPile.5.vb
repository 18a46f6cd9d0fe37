' Writes OpenSees Tcl input for a laterally loaded pile and, on the single-pile path, runs it.
' ModelTcl opens the script and writes, in order, soil spring materials, pile materials and
' sections, nodes, fixities, zero-length springs and beam elements. It then adds either a static
' load pattern with result dumps, or a pushover set-up fed by a displacement history file, runs
' the script and returns its exit code. ModelTclPilegroup writes the same kinds of commands in 3D
' into an already open file number 1. It offsets material and section ids so several piles can
' share one script, and advances the caller's counters. NodeIndexAtDepth picks the pushover node
' by distance from the first node.
Namespace DEEPEX2014
Partial Module MOD_PyPile
  Partial Public Class PyPile

    ''' <summary>
    ''' Returns the exit code read back after the run, or -3 without running when
    ''' displacement-control pushover finds no node at DepthPushOver. Every Tcl command goes to file
    ''' number 1, so no other file may hold that number during the call; file number 2 is used
    ''' briefly for disphist.out.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.String.Concat(System.String,System.String)")>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.String.Concat(System.String,System.String,System.String,System.String)")>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1303:Do not pass literals as localized parameters", MessageId:="System.String.Concat(System.String,System.String,System.String)")>
    Public Function ModelTcl(ByVal tclSaveDir As String, ByVal tclfileName As String, ByRef pile As Helical_Pile, ByRef MyI As ProjectInformation) As Integer
      Dim ExitCode As Integer
      Dim fileNameWithPath As Object
      ' Plain concatenation, so tclSaveDir must already end with a path separator; disphist.out
      ' below is built the same way.
      fileNameWithPath = tclSaveDir + tclfileName + ".tcl"
      FileSystem.FileOpen(1, fileNameWithPath, OpenMode.Output, OpenAccess.Default)
      FileSystem.PrintLine(1, "model BasicBuilder -ndm 2 -ndf 3") ' 2 dim 3 DOF (ux, uy, rotz)

      ' elastic material to zero out py element rotation
      FileSystem.PrintLine(1, "uniaxialMaterial Elastic 10000001 0.0001")

      Dim i As Integer
      ' Stress-point mode keeps one soil record per node, indexed like PileNodes, and only nodes
      ' with z <= Depth0 get a material. In every branch the material id is the one-based node
      ' number i.
      If UseSoilPropertiesFromStressPoints Then
        For i = 1 To PileNodes.Count
          If PileNodes(i - 1).z <= Depth0 Then
            If lateralinfo.UsePYmultipliers Then
              ' Multipliers are looked up by the straight distance in the x-z plane between the
              ' node and the pile's reference point (pile.X, pile.Z), not by z alone; a node 3
              ' below and 4 beside that point gives 5.
              Dim Distance_i As Double = Math.Sqrt((-PileNodes(i - 1).z + pile.Z) ^ 2 + (-PileNodes(i - 1).x + pile.X) ^ 2)
              SoilLayersBySTP(i - 1).MaterialRecorder(i, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, lateralinfo.ReturnPYmultsAtDepth(Distance_i).P, lateralinfo.ReturnPYmultsAtDepth(Distance_i).y)
            Else
              ' Multipliers of 1 leave the soil spring unscaled.
              SoilLayersBySTP(i - 1).MaterialRecorder(i, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, 1, 1)
            End If
          End If
        Next
      Else
        If lateralinfo.UsePYmultipliers Then
          For i = 1 To PileNodes.Count ' create the pile element and py spring materials
            For j = 1 To SoilLayers.Count
              ' A node belongs to the first layer whose top zi is at or above it and whose bottom
              ' zf is strictly below it. Exit For keeps at most one material per node id, and a
              ' node matching no layer gets none.
              If SoilLayers(j - 1).zi >= PileNodes(i - 1).z And PileNodes(i - 1).z > SoilLayers(j - 1).zf Then
                Dim Distance_i As Double = Math.Sqrt((-PileNodes(i - 1).z + pile.Z) ^ 2 + (-PileNodes(i - 1).x + pile.X) ^ 2)
                SoilLayers(j - 1).MaterialRecorder(i, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, lateralinfo.ReturnPYmultsAtDepth(Distance_i).P, lateralinfo.ReturnPYmultsAtDepth(Distance_i).y)
                Exit For
              End If
            Next
          Next
        Else
          For i = 1 To PileNodes.Count ' create the pile element and py spring materials
            For j = 1 To SoilLayers.Count
              If SoilLayers(j - 1).zi >= PileNodes(i - 1).z And PileNodes(i - 1).z > SoilLayers(j - 1).zf Then
                SoilLayers(j - 1).MaterialRecorder(i, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, 1, 1)
                Exit For
              End If
            Next
          Next
        End If
      End If
      ' The loop starts at the second node, so PZElements index 0 never gets materials here, and
      ' PZElements must have at least PileNodes.Count entries.
      For i = 2 To PileNodes.Count ' create the  pz elements materials
        PZElements(i - 1).recordUniaxialMaterials()
      Next
      For i = 1 To PZPlateElements.Count
        PZPlateElements(i - 1).recordUniaxialMaterials()
      Next
      ' Nonlinear materials keep their own ids, while sections are numbered by their one-based
      ' position in PileSections.
      If lateralinfo.NonLinearPile Then
        For i = 1 To materials.Count ' record the materials
          materials(i - 1).printmaterial(materials(i - 1).id)
        Next
        For i = 1 To PileSections.Count
          PileSections(i - 1).SectionRecorder(i)
        Next
      End If


      For i = 1 To PileNodes.Count  ' reord the noded
        PileNodes(i - 1).recordNode()
      Next
      For i = 1 To restrictedNodes.Count  ' reord the restricted noded
        restrictedNodes(i - 1).recordNode()
      Next

      ' Restricted nodes are fixed in all three DOF; a rotation-fixed head keeps ux and uy free
      ' and fixes only rotz.
      For i = 1 To restrictedNodes.Count  ' reord the fixities
        restrictedNodes(i - 1).recordfixity(1, 1, 1)
      Next
      If lateralinfo.HeadIsFixedForRotation = True Then PileNodes(0).recordfixity(0, 0, 1)


      ' PY element i pairs with node i and material i. Nodes with z <= Depth0 get a zero-length
      ' element in direction 1 using that material, and the others go through recordZeroSpring
      ' instead.
      For i = 1 To PYElements.Count
        If PileNodes(i - 1).z <= Depth0 Then
          PYElements(i - 1).recordZeroElement(i, 1, theta)
        Else
          PYElements(i - 1).recordZeroSpring(theta)
        End If
      Next


      For i = 2 To PileNodes.Count
        If PZElements(i - 1).enable Then PZElements(i - 1).recordZeroElement(PZElements(i - 1).matId, 2, theta)
      Next
      For i = 1 To PZPlateElements.Count
        If PZPlateElements(i - 1).enable Then PZPlateElements(i - 1).recordZeroElement(PZPlateElements(i - 1).matId, 2, theta)
      Next
      ' PileElements' sectionId is used directly as a zero-based index into PileSections.
      FileSystem.PrintLine(1, "geomTransf Linear 1")
      For i = 1 To PileElements.Count  ' create the pile elements
        PileElements(i - 1).recordElement(PileSections(PileElements(i - 1).sectionId))
      Next

      ' Only types 0, 1 and 2 are handled, and each of those branches closes file 1 before the
      ' script is run.
      Select Case lateralinfo.AnalysisType
        Case 0 'static

          ' All node point loads and element trapezoidal loads share one linear plain pattern with
          ' tag 1.
          FileSystem.PrintLine(1, "pattern" & vbTab & "Plain 1 Linear {")
          For i = 1 To PileNodes.Count
            PileNodes(i - 1).recordPointLoad()
          Next
          For i = 1 To PileElements.Count
            PileElements(i - 1).recordtrapezoidalLoad()
          Next
          FileSystem.PrintLine(1, "}")


          OpenSeesOperator.recordStaticANalysis()

          ' Displasement history
          FileSystem.PrintLine(1, "set Disp  [ open ""disp.txt"" w+]")
          ' These loops assume nodes 1..PileNodes.Count, py elements 1..PYElements.Count and pile
          ' elements numbered right after them. Each Tcl bound is Count+1 with "<", so the last id
          ' is included; 20 py and 19 pile elements give pile ids 21 to 39.
          FileSystem.PrintLine(1, "for {set i 1} {$i < " & (PileNodes.Count + 1) & "} {incr i} {")
          FileSystem.PrintLine(1, "puts $Disp [nodeDisp $i]")
          FileSystem.PrintLine(1, "}")
          FileSystem.PrintLine(1, "close $Disp")

          FileSystem.PrintLine(1, "set stressPile  [ open ""stressPile.txt"" w+]")
          FileSystem.PrintLine(1, "for {set i " & PYElements.Count + 1 & "} {$i < " & PYElements.Count + PileElements.Count + 1 & "} {incr i} {")
          FileSystem.PrintLine(1, "puts $stressPile [eleResponse $i  localForces]")
          FileSystem.PrintLine(1, "}")
          FileSystem.PrintLine(1, "close $stressPile")

          FileSystem.PrintLine(1, "set stressPY  [ open ""StressPY.txt"" w+]")
          FileSystem.PrintLine(1, "for {set i 1} {$i < " & PYElements.Count + 1 & "} {incr i} {")
          FileSystem.PrintLine(1, "puts $stressPY [eleResponse $i  localForces]")
          FileSystem.PrintLine(1, "}")
          FileSystem.PrintLine(1, "close $stressPY")

          FileSystem.FileClose(1)

        Case 1 'Load control pushover
          ' Load control records displacement at the first node.
          PileNodes(0).recordDispRecorder()
          ' These Tcl variables give the pushover commands the same bounds as the static dumps:
          ' one past the last node, the first pile element id, and one past the last pile element
          ' id.
          FileSystem.PrintLine(1, "set numdisp " & (PileNodes.Count + 1))
          FileSystem.PrintLine(1, "set numpile1 " & (PYElements.Count + 1))
          FileSystem.PrintLine(1, "set numpile2 " & (PYElements.Count + PileElements.Count + 1))
          FileSystem.PrintLine(1, "set numpy " & (PYElements.Count + 1))

          FileSystem.FileOpen(2, tclSaveDir + "disphist.out", OpenMode.Output, OpenAccess.Default)
          ' GetUpperBound(0)+1 is the number of DX entries; each is written on its own line scaled
          ' by ConvDX, and the same count is passed to the analysis as its length.
          Dim disphistNStrides As Integer = lateralinfo.DX.GetUpperBound(0) + 1
          For i = 1 To disphistNStrides
            FileSystem.PrintLine(2, lateralinfo.DX(i - 1) * MyI.ConvDX)
          Next
          FileSystem.FileClose(2)

          Dim pysp1 As Single = PYElements.Count + 1
          Dim pysp2 As Single = PYElements.Count + PileElements.Count + 1
          ' The first argument is the controlled node number, 1 here for load control.
          OpenSeesOperator.recordPushoverANalysis(1, 1, pysp1, pysp2, lateralinfo.DX.GetUpperBound(0) + 1)
          ' records outputs as DX is loaded in the analysis
          FileSystem.FileClose(1)

        Case 2 ' Displacement control pushover
          ' A negative index means no node lies at or past DepthPushOver from the first node, so
          ' the script is closed and -3 returned without running OpenSees.
          Dim DepthSP As Integer = NodeIndexAtDepth(DepthPushOver)
          If DepthSP < 0 Then ' there are no nodes at that depth
            FileSystem.FileClose(1)
            Return (-3)
          End If

          PileNodes(DepthSP).recordDispRecorder()
          FileSystem.PrintLine(1, "set numdisp " & (PileNodes.Count + 1))
          FileSystem.PrintLine(1, "set numpile1 " & (PYElements.Count + 1))
          FileSystem.PrintLine(1, "set numpile2 " & (PYElements.Count + PileElements.Count + 1))
          FileSystem.PrintLine(1, "set numpy " & (PYElements.Count + 1))

          FileSystem.FileOpen(2, tclSaveDir + "disphist.out", OpenMode.Output, OpenAccess.Default)
          Dim disphistNStrides2 As Integer = lateralinfo.DX.GetUpperBound(0) + 1
          For i = 1 To disphistNStrides2
            FileSystem.PrintLine(2, lateralinfo.DX(i - 1) * MyI.ConvDX)
          Next
          FileSystem.FileClose(2)

          Dim pysp11 As Single = PYElements.Count + 1
          Dim pysp22 As Single = PYElements.Count + PileElements.Count + 1
          ' Turns the zero-based list index into the one-based node number that the Tcl loops use.
          DepthSP += 1
          OpenSeesOperator.recordPushoverANalysis(DepthSP, 1, pysp11, pysp22, lateralinfo.DX.GetUpperBound(0) + 1)
          ' records outputs as DX is loaded in the analysis
          FileSystem.FileClose(1)
      End Select     ' pushover or static analysis

      ' Reached by every branch except the early -3 return; the exit code is read back from
      ' tclSaveDir.
      OpenSeesOperator.RunTcl(tclSaveDir, tclfileName)
      ExitCode = OpenSeesOperator.getExitCode(tclSaveDir)
      Return ExitCode
    End Function


    ''' <summary>
    ''' Walks nodes from the second one, measuring straight 3D distance from the first node, and
    ''' returns the index before the first node at distance &gt;= d1. With nodes at 0, 0.5 and 1.0
    ''' and d1 = 0.7, it stops at the 1.0 node and returns 1; d1 &lt;= 0.5 returns 0. It returns -1
    ''' when d1 exceeds every distance or there are fewer than two nodes. d1 is only read.
    ''' </summary>
    Function NodeIndexAtDepth(ByRef d1 As Double) As Integer

      Dim i As Integer
      Dim Dist As Double
      For i = 1 To PileNodes.Count - 1
        Dist = Math.Sqrt((PileNodes(0).z - PileNodes(i).z) ^ 2 + (PileNodes(0).x - PileNodes(i).x) ^ 2 + (PileNodes(0).y - PileNodes(i).y) ^ 2)
        If Dist >= d1 Then Return (i - 1)
      Next
      Return (-1)
    End Function
    ''' <summary>
    ''' Writes one pile of a group into the script already open as file number 1 and does not run
    ''' it. matid and sectionid are this pile's id offsets and are advanced on return, so the next
    ''' call starts beyond them. geotrid tags this pile's transformation, and the return value is
    ''' the first node's id.
    ''' </summary>
    Public Function ModelTclPilegroup(ByRef pile As Helical_Pile, ByRef matid As Integer, ByRef sectionid As Integer, ByRef geotrid As Integer)

      Dim i As Integer

      If UseSoilPropertiesFromStressPoints Then
        For i = 1 To PileNodes.Count
          If PileNodes(i - 1).z <= Depth0 Then
            If lateralinfo.UsePYmultipliers Then
              Dim Distance_i As Double = Math.Sqrt((-PileNodes(i - 1).z + pile.Z) ^ 2 + (-PileNodes(i - 1).x + pile.X) ^ 2)
              ' In 3D each node gets two identical materials, matid+2(i-1)+1 and +2, one per
              ' lateral direction of its zero-length element; with matid 100, node 3 uses 105 and
              ' 106.
              SoilLayersBySTP(i - 1).MaterialRecorder(matid + 2 * (i - 1) + 1, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, lateralinfo.ReturnPYmultsAtDepth(Distance_i).P, lateralinfo.ReturnPYmultsAtDepth(Distance_i).y)
              SoilLayersBySTP(i - 1).MaterialRecorder(matid + 2 * (i - 1) + 2, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, lateralinfo.ReturnPYmultsAtDepth(Distance_i).P, lateralinfo.ReturnPYmultsAtDepth(Distance_i).y)
            Else
              SoilLayersBySTP(i - 1).MaterialRecorder(matid + 2 * (i - 1) + 1, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, 1, 1)
              SoilLayersBySTP(i - 1).MaterialRecorder(matid + 2 * (i - 1) + 2, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, 1, 1)
            End If
          End If
        Next
      Else
        If lateralinfo.UsePYmultipliers Then
          For i = 1 To PileNodes.Count ' create the pile element and py spring materials
            For j = 1 To SoilLayers.Count
              If SoilLayers(j - 1).zi >= PileNodes(i - 1).z And PileNodes(i - 1).z > SoilLayers(j - 1).zf Then
                Dim Distance_i As Double = Math.Sqrt((-PileNodes(i - 1).z + pile.Z) ^ 2 + (-PileNodes(i - 1).x + pile.X) ^ 2)

                SoilLayers(j - 1).MaterialRecorder(matid + 2 * (i - 1) + 1, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, lateralinfo.ReturnPYmultsAtDepth(Distance_i).P, lateralinfo.ReturnPYmultsAtDepth(Distance_i).y)
                SoilLayers(j - 1).MaterialRecorder(matid + 2 * (i - 1) + 2, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, lateralinfo.ReturnPYmultsAtDepth(Distance_i).P, lateralinfo.ReturnPYmultsAtDepth(Distance_i).y)
                Exit For
              End If
            Next
          Next
        Else
          For i = 1 To PileNodes.Count ' create the pile element and py spring materials
            For j = 1 To SoilLayers.Count
              If SoilLayers(j - 1).zi >= PileNodes(i - 1).z And PileNodes(i - 1).z > SoilLayers(j - 1).zf Then
                SoilLayers(j - 1).MaterialRecorder(matid + 2 * (i - 1) + 1, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, 1, 1)
                SoilLayers(j - 1).MaterialRecorder(matid + 2 * (i - 1) + 2, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, 1, 1)
                Exit For
              End If
            Next
          Next
        End If

      End If
      For i = 2 To PileNodes.Count ' create the  pz elements materials
        PZElements(i - 1).recordUniaxialMaterials()
      Next
      For i = 1 To PZPlateElements.Count
        PZPlateElements(i - 1).recordUniaxialMaterials()
      Next
      If lateralinfo.NonLinearPile Then
        For i = 1 To materials.Count ' record the materials
          ' Material and section ids are shifted by this pile's offsets so they do not clash with
          ' earlier piles in the same script.
          materials(i - 1).printmaterial(matid + materials(i - 1).id)
        Next
        For i = 1 To PileSections.Count
          PileSections(i - 1).SectionRecorder(sectionid + i)
        Next
      End If

      For i = 1 To PileNodes.Count  ' reord the noded
        PileNodes(i - 1).recordNode3D()
      Next

      For i = 1 To restrictedNodes.Count  ' reord the restricted noded
        restrictedNodes(i - 1).recordNode3D()
      Next

      For i = 1 To restrictedNodes.Count  ' reord the fixities
        ' Restricted nodes are fixed in all six DOF.
        restrictedNodes(i - 1).recordfixity3D(1, 1, 1, 1, 1, 1)
      Next
      If lateralinfo.HeadIsFixedForRotation = False Then PileNodes(0).recordfixity3D(0, 0, 0, 0, 0, 1)


      For i = 1 To PYElements.Count
        If PileNodes(i - 1).z <= Depth0 Then
          ' Uses the same two ids per node as the material loop above, so both must keep the
          ' 2*(i-1) layout.
          PYElements(i - 1).recordZeroElement3D(matid + 2 * (i - 1) + 1, matid + 2 * (i - 1) + 2, theta)
        Else
          PYElements(i - 1).recordZeroSpring3D(theta)
        End If
      Next


      For i = 2 To PileNodes.Count
        ' PZ springs use direction 3 here instead of 2 in the 2D model, and their materials keep
        ' matId without the matid offset.
        If PZElements(i - 1).enable Then PZElements(i - 1).recordZeroElement(PZElements(i - 1).matId, 3, theta)
      Next
      For i = 1 To PZPlateElements.Count
        If PZPlateElements(i - 1).enable Then PZPlateElements(i - 1).recordZeroElement(PZPlateElements(i - 1).matId, 3, theta)
      Next

      ' The vecxz (0, 1, 0) orients the local axes of every element of this pile.
      FileSystem.PrintLine(1, "geomTransf Linear " & geotrid & " 0 1 0")
      For i = 1 To PileElements.Count  ' create the pile elements
        ' Subtracting this pile's sectionid offset gives the index into PileSections, clamped at
        ' 0.
        PileElements(i - 1).recordElement3D(PileSections(Math.Max(PileElements(i - 1).sectionId - sectionid, 0)), geotrid)
      Next
      ' Advances the caller's counters: sections by their count, and materials by
      ' PZPlateElements.Count plus three per node. For example, matid 0 with 10 nodes and 2 plates
      ' becomes 32.
      sectionid = sectionid + PileSections.Count
      matid = matid + PZPlateElements.Count + 3 * PileNodes.Count
      Return (PileNodes(0).id)
    End Function
  End Class
End Module
End Namespace
