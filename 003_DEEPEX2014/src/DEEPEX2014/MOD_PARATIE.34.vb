' Holds two routines of the paratie module. The first finds clay layers in a boring whose
' constant-volume friction angle is not above the peak angle. After confirmation, or straight away
' in silent mode, it lowers the peak angle and recomputes the peak Rankine Ka and Kp. The second
' runs the equivalent active and passive wedge routines for one stage of a design section and
' lists their per-entry results in a message box.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' Changes only the shared soil list SL, through each layer's LayerIndx, so every layer that
    ''' points to the same soil sees the new values.
    ''' </summary>
    Sub PARATIE_CLAY_FcvFpeakLimit(ByRef MyB As Boring, ByRef SL As List(Of Soil))
        ' reduce Fpeak if not smaller than Fcv for clays
        ' this results sometime in models not converging using the Kaw Kpw criteria. to fix we recalculate Ka and Kp with FPeak.
        Dim iL As Integer = 0
        Dim nL As Integer = 0

        ''---check clay to see if Fcv<=Fpeak
        Dim ErrorClay As Boolean = False
        Dim Mystring As String = ""

        ' Only the check is guarded. If the layer count or a layer lookup fails, the flag keeps
        ' whatever it found so far. If even Nlayers fails, nL stays 0 and the update loop below
        ' does nothing.
        Try
            nL = MyB.Nlayers

            For iL = 1 To nL
                If SL(MyB.MyLayers(iL).LayerIndx).SoilType = 1 Then
                    ' Uses <=, so a clay whose FRcv is below FRpeak is flagged too, not only one
                    ' where the two are equal.
                    If SL(MyB.MyLayers(iL).LayerIndx).FRcv <= SL(MyB.MyLayers(iL).LayerIndx).FRpeak Then
                        ErrorClay = True

                    End If
                End If

            Next
        Catch ex As Exception

        End Try

        If ErrorClay Then
            Mystring = "One or more clay layers has Fcv = Fpeak " & vbNewLine
            Mystring = Mystring & "this might result in the model not converging." & vbNewLine
            Mystring = Mystring & "It is recommended to use a smaller Fpeak than Fcv (see theory manual)" & vbNewLine
            Mystring = Mystring & "Use typical Fpeak = Fcv/ 1.5 when applicable (KaPeak and KpPeak will also be recalculated)?"
            ' OrElse skips the dialog in silent mode, and the reduction is applied without asking.
            If RunInSilentMode OrElse MsgBox(Mystring, MsgBoxStyle.YesNo, "Warning: Fcv = Fpeak for clay") = MsgBoxResult.Yes Then
                For iL = 1 To nL

                    If SL(MyB.MyLayers(iL).LayerIndx).SoilType = 1 Then
                        If SL(MyB.MyLayers(iL).LayerIndx).FRcv <= SL(MyB.MyLayers(iL).LayerIndx).FRpeak Then
                            ' Divides the tangent, not the angle. For example, FRcv = 30 gives tan
                            ' 30 = 0.5774, divided by 1.5 is 0.3849, and atan gives about 21.05
                            ' degrees, stored to 3 decimals, where 30/1.5 would give 20.
                            SL(MyB.MyLayers(iL).LayerIndx).FRpeak = Round(Atan(Tan(SL(MyB.MyLayers(iL).LayerIndx).FRcv * PI / 180.0#) / 1.5) * 180 / PI, 3)
                            ' Recomputes Ka and Kp from the new peak angle so they match it.
                            SL(MyB.MyLayers(iL).LayerIndx).KaP = Rankine_Ka(SL(MyB.MyLayers(iL).LayerIndx).FRpeak, False)
                            SL(MyB.MyLayers(iL).LayerIndx).KpP = Rankine_Kp(SL(MyB.MyLayers(iL).LayerIndx).FRpeak, False)
                        End If
                    End If

                Next
            End If
        End If
    End Sub

    Public Sub GenerateEquivalentKaKpTest(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef iW As Integer, ByRef DR_Side As Integer, MySoils As List(Of Soil),
                                          ByRef MyXML As MyXML_Result, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
        Dim KaW() As Double
        Dim KaCV() As Double
        Dim KaPK() As Double
        Dim KpW() As Double
        Dim KpCV() As Double
        Dim KpPK() As Double

        Dim CRITx() As Double
        Dim CRITz() As Double
        Dim CRITxP() As Double
        Dim CRITzP() As Double

        Dim RXActCoh() As Double
        Dim RXActCV() As Double
        Dim RXActPK() As Double

        Dim RXPassiveCoh() As Double
        Dim RXPassiveCV() As Double
        Dim RXPassivePK() As Double

        Dim NewCOH() As Double
        Dim NewCOHp() As Double

        Dim isU As Integer
        Dim IsUmax As Integer


        Dim CC As New General_SoilCode

        Dim MyString As String = ""

        Dim Silent As Boolean = True
        Dim ContinueOnError As String = ""
        Dim BatchRun As String = ""

        ' Loads the soil code for wall MyN into CC, which is then passed to both wedge routines.
        DS.Return_TempUserCode(MyN, 0, CC)

        ' The result arrays are declared without a size. Their upper bound, read next, comes from
        ' what this call gives back.
        GenerateEquivalentKa(MyN, DS, DR_Side, DS.Staging(iW).Wres, iW, KaW, MySoils, CC, RXActCoh, CRITx, CRITz, NewCOH, Silent, True, RXActCV, RXActPK, KaCV, KaPK, ContinueOnError, BatchRun, MyXML, MyScratch, P3)

        '--- viewing results
        IsUmax = KaW.GetUpperBound(0)
        ' Starts at index 1, so element 0 of each array is never shown.
        For isU = 1 To IsUmax
            MyString &= "KaWedge(" & isU & ")=" & Round(KaW(isU), 3) & ", cNew= " & Round(NewCOH(isU), 3) & ", Xcrit= " & Round(CRITx(isU), 3) & ", Zcrit= " & Round(CRITz(isU), 3) & " RXact= " & Round(RXActCoh(isU), 2) & vbNewLine
            MyString &= "        KaCV= " & Round(KaCV(isU), 3) & ", KaPK= " & Round(KaPK(isU), 3) & ", RXactCV= " & Round(RXActCV(isU), 2) & ", RXactPK= " & Round(RXActPK(isU), 2) & vbNewLine
        Next

        ' Mirrors the active call for the passive side with the same stage, soils and code.
        GenerateEquivalentKp(MyN, DS, DR_Side, DS.Staging(iW).Wres, iW, KpW, MySoils, CC, RXPassiveCoh, CRITxP, CRITzP, NewCOHp, Silent, True, RXPassiveCV, RXPassivePK, KpCV, KpPK, ContinueOnError, BatchRun, MyXML, MyScratch, P3)
        IsUmax = KpW.GetUpperBound(0)
        MyString &= vbNewLine
        For isU = 1 To IsUmax
            MyString &= "KpWedge(" & isU & ")=" & Round(KpW(isU), 3) & ", cNew= " & Round(NewCOHp(isU), 3) & ", XcritP= " & Round(CRITxP(isU), 3) & ", ZcritP= " & Round(CRITzP(isU), 3) & " RXpass= " & Round(RXPassiveCoh(isU), 2) & vbNewLine
            MyString &= "        KpCV= " & Round(KpCV(isU), 3) & ", KpPK= " & Round(KpPK(isU), 3) & ", RXpassCV= " & Round(RXPassiveCV(isU), 2) & ", RXpassPK= " & Round(RXPassivePK(isU), 2) & vbNewLine
        Next

        MsgBox(MyString, MsgBoxStyle.OkOnly, "Wedge Ka Test")
    End Sub


End Module
End Namespace
