' Reads the per-stage text result files of a soil finite-element analysis into the ResultTriangle
' list of this interactor. Each importer builds a file name from the folder, the stage index plus
' one and, for the dynamic variants, a time index, then splits each line on spaces and tabs.
' Element files (stress, discharge, Lode angle, failure ratio, yielding, state) hold one line per
' triangle, read in triList order. Node files (head, pressure suction, displacements) are first
' loaded into an array whose row is the node ID, then gathered into each triangle's three corner
' slots, with slot 3 holding their average. ImportSoilHead adds the Szz values already stored in
' the triangles, so the stress import has to run before it.
Imports TriangleNet.Geometry

Namespace DEEPEX2014
Partial Class systematicInteractor
    'Soil code
    Public Sub ImportSoilStress(url As String, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle))
        ' Fills the stresses and Pexces values of each active triangle from the stage's stress
        ' file and then calls extrapolateInNodes on it. Triangles already inactive are left
        ' unchanged.
        Dim i As Integer
        ' For stg = 0 this opens url/OUTstress1.txt, so stage files are numbered from 1.
        Dim fileurl As String = url & "/OUTstress" & stg + 1 & ".txt"
        Using oSr As New System.IO.StreamReader(fileurl)
            Dim line() As String
            For i = 0 To triList.Count - 1
                ' A line is consumed for every triangle, active or not, so file line i always
                ' belongs to triList(i). If the file has fewer lines than the list, ReadLine
                ' returns Nothing and Split throws.
                line = oSr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If triList(i).active Then
                    ' At least 16 tokens are required, and extra tokens are ignored. Token 0 is
                    ' not used. Tokens 1-9 are the Sxx, Szz and Sxz triples for slots 0, 1 and 2.
                    ' Tokens 10-15 are the six Pexces values. Each token is converted implicitly
                    ' to the field type, so a non-numeric token throws.
                    If line.GetUpperBound(0) >= 15 Then
                        triList(i).Sxx(0) = line(1)
                        triList(i).Szz(0) = line(2)
                        triList(i).Sxz(0) = line(3)
                        triList(i).Sxx(1) = line(4)
                        triList(i).Szz(1) = line(5)
                        triList(i).Sxz(1) = line(6)
                        triList(i).Sxx(2) = line(7)
                        triList(i).Szz(2) = line(8)
                        triList(i).Sxz(2) = line(9)
                        triList(i).Pexces(0) = line(10)
                        triList(i).Pexces(1) = line(11)
                        triList(i).Pexces(2) = line(12)
                        triList(i).Pexces(3) = line(13)
                        triList(i).Pexces(4) = line(14)
                        triList(i).Pexces(5) = line(15)
                        'Trial weighted method
                        triList(i).extrapolateInNodes()
                    Else
                        ' A short line switches the triangle off. The stress, discharge, Lode
                        ' angle and failure ratio importers all skip inactive triangles
                        ' afterwards.
                        triList(i).active = False
                    End If
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Same parsing and deactivation rules as ImportSoilStress, but it reads the file for one time
    ''' step. For example, stg = 1 and timeIndex = 4 open OUTstress2time4.txt.
    ''' </summary>
    Public Sub ImportSoilStressDyn(url As String, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle), ByRef timeIndex As Integer)
        Dim i As Integer
        Dim fileurl As String = url & "/OUTstress" & stg + 1 & "time" & timeIndex & ".txt"
        Using oSr As New System.IO.StreamReader(fileurl)
            Dim line() As String
            For i = 0 To triList.Count - 1
                line = oSr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If triList(i).active Then
                    If line.GetUpperBound(0) >= 15 Then
                        triList(i).Sxx(0) = line(1)
                        triList(i).Szz(0) = line(2)
                        triList(i).Sxz(0) = line(3)
                        triList(i).Sxx(1) = line(4)
                        triList(i).Szz(1) = line(5)
                        triList(i).Sxz(1) = line(6)
                        triList(i).Sxx(2) = line(7)
                        triList(i).Szz(2) = line(8)
                        triList(i).Sxz(2) = line(9)
                        triList(i).Pexces(0) = line(10)
                        triList(i).Pexces(1) = line(11)
                        triList(i).Pexces(2) = line(12)
                        triList(i).Pexces(3) = line(13)
                        triList(i).Pexces(4) = line(14)
                        triList(i).Pexces(5) = line(15)
                        'Trial weighted method
                        triList(i).extrapolateInNodes()
                    Else
                        triList(i).active = False
                    End If
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Reads corner discharges for active triangles. If the stage file is absent, it returns and
    ''' leaves every triangle unchanged.
    ''' </summary>
    Public Sub ImportSoilDischarge(url As String, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle))
        Dim i As Integer
        Dim fileurl As String = url & "/OUTdischarge" & stg + 1 & ".txt"
        If Not My.Computer.FileSystem.FileExists(fileurl) Then
            Return
        End If
        Using oSr As New System.IO.StreamReader(fileurl)
            Dim line() As String
            For i = 0 To triList.Count - 1
                line = oSr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If triList(i).active Then
                    ' Exactly 7 tokens are required: token 0, then qx and qy for each of the three
                    ' slots. A line with extra tokens also deactivates the triangle, unlike the
                    ' stress file, which accepts extras.
                    If line.GetUpperBound(0) = 6 Then
                        triList(i).qx(0) = line(1)
                        triList(i).qy(0) = line(2)
                        triList(i).qx(1) = line(3)
                        triList(i).qy(1) = line(4)
                        triList(i).qx(2) = line(5)
                        triList(i).qy(2) = line(6)

                        'Trial weighted method
                        triList(i).extrapolateInNodesDischarge()
                    Else
                        triList(i).active = False
                    End If
                End If
            Next
        End Using

    End Sub


    ''' <summary>
    ''' Reads three Lode angle values per active triangle. If the file is missing, it returns and
    ''' changes nothing. The line must have exactly 4 tokens, otherwise the triangle is deactivated.
    ''' </summary>
    Public Sub ImportLodeAngle(url As String, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle))
        Dim i As Integer
        Dim fileurl As String = url & "/OUTlodeAngle" & stg + 1 & ".txt"
        If Not My.Computer.FileSystem.FileExists(fileurl) Then
            Return
        End If
        Using oSr As New System.IO.StreamReader(fileurl)
            Dim line() As String
            For i = 0 To triList.Count - 1
                line = oSr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If triList(i).active Then
                    If line.GetUpperBound(0) = 3 Then
                        triList(i).lodeAngle(0) = line(1)
                        triList(i).lodeAngle(1) = line(2)
                        triList(i).lodeAngle(2) = line(3)

                        'Trial weighted method
                        triList(i).extrapolateInNodesLodeAngle()
                    Else
                        triList(i).active = False
                    End If
                End If
            Next
        End Using

    End Sub

    ''' <summary>
    ''' Same rules as ImportLodeAngle: an absent file is skipped, and the line must have exactly 4
    ''' tokens, with tokens 1-3 going into failRatio slots 0-2.
    ''' </summary>
    Public Sub ImportFailRatio(url As String, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle))
        Dim i As Integer
        Dim fileurl As String = url & "/OUTfailureRatio" & stg + 1 & ".txt"
        If Not My.Computer.FileSystem.FileExists(fileurl) Then
            Return
        End If
        Using oSr As New System.IO.StreamReader(fileurl)
            Dim line() As String
            For i = 0 To triList.Count - 1
                line = oSr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If triList(i).active Then
                    If line.GetUpperBound(0) = 3 Then
                        triList(i).failRatio(0) = line(1)
                        triList(i).failRatio(1) = line(2)
                        triList(i).failRatio(2) = line(3)

                        'Trial weighted method
                        triList(i).extrapolateInNodesFailureratio()
                    Else
                        triList(i).active = False
                    End If
                End If
            Next
        End Using

    End Sub

    ''' <summary>
    ''' Builds corner heads, pore pressures and total vertical stress for each triangle from a
    ''' node-wise head file. Only the first token of each line is used.
    ''' </summary>
    Public Sub ImportSoilHead(url As String, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef dsindex As Integer)
        ' There is one more row than nodes because file line n (0-based) is stored in row n + 1,
        ' to be matched against Point.ID. Row 0 stays zero. Column 1 is not filled here.
        Dim Soilresults(Me.Nodes.Count, 1) As Double
        Dim Nums As Integer
        Dim fileurl As String = url & "/OUThead" & stg + 1 & ".txt"
        ' No existence check is made here, so a missing head file throws from the constructor,
        ' unlike the pressure-suction import.
        Dim oSr As New System.IO.StreamReader(fileurl)
        Dim line() As String
        For Nums = 0 To Me.Nodes.Count - 1
            Try
                ' Errors are swallowed per node, so an unreadable line, or every line past the end
                ' of the file, leaves that node's row at 0.
                line = oSr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                Soilresults(Nums + 1, 0) = line(0)
            Catch ex As Exception
            End Try
        Next
        oSr.Close()

        'evaluate moisture content and pressure within elements
        For Nums = 0 To Me.SoilElements.Count - 1
            Try
                ' Triangle Nums is taken to match soil element Nums, and the loop runs over
                ' SoilElements.Count, not triList.Count. Any error skips the rest of that
                ' triangle, leaving the slots after the failure unchanged.
                triList(Nums).Head(0) = Soilresults(CType(triList(Nums).Nodei, TriangleNet.Geometry.Point).ID, 0)
                triList(Nums).Head(1) = Soilresults(CType(triList(Nums).nodej, TriangleNet.Geometry.Point).ID, 0)
                triList(Nums).Head(2) = Soilresults(CType(triList(Nums).nodek, TriangleNet.Geometry.Point).ID, 0)
                triList(Nums).Head(3) = (triList(Nums).Head(0) + triList(Nums).Head(1) + triList(Nums).Head(2)) / 3
            Catch ex As Exception
            End Try
        Next

        ' Held as Object, so the multiplications below are late-bound.
        Dim gwconvdim2 As Object = DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
        For Nums = 0 To Me.SoilElements.Count - 1
            Try
                ' Pressure is the negated head above the node's Y times this factor. For example,
                ' head 5, Y 2 and factor 10 give -(5 - 2) * 10 = -30.
                triList(Nums).Pressure(0) = -(triList(Nums).Head(0) - CType(triList(Nums).Nodei, TriangleNet.Geometry.Point).Y) * gwconvdim2
                triList(Nums).Pressure(1) = -(triList(Nums).Head(1) - CType(triList(Nums).nodej, TriangleNet.Geometry.Point).Y) * gwconvdim2
                triList(Nums).Pressure(2) = -(triList(Nums).Head(2) - CType(triList(Nums).nodek, TriangleNet.Geometry.Point).Y) * gwconvdim2
                triList(Nums).Pressure(3) = (triList(Nums).Pressure(0) + triList(Nums).Pressure(1) + triList(Nums).Pressure(2)) / 3
            Catch ex As Exception
            End Try
        Next
        For Nums = 0 To Me.SoilElements.Count - 1
            Try
                ' Szztot adds pressure to the stored Szz slots. The slot-3 sum uses Szz(3), which
                ' this file never writes, so it depends on what the stress import left there.
                triList(Nums).Szztot(0) = triList(Nums).Pressure(0) + triList(Nums).Szz(0)
                triList(Nums).Szztot(1) = triList(Nums).Pressure(1) + triList(Nums).Szz(1)
                triList(Nums).Szztot(2) = triList(Nums).Pressure(2) + triList(Nums).Szz(2)
                triList(Nums).Szztot(3) = triList(Nums).Pressure(3) + triList(Nums).Szz(3)
            Catch ex As Exception
            End Try
        Next
    End Sub


    ''' <summary>
    ''' Gathers node-wise suction or pressure values into PressureUn, with the same row-by-node-ID
    ''' layout as ImportSoilHead. If the file is missing, it returns without touching any triangle.
    ''' </summary>
    Public Sub ImportSoilPressureSuction(url As String, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef dsindex As Integer)
        Dim Soilresults(Me.Nodes.Count, 1) As Double
        Dim Nums As Integer
        Dim fileurl As String = url & "/OUTpressureSuction" & stg + 1 & ".txt"
        If Not My.Computer.FileSystem.FileExists(fileurl) Then
            Return
        End If
        Dim oSr As New System.IO.StreamReader(fileurl)
        Dim line() As String
        For Nums = 0 To Me.Nodes.Count - 1
            Try
                line = oSr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                Soilresults(Nums + 1, 0) = line(0)
            Catch ex As Exception
            End Try
        Next
        oSr.Close()

        'evaluate moisture content and pressure within elements
        For Nums = 0 To Me.SoilElements.Count - 1
            Try
                ' A node ID beyond the array, or a bad cast, throws and is swallowed, which skips
                ' the rest of that triangle.
                triList(Nums).PressureUn(0) = Soilresults(CType(triList(Nums).Nodei, TriangleNet.Geometry.Point).ID, 0)
                triList(Nums).PressureUn(1) = Soilresults(CType(triList(Nums).nodej, TriangleNet.Geometry.Point).ID, 0)
                triList(Nums).PressureUn(2) = Soilresults(CType(triList(Nums).nodek, TriangleNet.Geometry.Point).ID, 0)
                triList(Nums).PressureUn(3) = (triList(Nums).PressureUn(0) + triList(Nums).PressureUn(1) + triList(Nums).PressureUn(2)) / 3
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Sums per-stage nodal displacements into each triangle's ux and uz, starting after the latest
    ''' stage flagged FE_resetdisps.
    ''' </summary>
    Public Sub ImportSoilDisp(url As String, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle), ByRef Ds As MOD_DesignSectionClass.DesignSection)
        Dim resetStageIndex As Integer = 0
        ' The last flagged stage wins. For example, with stg = 3 and only stage 1 flagged,
        ' resetStageIndex is 2, so OUTdisp3.txt and OUTdisp4.txt are read.
        For rn = 0 To stg
            If Ds.Staging(0).S(rn).FE_resetdisps Then
                resetStageIndex = rn + 1
            End If
        Next

        For rn = resetStageIndex To stg
            ' Re-dimensioned for each stage, so every file is applied on its own. Rows hold node
            ' ID order, offset by one as in ImportSoilHead.
            Dim Soilresults(SoilNodeNum, 1) As Double
            Dim Nums As Integer
            Dim fileurl As String = url & "/OUTdisp" & rn + 1 & ".txt"
            Using oSr As New System.IO.StreamReader(fileurl)
                Dim line() As String
                'no need to reset displacements (total values returned)
                For Nums = 0 To SoilNodeNum - 1
                    line = oSr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    ' File values are multiplied by ConvLD. A short or unparsable line stops the
                    ' import with an error.
                    Soilresults(Nums + 1, 0) = Ds.ProjectInfo.ConvLD * line(0)
                    Soilresults(Nums + 1, 1) = Ds.ProjectInfo.ConvLD * line(1)
                Next
            End Using

            'evaluate deformations within elements
            For Nums = 0 To SoilElements.Count - 1
                Try
                    ' Values are added onto what the triangles already hold, so ux and uz equal
                    ' the plain sum over the read stages only if they start at zero. For example,
                    ' a corner with 0.002 and 0.003 from two stages ends at 0.005.
                    triList(Nums).ux(0) = triList(Nums).ux(0) + Soilresults(CType(triList(Nums).Nodei, TriangleNet.Geometry.Point).ID, 0)
                    triList(Nums).ux(1) = triList(Nums).ux(1) + Soilresults(CType(triList(Nums).nodej, TriangleNet.Geometry.Point).ID, 0)
                    triList(Nums).ux(2) = triList(Nums).ux(2) + Soilresults(CType(triList(Nums).nodek, TriangleNet.Geometry.Point).ID, 0)
                    triList(Nums).ux(3) = (triList(Nums).ux(0) + triList(Nums).ux(1) + triList(Nums).ux(2)) / 3
                    triList(Nums).uz(0) = triList(Nums).uz(0) + Soilresults(CType(triList(Nums).Nodei, TriangleNet.Geometry.Point).ID, 1)
                    triList(Nums).uz(1) = triList(Nums).uz(1) + Soilresults(CType(triList(Nums).nodej, TriangleNet.Geometry.Point).ID, 1)
                    triList(Nums).uz(2) = triList(Nums).uz(2) + Soilresults(CType(triList(Nums).nodek, TriangleNet.Geometry.Point).ID, 1)
                    triList(Nums).uz(3) = (triList(Nums).uz(0) + triList(Nums).uz(1) + triList(Nums).uz(2)) / 3
                Catch ex As Exception
                End Try
            Next
        Next
    End Sub

    ''' <summary>
    ''' Copies the second line of the stage's DynaMin stress file into S, token by token. S must
    ''' have at least as many slots as that line has tokens.
    ''' </summary>
    Public Sub ImportMaxMinStressDyna(ByRef url As String, ByRef stg As Integer, ByRef S() As Double)
        Dim oSr As New System.IO.StreamReader(url & "/OUTStress" & stg + 1 & "DynaMin.txt")
        Dim line() As String
        ' The first line is read and discarded, and only the second line's values are kept.
        line = oSr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        line = oSr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        For kk = 0 To line.GetUpperBound(0)
            S(kk) = line(kk)
        Next
        oSr.Close()
    End Sub


    ''' <summary>
    ''' Computes extreme nodal displacements for a dynamic stage: static totals plus dynamic maximum
    ''' or minimum values, reduced to six numbers in S.
    ''' </summary>
    Public Sub ImportMaxMinDispDyna(url As String, ByRef stg As Integer, ByRef Ds As MOD_DesignSectionClass.DesignSection, ByRef S() As Double)
        Dim resetStageIndex As Integer = 0
        For rn = 0 To stg
            If Ds.Staging(0).S(rn).FE_resetdisps Then
                resetStageIndex = rn + 1
            End If
        Next
        ' Declared outside the stage loop and updated with +=, so each row accumulates the
        ' converted displacements of all stages from resetStageIndex to stg.
        Dim Soilresults(SoilNodeNum, 1) As Double
        For rn = resetStageIndex To stg
            Dim Nums As Integer
            Dim fileurl As String = url & "/OUTdisp" & rn + 1 & ".txt"
            Dim oSr As New System.IO.StreamReader(fileurl)
            Dim line() As String
            'no need to reset displacements (total values returned)
            For Nums = 0 To SoilNodeNum - 1
                Try
                    line = oSr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    Soilresults(Nums + 1, 0) += Ds.ProjectInfo.ConvLD * line(0)
                    Soilresults(Nums + 1, 1) += Ds.ProjectInfo.ConvLD * line(1)
                Catch ex As Exception
                End Try
            Next
            oSr.Close()
        Next

        Dim Spostop(SoilNodeNum, 1) As Double
        ' Each DynaMax value is converted with ConvLD and added to the accumulated static total.
        ' For example, total (0.01, -0.02) plus (0.005, 0.001) gives (0.015, -0.019), whose
        ' magnitude is about 0.0242.
        Dim oSr1 As New System.IO.StreamReader(url & "/OUTdisp" & stg + 1 & "DynaMax.txt")
        Dim line1() As String
        Dim Nums1 As Integer
        For Nums1 = 0 To SoilNodeNum - 1
            Try
                line1 = oSr1.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                Spostop(Nums1 + 1, 0) = Soilresults(Nums1 + 1, 0) + Ds.ProjectInfo.ConvLD * line1(0)
                Spostop(Nums1 + 1, 1) = Soilresults(Nums1 + 1, 1) + Ds.ProjectInfo.ConvLD * line1(1)
            Catch ex As Exception
            End Try
        Next
        oSr1.Close()

        Dim Spostob(SoilNodeNum, 1) As Double
        ' Same as above, but the DynaMin file builds the lower envelope Spostob.
        Dim oSr2 As New System.IO.StreamReader(url & "/OUTdisp" & stg + 1 & "DynaMin.txt")
        Dim line2() As String
        For Nums1 = 0 To SoilNodeNum - 1
            Try
                line2 = oSr2.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                Spostob(Nums1 + 1, 0) = Soilresults(Nums1 + 1, 0) + Ds.ProjectInfo.ConvLD * line2(0)
                Spostob(Nums1 + 1, 1) = Soilresults(Nums1 + 1, 1) + Ds.ProjectInfo.ConvLD * line2(1)
            Catch ex As Exception
            End Try
        Next
        oSr2.Close()

        ' Sentinels: S(0)-S(2) take minima and S(3)-S(5) take maxima. A sentinel survives only if
        ' no node passes it.
        S(0) = 10000000
        S(1) = 10000000
        S(2) = 10000000
        S(3) = -10000000
        S(4) = -10000000
        S(5) = -10000000
        ' Row 0 is never written and holds zeros, so the loop starts at row 1.
        For kk = 1 To Soilresults.GetUpperBound(0)
            S(0) = Math.Min(S(0), Spostob(kk, 0))
            S(1) = Math.Min(S(1), Spostob(kk, 1))
            ' S(2) is the smallest magnitude in the lower envelope. It is never negative, so with
            ' at least one node it ends at or below the smallest |(x, z)|.
            S(2) = Math.Min(S(2), Math.Sqrt(Spostob(kk, 0) ^ 2 + Spostob(kk, 1) ^ 2))
            S(3) = Math.Max(S(3), Spostop(kk, 0))
            S(4) = Math.Max(S(4), Spostop(kk, 1))
            S(5) = Math.Max(S(5), Math.Sqrt(Spostop(kk, 0) ^ 2 + Spostop(kk, 1) ^ 2))
        Next
    End Sub


    ''' <summary>
    ''' Like ImportSoilDisp, but the current stage is read from its time-step file while earlier
    ''' stages use their final files.
    ''' </summary>
    Public Sub ImportSoilDispDyn(url As String, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle), ByRef Ds As MOD_DesignSectionClass.DesignSection, ByRef timeindex As Integer)

        Dim resetStageIndex As Integer = 0
        For rn = 0 To stg
            If Ds.Staging(0).S(rn).FE_resetdisps Then
                resetStageIndex = rn + 1
            End If
        Next

        For rn = resetStageIndex To stg

            Dim Soilresults(SoilNodeNum, 1) As Double
            Dim Nums As Integer
            Dim fileurl As String
            ' For example, with stg = 2, timeindex = 7 and no reset, the files read are
            ' OUTdisp1.txt, OUTdisp2.txt and OUTdisp3time7.txt.
            If rn < stg Then
                fileurl = url & "/OUTdisp" & rn + 1 & ".txt"
            Else
                fileurl = url & "/OUTdisp" & rn + 1 & "time" & timeindex & ".txt"
            End If
            Using oSr As New System.IO.StreamReader(fileurl)
                Dim line() As String
                'no need to reset displacements (total values returned)
                For Nums = 0 To SoilNodeNum - 1
                    line = oSr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    Soilresults(Nums + 1, 0) = Ds.ProjectInfo.ConvLD * line(0)
                    Soilresults(Nums + 1, 1) = Ds.ProjectInfo.ConvLD * line(1)
                Next
            End Using

            'evaluate deformations within elements
            For Nums = 0 To SoilElements.Count - 1
                Try
                    triList(Nums).ux(0) = triList(Nums).ux(0) + Soilresults(CType(triList(Nums).Nodei, TriangleNet.Geometry.Point).ID, 0)
                    triList(Nums).ux(1) = triList(Nums).ux(1) + Soilresults(CType(triList(Nums).nodej, TriangleNet.Geometry.Point).ID, 0)
                    triList(Nums).ux(2) = triList(Nums).ux(2) + Soilresults(CType(triList(Nums).nodek, TriangleNet.Geometry.Point).ID, 0)
                    triList(Nums).ux(3) = (triList(Nums).ux(0) + triList(Nums).ux(1) + triList(Nums).ux(2)) / 3
                    triList(Nums).uz(0) = triList(Nums).uz(0) + Soilresults(CType(triList(Nums).Nodei, TriangleNet.Geometry.Point).ID, 1)
                    triList(Nums).uz(1) = triList(Nums).uz(1) + Soilresults(CType(triList(Nums).nodej, TriangleNet.Geometry.Point).ID, 1)
                    triList(Nums).uz(2) = triList(Nums).uz(2) + Soilresults(CType(triList(Nums).nodek, TriangleNet.Geometry.Point).ID, 1)
                    triList(Nums).uz(3) = (triList(Nums).uz(0) + triList(Nums).uz(1) + triList(Nums).uz(2)) / 3
                Catch ex As Exception
                End Try
            Next
        Next
    End Sub


    ''' <summary>
    ''' Sets isYielding on every triangle from token 1 of its line, with no active check.
    ''' </summary>
    Public Sub importSoilYielding(url As String, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle))
        Dim i As Integer
        Dim fileurl As String = url & "/OUTyielding" & stg + 1 & ".txt"
        Using oSr As New System.IO.StreamReader(fileurl)
            Dim line() As String
            For i = 0 To triList.Count - 1
                line = oSr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                ' There is no token-count check, so a line with fewer than two tokens throws and
                ' ends the import.
                triList(i).isYielding = line(1)
            Next
        End Using
    End Sub


    ''' <summary>
    ''' Time-step version of importSoilYielding. For example, stg = 0 and timeindex = 3 read
    ''' OUTyielding1time3.txt.
    ''' </summary>
    Public Sub importSoilYieldingDyn(url As String, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle), ByRef timeindex As Integer)
        Dim i As Integer
        Dim fileurl As String = url & "/OUTyielding" & stg + 1 & "time" & timeindex & ".txt"
        Using oSr As New System.IO.StreamReader(fileurl)
            Dim line() As String
            For i = 0 To triList.Count - 1
                line = oSr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                triList(i).isYielding = line(1)
            Next
        End Using
    End Sub


    ''' <summary>
    ''' Reads three integer state flags per triangle, including inactive ones, taking tokens 1-3 of
    ''' each line.
    ''' </summary>
    Public Sub importSoilState(url As String, ByRef stg As Integer, ByRef triList As List(Of ResultTriangle))
        Dim i As Integer
        Dim fileurl As String = url & "/OUTstate" & stg + 1 & ".txt"
        Using oSr As New System.IO.StreamReader(fileurl)
            Dim line() As String
            For i = 0 To triList.Count - 1
                line = oSr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                ' CInt rounds halves to the nearest even integer, so a token of 2.5 stores 2 and
                ' 3.5 stores 4.
                triList(i).state(0) = CInt(line(1))
                triList(i).state(1) = CInt(line(2))
                triList(i).state(2) = CInt(line(3))
            Next
        End Using
    End Sub

End Class
End Namespace
