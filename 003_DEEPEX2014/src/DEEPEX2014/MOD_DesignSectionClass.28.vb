' Classifies a design section's layout and builds plain-text descriptions of its walls, ground
' surface and supports. The classifiers read wall tops and surface levels held per wall in
' Staging, at the stage index returned by GetNumberOfStages. They then scan Supports for one
' joining wall index 0 to end wall index 1. Staging is indexed from 0 through the value of
' GetNumberOfWalls inclusive, which every loop here assumes. GenerateCoordinateDescriptions picks
' a wording from the surface slopes and appends the point list built by
' GenerateCoordinateConditionsAllPoints.
Option Strict Off

Imports System.Math
Imports Newtonsoft.Json
Imports MathNet.Numerics
Imports MOD_StageClass.Stage
Imports MOD_Walls
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_RT_WALL
Imports DEEPEX2014.MOD_StageHolders
Imports DEEPEX2014.MODSectionResults
Imports DEEPEX2014.MODsoillayers
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_Supports
Imports DxfReader
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection

        ''' <summary>
        ''' Returns True if excavation is conducted in tiers
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function IsTieredExcavation() As Boolean
            Dim nw As Integer = GetNumberOfWalls()
            If nw = 0 Then Return False
            Dim z0 = Staging(0).MyWall.Top
            Dim n = GetNumberOfStages()
            Dim el1 = GetExcavationLevel(0, n)
            ' When the first wall's final excavation level is at or above its top, nothing is dug
            ' at that wall, so the section cannot be tiered.
            If el1 >= z0 Then Return False
            For i = 1 To nw
                ' A failure reading one wall's level is swallowed, so that wall simply does not
                ' count toward a tier.
                Try
                    ' Rounding to 3 decimals keeps float noise from looking like a tier; e.g.
                    ' 4.0004 and 4.0001 both round to 4.0, so the comparison is False.
                    If Math.Round(GetExcavationLevel(i, n), 3) < Math.Round(el1, 3) Then
                        Return True
                    End If
                Catch ex As Exception

                End Try
            Next
            Return False
        End Function
        Public Function IsDeadManWall() As Boolean
            ' With On Error Resume Next, a failing statement is skipped and execution continues on
            ' the next line, so a missing stage or wall does not raise.
            On Error Resume Next
            Dim nw As Integer = GetNumberOfWalls()
            If nw = 0 Then Return False
            ' Only exactly two staging entries, indices 0 and 1, are examined.
            If nw > 1 Then Return False
            Dim Z0 = Staging(0).MyWall.Top
            Dim n = GetNumberOfStages()
            Dim Z1 = Staging(0).S(n).GetSurfaceELright()
            Dim z2 = Staging(1).S(n).GetSurfaceELright()
            ' The first wall's right-side surface at the final stage must be at or above the
            ' second wall's, and the first wall's top no higher than that surface.
            If Z1 < z2 Then Return False
            If Z0 > Z1 Then Return False
            If Supports.Count = 0 Then Return False
            For i = 0 To Supports.Count - 1
                ' Any rigid, elastic or strut support running from wall index 0 to end wall index
                ' 1 qualifies.
                If Supports(i).Type = supportTypeName.RigidSupport Or Supports(i).Type = supportTypeName.ElasticSupport Or Supports(i).Type = supportTypeName.Strutshore Then
                    If Supports(i).WallIndex = 0 And Supports(i).WallIndexEnd = 1 Then
                        Return True
                    End If
                End If
            Next

            Return False
        End Function
        ''' <summary>
        ''' Returns True if the two walls are tied together as a bin type wall
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function IsBinType() As Boolean
            On Error Resume Next
            Dim nw As Integer = GetNumberOfWalls()

            If Supports.Count = 0 Then Return False
            If nw = 0 Then Return False
            If nw > 1 Then Return False
            Dim Z0L = Staging(0).MyWall.Top
            Dim Z0R = Staging(1).MyWall.Top
            Dim n = GetNumberOfStages()
            Dim Z1L = Staging(0).S(n).GetSurfaceELleft()
            Dim Z2R = Staging(1).S(n).GetSurfaceELright()
            Dim Z1R = Staging(0).S(n).GetSurfaceELright()
            Dim Z2L = Staging(1).S(n).GetSurfaceELleft()
            ' At the final stage the first wall's left surface must be no higher than its right,
            ' and the second wall the reverse.
            If Z1L > Z1R Then Return False
            If Z2R > Z2L Then Return False
            Dim bError = False
            For Each sp In Supports
                ' Unlike IsDeadManWall, strut supports do not count here; only a rigid or elastic
                ' support from wall 0 to wall 1 gives True.
                If sp.Type = supportTypeName.RigidSupport Or sp.Type = supportTypeName.ElasticSupport Then
                    If sp.WallIndex = 0 And sp.WallIndexEnd = 1 Then
                        bError = True
                    End If
                End If
            Next
            Return bError
        End Function
        Public Function GetSupportMethodDescription() As List(Of String)
            Dim t As New List(Of String)
            If Supports.Count = 0 Then
                t.Add("cantilever excavation")
                Return t
            End If
            Dim s As String = ""
            ' The plural suffix goes on every line once the section has more than one support.
            If Supports.Count > 1 Then s = "s"
            For Each ss In Me.Supports
                Dim d As String = "Bracing method: " & ss.GetDescription(False) & s
                ' Supports with identical descriptions collapse into one line, keeping first-seen
                ' order.
                If t.Contains(d) Then Continue For
                t.Add(d)
            Next
            Return t
        End Function
        Public Function GetWallString(ByRef iw As Integer, ByRef p3 As Project3D_Deep) As String
            ' Walls using the RT_Wall model are described by general type and height; a general
            ' type not listed below yields an empty string.
            If Staging(iw).MyWall.UseRT_Wall Then
                Dim t = Staging(iw).RT_Wal
                Select Case t.GeneralType
                    Case RT_WALL_TYPE.GRAVITY
                        Return "Gravity wall with height= " & t.H
                    Case RT_WALL_TYPE.PIER_TYPE_GRAVITY
                        Return "Pier type gravity wall with height= " & t.H
                    Case RT_WALL_TYPE.PILE_SUPPORTED_ABUTMENT
                        Return "Pile supported abutment with height= " & t.H
                    Case RT_WALL_TYPE.QUAY_WITH_OPEN_CELLS
                        Return "Quay wall with open cells with height= " & t.H
                    Case RT_WALL_TYPE.SEGMENTAL_BLOCK_WALL
                        Return "Segmental block wall with height= " & t.H

                End Select
                Return ""
            End If
            ' Other walls are described from the project's wall section selected by this wall's
            ' MyWallIndex.
            Return RETURN_WallString(p3.WallSections(MyWall(iw).MyWallIndex), " ", ProjectInfo.UnitSystem, ProjectInfo, False, Me, 0, iw, False, p3, Nothing)


        End Function

        ''' <summary>
        ''' Generates a description that describes the ground surface
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <returns></returns>
        ''' <remarks>2022-04-08</remarks>
        Public Function GenerateCoordinateConditionsAllPoints(ByRef MyN As Integer) As String
            Dim t As String = ""
            Dim cnt As Integer = 0
            Dim nw = GetNumberOfWalls()
            ' Numbering runs on across walls: e.g. two walls with two left points each and three
            ' right points on the last give Points 1–2, the Wall 1 line, Points 3–4, the Wall 2
            ' line, Points 5–7.
            For i = 0 To nw
                For j = 0 To Staging(i).S(MyN).SurfaceL.GetUpperBound(0)
                    cnt += 1
                    ' Coordinates are rounded to 3 decimals and the Y value is reported as z.
                    t += "Point " & cnt & ": x= " & Math.Round(Staging(i).S(MyN).SurfaceL(j).X, 3) & ", z= " &
                       Math.Round(Staging(i).S(MyN).SurfaceL(j).Y, 3) & vbCrLf
                Next

                t += "Wall " & i + 1 & " starts at last x coordinate" & vbCrLf
            Next
            ' Only the last wall's right-side surface is listed, closing the profile.
            For j = 0 To Staging(nw).S(MyN).SurfaceR.GetUpperBound(0)
                cnt += 1
                t += "Point " & cnt & ": x= " & Math.Round(Staging(nw).S(MyN).SurfaceR(j).X, 3) & ", z= " &
                       Math.Round(Staging(nw).S(MyN).SurfaceR(j).Y, 3) & vbCrLf
            Next
            Return t
        End Function
        ''' <summary>
        ''' Describes the ground surface in the current situation
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="addDescribe"></param>
        ''' <returns></returns>
        Public Function GenerateCoordinateDescriptions(ByRef MyN As String, addDescribe As String) As String
            ' MyN arrives as a String and is used as a stage index; Option Strict Off allows the
            ' implicit conversion.
            Dim nw = GetNumberOfWalls()
            Dim b As New List(Of Boolean)
            Dim al As New List(Of Double)
            Dim alfaSum As Double
            Dim al0 As Double
            '  getThe first and test if the system equals zero or not
            For i = 0 To nw
                ' Each wall's slope is checked with True, and the last wall once more with False;
                ' the angle left in al0 after each call is added by absolute value.
                b.Add(SingleStageSurfaceAlpha(al0, Staging(i).S(MyN), True))
                al.Add(al0)
                alfaSum = alfaSum + Math.Abs(al0)
            Next
            b.Add(SingleStageSurfaceAlpha(al0, Staging(nw).S(MyN), False))
            al.Add(al0)
            alfaSum = alfaSum + Math.Abs(al0)
            ' A total that rounds to zero at 3 decimals means every checked slope is flat, which
            ' takes precedence over the irregular check.
            If Math.Round(alfaSum, 3) = 0 Then Return addDescribe & " ground surface is horizontal"
            ' Any False from the slope checks makes the surface irregular; otherwise the slopes
            ' count as uniform, and both cases append the same point list.
            If b.Contains(False) Then
                Return addDescribe & " ground surface is irregular:" & vbCrLf & GenerateCoordinateConditionsAllPoints(MyN)
            End If
            Return addDescribe & " ground surface with uniform slope angles:" & vbCrLf & GenerateCoordinateConditionsAllPoints(MyN)
        End Function
        Public Function GenerateSupportDetailedStagingDescription() As List(Of String)
            ' Returns Nothing rather than an empty list when there are no supports, so callers
            ' must test for it.
            If Supports.Count = 0 Then Return Nothing
            Dim t As New List(Of String)
            For Each s In Supports
                Dim si = s.ReturnFirstActiveStage()
                ' A negative first active stage means the support never becomes active, so it is
                ' left out.
                If si < 0 Then Continue For
                Dim f = ""
                ' The deactivation text for that stage is appended straight after the stage
                ' number.
                f = s.GetDescription(True) & " active from stage " & si & s.ReturnDeactivatedAfterInteger(si)
                t.Add(f)
            Next

            Return t
        End Function

    End Class
End Module
End Namespace
