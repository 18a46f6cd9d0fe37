' Scans the wall elements below the excavation level of phase MyN for a virtual fixity point,
' which is the element where the net pressure wj starts to stay on the drive side's sign and is no
' larger than the active pressure wi just above it. The function returns that element's index and
' optionally writes its elevation to the XML report. If no element qualifies, it sets BaseIsFree
' and returns MyW.Nd.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Find base below excavation, used in case of determination of fictious fixity systems in presence of negative extraction loading area
    ''' </summary>
    ''' <param name="MyW">Wall results</param>
    ''' <param name="MyN">Phase index</param>
    ''' <param name="DR_Side">-1 or +1 (Drive side)</param>
    ''' <param name="n">Number of wall elements</param>
    ''' <param name="wi">Active pressures</param>
    ''' <param name="wj">Net pressures</param>
    ''' <param name="MyXML">XML Results</param>
    ''' <param name="OptRecordXML">Record data in XML output</param>
    ''' <param name="BaseIsFree">Base is free</param>
    ''' <param name="MyI">Istanza ProjectInformation</param>
    Public Function Find_VirtualBaseBelowExcavation(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef n As Integer, ByRef wi() As Double, ByRef wj() As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef OptRecordXML As Boolean, ByRef BaseIsFree As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation) As Integer

        Dim i As Integer
        Dim iBase As Integer
        Dim Zbase As Double

        If OptRecordXML = True Then
            MyXML.Add_SimpleText("Establish virtual support below excavation at point where net loading is zero (approximately):")
        End If

        ' Handles DR_Side = -1, where the search looks for net pressure of zero or below.
        If DR_Side = -1 Then
            ' Starting at index 1 or later keeps wi(i - 1) in range. The scan begins at the
            ' excavation element of this phase.
            For i = System.Math.Max(1, MyW.RES.iExc(MyN)) To n
                ' The test i < n keeps the reads of wi(i + 1) and wj(i + 1) within the n elements.
                If wj(i) <= 0 And i < n Then
                    ' When this holds, i is accepted only if the next element has nonzero active
                    ' pressure and a net pressure of the same sign. Otherwise the scan goes on to
                    ' the next element.
                    If Math.Abs(wj(i)) <= Math.Abs(wi(i - 1)) Then
                        iBase = i
                        If wi(i + 1) <> 0 Then
                            If wj(i + 1) <= 0 Then
                                Zbase = CDbl(MyW.RES.EL(iBase))
                                If OptRecordXML = True Then MyXML.Add_SimpleEqual("EL", "base", Math.Round(Zbase, 3), MyI.UnitL & " (virtual fixity point)")
                                GoTo ret
                            End If
                        End If
                    Else
                        ' Here the net pressure is larger than the active pressure above it, so
                        ' the base moves up one element. For example, at i = 5 with wj(5) = -2 and
                        ' wi(4) = 1, iBase becomes 4, or 5 if wi(5) = 0.
                        iBase = System.Math.Min(i - 1, n)
                        If iBase < n Then
                            If wi(iBase + 1) = 0 Then iBase = iBase + 1
                        End If
                        Zbase = CDbl(MyW.RES.EL(iBase))
                        If OptRecordXML = True Then MyXML.Add_SimpleEqual("EL", "base", Math.Round(Zbase, 3), MyI.UnitL & " (virtual fixity point)")
                        GoTo ret
                    End If
                End If
            Next i
        End If

        ' Mirror of the search above for DR_Side = 1, with the signs reversed.
        If DR_Side = 1 Then
            For i = System.Math.Max(1, MyW.RES.iExc(MyN)) To n
                If wj(i) >= 0 And i < n Then
                    If Math.Abs(wj(i)) <= Math.Abs(wi(i - 1)) Then
                        iBase = i
                        Zbase = MyW.RES.EL(iBase)
                        If wi(i + 1) <> 0 Then
                            If wj(i + 1) >= 0 Then
                                If OptRecordXML = True Then MyXML.Add_SimpleEqual("EL", "base", Math.Round(Zbase, 3), MyI.UnitL & " (virtual fixity point)")
                                GoTo ret
                            End If
                        End If
                    Else
                        iBase = System.Math.Min(i - 1, n)
                        If iBase < n Then
                            If wi(iBase + 1) = 0 Then iBase = iBase + 1
                        End If
                        Zbase = MyW.RES.EL(iBase)
                        If OptRecordXML = True Then MyXML.Add_SimpleEqual("EL", "base", Math.Round(Zbase, 3), MyI.UnitL & " (virtual fixity point)")
                        GoTo ret
                    End If
                End If
            Next i
        End If

        ' This is reached when no element qualifies, or when DR_Side is neither -1 nor 1. Any
        ' tentative iBase from the scan is replaced here.
        BaseIsFree = True
        iBase = MyW.Nd

        If OptRecordXML = True Then MyXML.Add_SimpleText("Virtual fixity point cannot be established, wall toe is free to move.")
ret:

        Find_VirtualBaseBelowExcavation = iBase

    End Function

End Module
End Namespace
