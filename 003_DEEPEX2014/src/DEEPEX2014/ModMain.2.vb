Option Strict Off
Option Explicit On

Imports System.Linq
Imports ClipperLib
Imports Clipper2Lib
Imports MathNet.Numerics.LinearAlgebra.Double
Imports MathNet.Numerics.LinearAlgebra
Imports clipper = ClipperLib.Clipper
Imports ClipperLib.Clipper
Imports ClipperLib.Paths
Imports DEEPEX2014.MOD_DesignSectionClass.DesignSection
Imports DEEPEX2014.MOD_StripSurcharges

Namespace DEEPEX2014
Partial Module ModMain

    Public Sub AdjustSurfaceSurcharge(ByRef MyS As Surcharge, ByRef MyST As List(Of StageHolder), ByRef DS As DesignSection)

        'check if surcharge starts to the left of the wall
        Dim I As Integer
        Dim NST As Integer = MyST.Count - 1
        If NST > 0 Then
            For I = 0 To NST
                ' MaxX is the point 75% of the way from x(0) to x(1). For example, x(0)=2 and
                ' x(1)=6 give MaxX=5, so the strip counts as left of a wall at X=5 even though it
                ' ends at 6.
                Dim MaxX As Double = MyS.x(0) + 0.75 * (MyS.x(1) - MyS.x(0))
                ' The left test runs first, and the first stage that matches decides the side for
                ' every stage. If no stage matches, the surcharge is left unchanged.
                If MaxX <= MyST(I).MyWall.X Then   'set load on left face of wall
                    AdjustSurfaceSurcharge(MyS, MyST(I), DS, True)
                    Exit For
                ElseIf MyS.x(1) > MyST(I).MyWall.X And MyS.x(1) <= MyST(I).S(0).GetRightXLimit Then      'set load on right wall face
                    AdjustSurfaceSurcharge(MyS, MyST(I), DS, False)
                    Exit For
                End If
            Next
        Else
            'find the stage for which the surcharge is to the left of the wall
            I = 0
            ' With a single stage, only the start x(0) is compared with the wall, not the 75%
            ' point.
            If MyS.x(0) < MyST(I).MyWall.X Then
                AdjustSurfaceSurcharge(MyS, MyST(I), DS, True)
            Else
                AdjustSurfaceSurcharge(MyS, MyST(I), DS, False)
            End If
        End If

    End Sub

    Public Sub AdjustSurfaceSurcharge(ByRef MyS As Surcharge, ByRef MyST As StageHolder, ByRef DS As DesignSection, ByVal OptToTheLeft As Boolean)

        Dim I As Integer

        ' The loop runs to GetNumberOfStages inclusive, so S and Q must each hold that count plus
        ' one entries.
        For I = 0 To DS.GetNumberOfStages
            If OptToTheLeft Then
                If MyS.IsFieldSurcharge Then
                    ' A field surcharge is stretched over the whole left surface, from its first
                    ' point to its last.
                    MyS.X1 = MyST.S(I).SurfaceL(0).X
                    MyS.X2 = MyST.S(I).SurfaceL(MyST.S(I).SurfaceL.GetUpperBound(0)).X
                    MyS.Q(I).Z1 = SurfaceElevationAtX(MyST.S(I).SurfaceL, MyS.x(0))
                    MyS.Q(I).Z2 = SurfaceElevationAtX(MyST.S(I).SurfaceL, MyS.x(1))
                Else
                    ' This case applies when the strip runs past the last point of the left
                    ' surface.
                    If MyS.x(1) > MyST.S(I).SurfaceL(MyST.S(I).SurfaceL.GetUpperBound(0)).X Then
                        If MyST.S(I).BaseWallIsActive Then
                            ' X1 is kept at least 0.5 left of x(1). The elevations below still use
                            ' x(0) and x(1), not X1 and X2.
                            MyS.X1 = Math.Min(MyS.x(0), MyS.x(1) - 0.5)
                            If MyS.IsActive(I) Then
                                MyS.X2 = MyST.S(I).SurfaceL(MyST.S(I).SurfaceL.GetUpperBound(0)).X           'set X2 too
                            End If
                            MyS.Q(I).Z1 = SurfaceElevationAtX(MyST.S(I).SurfaceL, MyS.x(0))       'active loads on base wall do not affect the surface, so compute surface loads without active loads
                            MyS.Q(I).Z2 = SurfaceElevationAtX(MyST.S(I).SurfaceL, MyS.x(1))
                        Else
                            MyS.Q(I).Z1 = Y_SurfaceGeneral(I, MyS.x(0), DS, Project3D)
                            MyS.Q(I).Z2 = Y_SurfaceGeneral(I, MyS.x(1), DS, Project3D)
                        End If
                    Else
                        MyS.Q(I).Z1 = Y_SurfaceGeneral(I, MyS.x(0), DS, Project3D)  'this is the general case, where surcharges have no physical sense.
                        MyS.Q(I).Z2 = Y_SurfaceGeneral(I, MyS.x(1), DS, Project3D)
                    End If
                End If
            Else
                If MyS.IsFieldSurcharge Then
                    MyS.X1 = MyST.S(I).SurfaceR(0).X
                    MyS.X2 = MyST.S(I).SurfaceR(MyST.S(I).SurfaceR.GetUpperBound(0)).X
                    MyS.Q(I).Z1 = SurfaceElevationAtX(MyST.S(I).SurfaceR, MyS.x(0))
                    MyS.Q(I).Z2 = SurfaceElevationAtX(MyST.S(I).SurfaceR, MyS.x(1))
                Else
                    If MyST.S(I).BaseWallIsActive Then
                        MyS.X1 = Math.Max(MyS.x(0), MyST.S(I).SurfaceR(0).X)        'this Checks if the surcharge is to the left of the base wall toe: its elevation is then computed on the surface to the left
                        ' X2 is kept at least 0.5 right of x(0), so the strip never has zero
                        ' width.
                        MyS.X2 = Math.Max(MyS.x(1), MyS.x(0) + 0.5)           'this Checks if the surcharge is to the left of the base wall toe: its elevation is then computed on the surface to the left
                        MyS.Q(I).Z1 = SurfaceElevationAtX(MyST.S(I).SurfaceR, MyS.x(0))
                        MyS.Q(I).Z2 = SurfaceElevationAtX(MyST.S(I).SurfaceR, MyS.x(1))
                    Else
                        MyS.Q(I).Z1 = Y_SurfaceGeneral(I, MyS.x(0), DS, Project3D)
                        MyS.Q(I).Z2 = Y_SurfaceGeneral(I, MyS.x(1), DS, Project3D)
                    End If
                End If
            End If
        Next

    End Sub

    Public Sub Remove_BAD_SurfaceSurcharges(ByRef MyS As List(Of Surcharge), ByRef DS As DesignSection)

        If MyS.Count = 0 Then Exit Sub

        Dim I As Integer, K As Integer
        Dim NStag As Integer = DS.GetNumberOfStages()
        Dim NSurchs As Integer = MyS.Count - 1
        ' RemoveThis gets one flag per surcharge, indexed 0 to NSurchs.
        Dim RemoveThis(NSurchs) As Boolean
        Dim NWalls As Integer = DS.GetNumberOfWalls()

        If NWalls = 0 Then Exit Sub

        'disactivate
        For I = 0 To NSurchs
            If MyS(I).IsSurface And Not MyS(I).IsOnWall Then
                For K = 0 To NStag
                    ' A strip is kept when it lies wholly left of the first wall, wholly between
                    ' the first two walls, or wholly right of the second wall. Otherwise it
                    ' straddles a wall and is removed. This reads Staging(1), so it needs at least
                    ' two staging entries.
                    If MyS(I).x(1) <= DS.Staging(0).MyWall.X Then
                    ElseIf MyS(I).x(0) > DS.Staging(0).MyWall.X And MyS(I).x(1) <= DS.Staging(1).MyWall.X Then
                    ElseIf MyS(I).x(0) > DS.Staging(1).MyWall.X And MyS(I).x(1) > DS.Staging(1).MyWall.X Then
                    Else
                        RemoveThis(I) = True
                    End If
                Next
            End If
        Next
        'erase completely, the definition is no longer of the surcharge type
        For I = NSurchs To 0 Step -1
            If RemoveThis(I) Then Erase_Surcharge(I, MyS)
        Next


    End Sub

    Public Sub ActivateSurcharge(ByRef MyS As Surcharge, ByVal MyVal As Boolean, ByVal N1 As Integer, ByVal N2 As Integer)

        Dim I As Integer

        For I = N1 To N2
            ' Any exception here, such as an index past the end of Q, is swallowed, so stages out
            ' of range are skipped silently.
            Try
                MyS.Q(I).IsActive = MyVal
            Catch
            End Try
        Next
    End Sub

    Public Sub SetDefaultLineLoads(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)

    End Sub

    Public Sub RedimMyLineLoads(ByRef L() As LineLoad, ByRef nSTages1 As Integer)


        ' This shrinks the array to its single element 0 and keeps that element's data. Its
        ' per-stage arrays get indices 0 to nSTages1.
        ReDim Preserve L(0)
        ReDim Preserve L(0).IsActive(nSTages1)
        ReDim Preserve L(0).Z(nSTages1)
        ReDim Preserve L(0).Px(nSTages1)
        ReDim Preserve L(0).Pz(nSTages1)
        L(0).IsElastic = True
        L(0).name = 0

    End Sub

    Public Sub AdjustSurfaceLineLoad(ByRef MyL As LineLoad, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
        If Not MyL.IsSurface Then Exit Sub
        Dim I As Integer

        For I = 0 To DS.GetNumberOfStages
            MyL.Z(I) = Y_SurfaceGeneral(I, MyL.X, DS, P3)
        Next

    End Sub

    Public Sub ActivateLineLoad(ByRef MyL As LineLoad, ByVal MyVal As Boolean, ByVal N1 As Integer, ByVal N2 As Integer)
        Dim I As Integer

        For I = N1 To N2
            Try
                MyL.IsActive(I) = MyVal
            Catch
            End Try
        Next


    End Sub

    Public Function SurfaceElevationAtX(ByVal MySL() As Dpoint, ByVal MyX As Double) As Double
        Dim I As Integer
        Dim m As Double

        ' This is linear interpolation over points sorted by X. For points (0,10) and (10,5) with
        ' X=4, the result is 10 - 0.5*4 = 8. An X left of the first point returns the first
        ' point's Y, and an X right of the last returns the last point's Y.
        SurfaceElevationAtX = MySL(0).Y
        Dim N As Integer = MySL.GetUpperBound(0)
        ' The last point needs its own test because each interval excludes its upper end.
        If MyX >= MySL(N).X Then
            SurfaceElevationAtX = MySL(N).Y

        Else
            For I = 0 To N - 1
                If MyX >= MySL(I).X And MyX < MySL(I + 1).X Then
                    Try
                        m = (MySL(I + 1).Y - MySL(I).Y) / (MySL(I + 1).X - MySL(I).X)        'the surface slope
                    Catch msg As Exception
                        m = 0
                    End Try
                    SurfaceElevationAtX = MySL(I).Y + m * (MyX - MySL(I).X)
                    Exit For
                End If
            Next
        End If

    End Function

    Public Sub AdjustSurfaceLoads(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)

        ' Surcharges, line loads and footings each have their own Try block, so an error in one
        ' still lets the others update. Errors are discarded without notice.
        Try
            If DS.Surcharges.Count = 0 Then Exit Try

            Dim I As Integer, K As Integer

            For K = 0 To DS.Surcharges.Count - 1
                If DS.Surcharges(K).IsSurface Then
                    AdjustSurfaceSurcharge(DS.Surcharges(K), DS)
                End If
            Next
        Catch msg As Exception
        End Try

        Try

            Dim I As Integer, K As Integer

            For K = 0 To DS.LineLoads.Count - 1
                If DS.LineLoads(K).IsSurface Then
                    AdjustSurfaceLineLoad(DS.LineLoads(K), DS, P3)
                End If
            Next
        Catch msg As Exception
        End Try

        Try
            Dim I As Integer
            For I = 0 To P3.Footings.Count - 1
                P3.Footings(I).AdjustFootingLevel(DS, P3)
            Next
        Catch msg As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Redimensionamento del vettore degli steps per il generico LineLoad
    ''' </summary>
    Public Sub RedimLineLoad(ByRef L As LineLoad, ByRef nSTages1 As Integer)
        ' Preserve keeps the existing values. Indices run from 0 to nSTages1.
        ReDim Preserve L.IsActive(nSTages1)
        ReDim Preserve L.Z(nSTages1)
        ReDim Preserve L.Px(nSTages1)
        ReDim Preserve L.Pz(nSTages1)
    End Sub


End Module
End Namespace
