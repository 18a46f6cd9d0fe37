Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    Public Sub Drive_TwoStepUser(ByVal MyN As Integer, ByVal DR_Side As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef ST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWaterStageData, ByRef H As Double, _
                       ByRef tempECHO As String, ByRef MySpaceS As String, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation)

        Dim elP As Double, MyDraS1 As Double, MyDraFS2 As Double, MyDraDepth As Double

        ' Both step pressures scale with H, and the step sits PERCENT of H below the surface. For
        ' example, H = 10, RM1 = 0.2, RM2 = 0.4 and PERCENT = 40 give s1 = 2, s2 = 4 and a step 4
        ' below the surface.
        MyDraS1 = ST.Drive_TwoStep_RM1 * H
        MyDraFS2 = ST.Drive_TwoStep_RM2 * H
        MyDraDepth = H * ST.Drive_TwoStep_PERCENT / 100.0

        ' Pressures for elements to below ground

        tempECHO = tempECHO & MySpaceS & "* Driving earth pressures calculated with Two step rectangular apparent earth pressure diagram." & vbNewLine

        tempECHO = tempECHO & MySpaceS & "*     Earth pressures set to s1 = RM1 x H = " & Math.Round(ST.Drive_TwoStep_RM1, 5) & _
            " x " & Math.Round(H, 4) & " = " & Math.Round(MyDraS1, 4) & vbNewLine
        tempECHO = tempECHO & MySpaceS & "*     Earth pressures below depth " & Math.Round(MyDraDepth, 3) & " set to s1 = RM2 x H = " & Math.Round(ST.Drive_TwoStep_RM2, 5) & _
            " x " & Math.Round(H, 4) & " = " & Math.Round(MyDraFS2, 4) & vbNewLine

        With MyXML
            .Add_SimpleText("Driving earth pressures calculated with Two step rectangular apparent earth pressure diagram.")
            .Add_SimpleEqual("Excavation depth H", "excavation", Math.Round(H, 3), MyI.UnitL)
            .Add_TwoParameterMultiply("Earth pressure above " & Math.Round(MyDraDepth, 3) & " depth " & GREEK_Sigma, "h.1", Math.Round(ST.Drive_TwoStep_RM1, 5), "", "H", "excavation", Math.Round(MyDraS1, 4), MyI.UnitS)
            .Add_TwoParameterMultiply("Earth pressure below " & Math.Round(MyDraDepth, 3) & " depth " & GREEK_Sigma, "h.2", Math.Round(ST.Drive_TwoStep_RM2, 5), "", "H", "excavation", Math.Round(MyDraFS2, 4), MyI.UnitS)
        End With

        Dim i As Integer

        If DR_Side = -1 Then
            elP = ST.GetSurfaceELleft() - MyDraDepth
            ' Elements from 0 to the surface index get no pressure. The surface element itself is
            ' then given a value again by the next loop.
            For i = 0 To MyW.RES.iSUR(MyN)
                MyW.SpLI(i).R(MyN) = 0.0
                MyW.SpLJ(i).R(MyN) = 0.0
            Next
            For i = MyW.RES.iSUR(MyN) To MyW.Nd()
                If MyW.RES.EL(i) > elP Then
                    MyW.SpLI(i).R(MyN) = MyDraS1
                    MyW.SpLJ(i).R(MyN) = MyDraS1
                End If
                If MyW.RES.EL(i) = elP Then
                    MyW.SpLI(i).R(MyN) = MyDraS1
                    MyW.SpLJ(i).R(MyN) = MyDraFS2
                End If
                If MyW.RES.EL(i) < elP Then
                    MyW.SpLI(i).R(MyN) = MyDraFS2
                    MyW.SpLJ(i).R(MyN) = MyDraFS2
                End If
            Next
            ' Forcing the top end of the surface element and the bottom end of the last element to
            ' zero closes the diagram at both extremes.
            i = MyW.RES.iSUR(MyN) : MyW.SpLI(i).R(MyN) = 0.0
            i = MyW.Nd() : MyW.SpLJ(i).R(MyN) = 0.0

        Else
            ' This branch mirrors the left side using the right surface elevation and the SpR
            ' arrays.
            elP = ST.GetSurfaceELright() - MyDraDepth
            For i = 0 To MyW.RES.iSUR(MyN)
                MyW.SpRI(i).R(MyN) = 0.0
                MyW.SpRJ(i).R(MyN) = 0.0
            Next
            For i = MyW.RES.iSUR(MyN) To MyW.Nd()
                If MyW.RES.EL(i) > elP Then
                    MyW.SpRI(i).R(MyN) = MyDraS1
                    MyW.SpRJ(i).R(MyN) = MyDraS1
                End If
                If MyW.RES.EL(i) = elP Then
                    MyW.SpRI(i).R(MyN) = MyDraS1
                    MyW.SpRJ(i).R(MyN) = MyDraFS2
                End If
                If MyW.RES.EL(i) < elP Then
                    MyW.SpRI(i).R(MyN) = MyDraFS2
                    MyW.SpRJ(i).R(MyN) = MyDraFS2
                End If
            Next
            i = MyW.RES.iSUR(MyN) : MyW.SpRI(i).R(MyN) = 0.0
            i = MyW.Nd() : MyW.SpRJ(i).R(MyN) = 0.0

        End If

    End Sub

    Public Sub Drive_Ka_BelowSubgrade(ByVal MyN As Integer, ByVal DR_Side As Integer, ByRef MyW As MOD_WallResults.WallResults)

        Dim i As Integer, MyE As Double

        'Ka
        If DR_Side = -1 Then

            ' The I-end value at the excavation element is saved before the loop overwrites it and
            ' restored afterwards. This leaves the pressure above subgrade at that element's top
            ' end and Sa from its bottom end down.
            MyE = MyW.SpLI(MyW.RES.iExc(MyN)).R(MyN)
            For i = MyW.RES.iExc(MyN) To MyW.Nd()
                MyW.SpLI(i).R(MyN) = MyW.SpLI(i).Sa(MyN)
                MyW.SpLJ(i).R(MyN) = MyW.SpLJ(i).Sa(MyN)
            Next
            MyW.SpLI(MyW.RES.iExc(MyN)).R(MyN) = MyE
            ' The last element's J end is zeroed, matching the closure used by the two-step
            ' routine.
            MyW.SpLJ(MyW.Nd()).R(MyN) = 0.0
        Else

            MyE = MyW.SpRI(MyW.RES.iExc(MyN)).R(MyN)
            For i = MyW.RES.iExc(MyN) To MyW.Nd()
                MyW.SpRI(i).R(MyN) = MyW.SpRI(i).Sa(MyN)
                MyW.SpRJ(i).R(MyN) = MyW.SpRJ(i).Sa(MyN)
            Next
            MyW.SpRI(MyW.RES.iExc(MyN)).R(MyN) = MyE
            MyW.SpRJ(MyW.Nd()).R(MyN) = 0.0

        End If

    End Sub


End Module
End Namespace
