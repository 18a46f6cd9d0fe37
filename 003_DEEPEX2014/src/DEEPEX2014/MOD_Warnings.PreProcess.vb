' Runs pre-analysis checks on one design section and collects the resulting warnings in that
' section's own list, using a shared standard warning list as the source of message definitions.
' PerformPreWarningTests calls a fixed sequence of check routines: boring soils, mesh density,
' wall friction, tiebacks, cantilever, per-wall and per-stage water and classical checks,
' settlement, and axial support. Each check sits in its own Try block, so an exception in one is
' swallowed and the rest still run.
Namespace DEEPEX2014
Partial Module MOD_Warnings
#Region "Pre-Warnings"
    Public StandardWarnings As New List(Of Warning)
    Public StabilityWarningDX As String = "Critical issue with the deep excavation stability analysis located (502)."

    Public Sub SetStandardWarnings(ByRef W As List(Of Warning), ByRef MyU As Integer, ByRef U() As UnitConversion, ByRef LanguageNo As Integer)
        ' W is ByRef, so the caller's variable is pointed at a new list filled for the chosen
        ' language and unit system.
        W = New List(Of Warning)
        Warning.LoadWarnings(LanguageNo, W, MyU, U)
    End Sub

    Public Sub PerformPreWarningTests(ByRef DS As DesignSection, ByRef STW As List(Of Warning), ByRef DS_Index As Integer, ByVal ResetWarningsB As Boolean, ByRef P3 As Project3D_Deep)
        Dim i As Integer
        Dim j As Integer = -1
        Dim sidxB As Integer
        ' Without a reset, new warnings are appended after those already in the section; with a
        ' reset, the list is emptied first.
        If ResetWarningsB = False Then
            j = DS.MyWarnings.Count - 1
        Else
            DS.MyWarnings.Clear()
        End If
        Dim MyUnits As Integer = DS.ProjectInfo.UnitSystem
        '********************************************************************************
        Try
            Warnings_Boring_PRE(P3.Borings(DS.BoringIndex), P3.Soils, DS.MyWarnings, DS.UseConventional, DS.UseSprings, DS_Index, -1, STW)
        Catch ex As Exception
        End Try
        Try
            Warnings_MeshDensity_Nodes(DS, DS.MyWarnings, STW, DS_Index)
        Catch ex As Exception

        End Try
        Try
            Warnings_WallFriction(DS, DS.MyWarnings, STW, DS_Index)
        Catch ex As Exception

        End Try
        Try
            Warnings_TiebackSections(DS, P3.Tiebacks, DS.MyWarnings, STW, DS_Index)
        Catch ex As Exception

        End Try
        Try
            Warnings_TiebackSupportsLfree(DS, DS_Index, DS.MyWarnings, STW, P3.Soils, P3.Borings(DS.BoringIndex), P3)
        Catch ex As Exception

        End Try
        Try
            Warnings_Cantilever(DS, DS.MyWarnings, STW, DS_Index)
        Catch ex As Exception

        End Try
        ' Both loop bounds are inclusive, so indices run from 0 up to and including the returned
        ' values; an exception for any wall and stage pair only skips that pair.
        For i2 As Integer = 0 To DS.GetNumberOfWalls
            For sidxB = 0 To DS.GetNumberOfStages()
                Try
                    Warnings_WaterChecks(sidxB, DS.Staging(i2).S, DS.MyWarnings, STW, DS_Index, i2)
                Catch ex As Exception

                End Try
                Try
                    ' Classical-assumption checks apply only to conventional analysis and receive
                    ' a single stage, while the water checks receive the whole stage array plus
                    ' the stage index.
                    If DS.UseConventional = True Then
                        Warnings_ClassicalAssumptions(sidxB, DS.Staging(i2).S(sidxB), DS.MyWarnings, STW, DS_Index, i2, DS)
                    End If
                Catch ex As Exception

                End Try
            Next
        Next
        Try
            Warnings_Settlement(DS, DS.MyWarnings, STW, DS_Index, P3.Borings(DS.BoringIndex), P3)
        Catch ex As Exception

        End Try
        Try
            Warnings_SupportWallAxial(DS, DS.MyWarnings, STW, DS_Index)
        Catch ex As Exception

        End Try

    End Sub

    Public Sub Warnings_Boring_PRE(ByRef MyB As Boring, ByRef SL As List(Of Soil), ByRef W As List(Of Warning), ByRef UseClassic As Boolean,
                               ByRef UseSprings As Boolean, ByRef DS_Index As Integer, ByRef nWall As Integer, ByRef STW As List(Of Warning))
        Dim j As Integer = -1
        Dim i As Integer
        j = W.Count - 1
        Try
            ' Layers are read from index 1 through Nlayers; each layer's LayerIndx both selects
            ' the soil from SL and is passed on as its identifier.
            For i = 1 To MyB.Nlayers
                Try
                    Warnings_Soil(SL(MyB.MyLayers(i).LayerIndx), W, STW, UseClassic, UseSprings, DS_Index, MyB.MyLayers(i).LayerIndx)
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try

    End Sub

#End Region
End Module
End Namespace
