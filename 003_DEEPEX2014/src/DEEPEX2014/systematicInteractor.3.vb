' Converts each design-section support into a finite-element support object and appends it to
' SupportElements, choosing the element class by support type: tiebacks become tiedowns, struts or
' rakers become columns, slabs become base or ordinary slab elements, and pile rows become
' embedded pile-row elements, while dead men add nothing. After an element is added, each
' connected end point is registered as a mesh point on the first item in Supports and the first
' item in SupportElements whose tag matches the connection tag, ignoring case. Elements added
' earlier in the same loop can be matched as connection targets, so the order of
' DS.SupportElements affects which meshes receive these points.
Imports System.Math
Imports System.Collections.Generic
Imports DEEPEX2014.MOD_DesignSectionTagManager
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Drawings
Imports DEEPEX2014.MOD_SupportElement
Imports DEEPEX2014.MOD_inputEx
Imports DEEPEX2014.MOD_Enumerations
Imports Microsoft.VisualBasic.ApplicationServices

Imports DeepExLinkCsharp
Imports DEEPEX2014.MOD_LinkageHelper


Namespace DEEPEX2014
Partial Class systematicInteractor

    Public Sub addSupportsElements()
        ' Without a support list the routine returns before adding anything.
        If IsNothing(DS.SupportElements) Then Exit Sub
        Dim mysurf As FEsurfaces = CalculateTopSurface()

        For Each SUP In DS.SupportElements

            ' Copies the record's spacing onto MySupport so that MySupport carries the same S as
            ' the record when it is passed to the stiffness routines below.
            SUP.MySupport.S = SUP.S

            If SUP.Type = MOD_3D_Project.Project3D.Enumerations.SupportType.Tieback Then

                ' E comes from the tieback data, and As1 and As2 are filled in by
                ' GetTiebackEAgrout on the next call.
                Dim E As Double = DS.GetTiebackEA(SUP.MySupport, True, MOD_3D_Project.Project3D.Tiebacks, MOD_3D_Project.Project3D.RebarSteel)
                Dim As1 As Double
                Dim As2 As Double

                DS.GetTiebackEAgrout(SUP.MySupport, As1, As2, True, MOD_3D_Project.Project3D.Tiebacks, MOD_3D_Project.Project3D.Concrete)

                Dim startX = SUP.x1
                Dim startZ = SUP.z1

                ' When the tieback starts on a tunnel, each tunnel in turn may move startX and
                ' startZ onto its lining, and the adjusted point is used for all geometry below.
                If DesignSectionTagManager.ItemTypeFromTag(SUP.ConnectStartItemTag) = MOD_3D_Project.Project3D.Enumerations.StyleItems.Tunnel Then
                    For dd = 0 To tunnels.Count - 1
                        Call tunnels(dd).adjustPointOnExLining(startX, startZ)
                    Next
                End If
                ' Angle is in degrees and is converted to radians as Angle/360*2π, and the
                ' free-length end lies back from the start along that angle; for example, a start
                ' of (0,0) with Angle 30 and Lfree 10 gives (-8.66, -5).
                Dim LocalX As Double = startX - SUP.Lfree * Cos(SUP.Angle / 360 * 2 * PI)
                Dim LocalZ As Double = startZ - SUP.Lfree * Sin(SUP.Angle / 360 * 2 * PI)

                ' The far end of the fixed length sits at Lfree+Lfix along the same line;
                ' continuing the example, Lfix 5 gives (-12.99, -7.5).
                Dim LocalX2 As Double = startX - (SUP.Lfree + SUP.Lfix) * Cos(SUP.Angle / 360 * 2 * PI)
                Dim LocalZ2 As Double = startZ - (SUP.Lfree + SUP.Lfix) * Sin(SUP.Angle / 360 * 2 * PI)


                SupportElements.Add(New FEtiedown(startX, startZ, LocalX, LocalZ, LocalX2, LocalZ2, E, 1, As1, As2 + E / As1, SUP.MySupport.IsPrestressed, SUP.MySupport.Prestress, SUP.S, SUP.ConnectStartItemTag, SUP.ConnectionTypeStart))


                ' The element just added is always the last in the list, so Count-1 addresses it
                ' for tagging and refinement.
                SupportElements(SupportElements.Count - 1).addTAG(SUP.Tag)
                ' Tiebacks use a fixed refinement of 3, whereas slabs and pile rows use meshSup.
                SupportElements(SupportElements.Count - 1).createMeshRefinement(3)


                ' Exit For stops after the first support whose tag matches, so only one slab
                ' receives the start point.
                For p = 0 To Supports.Count - 1
                    If Supports(p).tag.ToUpper = SUP.ConnectStartItemTag.ToUpper Then
                        Call Supports(p).addMeshpointOnSlab(startX, startZ)
                        Exit For
                    End If
                Next

                ' The search covers every element added so far, including ones created earlier in
                ' this loop, and stops at the first match.
                For p = 0 To SupportElements.Count - 1
                    If SupportElements(p).tag.ToUpper = SUP.ConnectStartItemTag.ToUpper Then
                        Call SupportElements(p).addMeshpoint(startX, startZ)
                        Exit For
                    End If
                Next

            ElseIf SUP.Type = MOD_3D_Project.Project3D.Enumerations.SupportType.Strutt_Braker Then

                ' Both ends must be connected, meaning both connection types are above -1;
                ' otherwise the strut is replaced by a bare element.
                If SUP.ConnectionTypeStart > -1 And SUP.ConnectionTypeEnd > -1 Then
                    Dim EA As Double = DS.GetStrutRakerEA(SUP.MySupport, True, MOD_3D_Project.Project3D.Struts, MOD_3D_Project.Project3D.Steel)
                    Dim EI As Double = DS.GetStrutRakerEI(SUP.MySupport, True, MOD_3D_Project.Project3D.Struts, MOD_3D_Project.Project3D.Steel)

                    ' The stiffness argument EI/EA is a ratio; for example, EI 2000 with EA 100000
                    ' gives 0.02.
                    SupportElements.Add(New FEcollumn(SUP.x1, SUP.z1, SUP.x2, SUP.z2, EA, 1, EI / EA, SUP.ConnectStartItemTag, SUP.ConnectEndItemTag))
                    SupportElements(SupportElements.Count - 1).addTAG(SUP.Tag)


                    ' The start point is registered on the matching support and element, and the
                    ' end point is handled the same way in the loops after.
                    For p = 0 To Supports.Count - 1
                        If Supports(p).tag.ToUpper = SUP.ConnectStartItemTag.ToUpper Then
                            Call Supports(p).addMeshpointOnSlab(SUP.x1, SUP.z1)
                            Exit For
                        End If
                    Next

                    For p = 0 To SupportElements.Count - 1
                        If SupportElements(p).tag.ToUpper = SUP.ConnectStartItemTag.ToUpper Then
                            Call SupportElements(p).addMeshpoint(SUP.x1, SUP.z1)
                            Exit For
                        End If
                    Next
                    ' The end point goes to the items tagged ConnectEndItemTag, which may be
                    ' different items from those at the start.
                    For p = 0 To Supports.Count - 1
                        If Supports(p).tag.ToUpper = SUP.ConnectEndItemTag.ToUpper Then
                            Call Supports(p).addMeshpointOnSlab(SUP.x2, SUP.z2)
                            Exit For
                        End If
                    Next
                    For p = 0 To SupportElements.Count - 1
                        If SupportElements(p).tag.ToUpper = SUP.ConnectEndItemTag.ToUpper Then
                            Call SupportElements(p).addMeshpoint(SUP.x2, SUP.z2)
                            Exit For
                        End If
                    Next
                Else
                    ' The message appears once for every strut that is not connected at both ends.
                    MsgBox("column support element not connected in both ends. column will be ommited from the analysis!")
                    ' A bare element is still added and tagged, so the support keeps an entry
                    ' under its tag.
                    SupportElements.Add(New FE_support_element)
                    SupportElements(SupportElements.Count - 1).addTAG(SUP.Tag)
                End If

            ElseIf SUP.Type = MOD_3D_Project.Project3D.Enumerations.SupportType.Slab Then


                ' Slab stiffness is read from the project slab at MySupport.Index, so that index
                ' must be valid in Project3D.Slabs.
                Dim EI = SLAB_SUPPORT_EI(SUP.MySupport, MOD_3D_Project.Project3D.Slabs(SUP.MySupport.Index), DS.MyInfo, True)
                Dim EA = SLAB_SUPPORT_EA(SUP.MySupport, MOD_3D_Project.Project3D.Slabs(SUP.MySupport.Index), DS.MyInfo)
                ' w is the slab's W spread over the spacing; for example, W 12 with S 3 gives 4.
                Dim w = MOD_3D_Project.Project3D.Slabs(SUP.MySupport.Index).W / SUP.S


                ' FEsimulateAsbase selects the base-slab class, and both constructors receive
                ' identical arguments.
                If SUP.MySupport.FEsimulateAsbase Then
                    SupportElements.Add(New FEsupportbaseslab(SUP.x1, SUP.z1, SUP.x2, SUP.z2, 1, EA, EI, SUP.ConnectStartItemTag, SUP.ConnectEndItemTag, SUP.MySupport.wL, w, SUP.MySupport.MomentEffective, SUP.MySupport.ReleaseSlabVerticalEnds, SUP.MySupport.ReleaseEndReaction))
                Else
                    SupportElements.Add(New FEsupportslab(SUP.x1, SUP.z1, SUP.x2, SUP.z2, 1, EA, EI, SUP.ConnectStartItemTag, SUP.ConnectEndItemTag, SUP.MySupport.wL, w, SUP.MySupport.MomentEffective, SUP.MySupport.ReleaseSlabVerticalEnds, SUP.MySupport.ReleaseEndReaction))
                End If

                SupportElements(SupportElements.Count - 1).addTAG(SUP.Tag)
                ' Slabs are refined with the shared meshSup setting.
                SupportElements(SupportElements.Count - 1).createMeshRefinement(meshSup)


                ' Like struts, slabs register both end points, first on the matching supports and
                ' then on the matching elements.
                For p = 0 To Supports.Count - 1
                    If Supports(p).tag.ToUpper = SUP.ConnectStartItemTag.ToUpper Then
                        Call Supports(p).addMeshpointOnSlab(SUP.x1, SUP.z1)
                        Exit For
                    End If
                Next

                For p = 0 To SupportElements.Count - 1
                    If SupportElements(p).tag.ToUpper = SUP.ConnectStartItemTag.ToUpper Then
                        Call SupportElements(p).addMeshpoint(SUP.x1, SUP.z1)
                        Exit For
                    End If
                Next
                For p = 0 To Supports.Count - 1
                    If Supports(p).tag.ToUpper = SUP.ConnectEndItemTag.ToUpper Then
                        Call Supports(p).addMeshpointOnSlab(SUP.x2, SUP.z2)
                        Exit For
                    End If
                Next

                For p = 0 To SupportElements.Count - 1
                    If SupportElements(p).tag.ToUpper = SUP.ConnectEndItemTag.ToUpper Then
                        Call SupportElements(p).addMeshpoint(SUP.x2, SUP.z2)
                        Exit For
                    End If
                Next

            ElseIf SUP.Type = MOD_3D_Project.Project3D.Enumerations.SupportType.Dead_Men Then

            ElseIf SUP.Type = MOD_3D_Project.Project3D.Enumerations.SupportType.Pile_Row Then

                ' A pile row with a connected start is tied to that item, and its start point is
                ' added as a mesh point; the end is never registered.
                If SUP.ConnectionTypeStart > -1 Then
                    'ok works like this if only one pile is connected
                    Dim KSI As Double()
                    Dim EI As Double()
                    Dim Iy As Double()
                    Dim Iz As Double()
                    Dim Steel As List(Of Lsection)
                    ' The five arrays and lists declared above are filled in by this call from the
                    ' project's anchor, section and general data.
                    SUP.MyPile.MyPile.MyPile.getembededpilerow_Properties(KSI, EI, Iy, Iz, Steel, MOD_3D_Project.Project3D.HelicalAnchors, MOD_3D_Project.Project3D.NonHelicalSections, MOD_3D_Project.Project3D.GeneralInfo, MOD_3D_Project.Project3D)


                    SupportElements.Add(New FEembededpilerow(SUP.x1, SUP.z1, SUP.x2, SUP.z2, SUP.S, KSI, EI, Iy, Iz, Steel, SUP.MyPile.PileIsFixed, SUP.Lfree, SUP.ConnectStartItemTag))
                    SupportElements(SupportElements.Count - 1).addTAG(SUP.Tag)
                    SupportElements(SupportElements.Count - 1).createMeshRefinement(meshSup)

                    For p = 0 To Supports.Count - 1
                        If Supports(p).tag.ToUpper = SUP.ConnectStartItemTag.ToUpper Then
                            Call Supports(p).addMeshpointOnSlab(SUP.x1, SUP.z1)
                            Exit For
                        End If
                    Next

                    For p = 0 To SupportElements.Count - 1
                        If SupportElements(p).tag.ToUpper = SUP.ConnectStartItemTag.ToUpper Then
                            Call SupportElements(p).addMeshpoint(SUP.x1, SUP.z1)
                            Exit For
                        End If
                    Next

                Else
                    ' An unconnected pile row gets the same properties but no connection.
                    Dim KSI As Double()
                    Dim EI As Double()
                    Dim Iy As Double()
                    Dim Iz As Double()
                    Dim Steel As List(Of Lsection)
                    SUP.MyPile.MyPile.MyPile.getembededpilerow_Properties(KSI, EI, Iy, Iz, Steel, MOD_3D_Project.Project3D.HelicalAnchors, MOD_3D_Project.Project3D.NonHelicalSections, MOD_3D_Project.Project3D.GeneralInfo, MOD_3D_Project.Project3D)

                    ' An empty tag is passed as the connection, and no mesh points are registered
                    ' for this row.
                    SupportElements.Add(New FEembededpilerow(SUP.x1, SUP.z1, SUP.x2, SUP.z2, SUP.S, KSI, EI, Iy, Iz, Steel, SUP.MyPile.PileIsFixed, SUP.Lfree, ""))
                    SupportElements(SupportElements.Count - 1).addTAG(SUP.Tag)
                    SupportElements(SupportElements.Count - 1).createMeshRefinement(meshSup)

                End If

            End If
        Next
    End Sub


End Class
End Namespace
