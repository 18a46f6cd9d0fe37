' Loads wale beam settings from XML and saves and loads wale support definitions, then turns a
' support's geometry and its assigned section into an equivalent lateral spring stiffness. Both
' ReadXML methods walk child nodes by local name, so element order does not matter and unknown
' elements are skipped. WaleSupport lists are written as one wrapper element holding numbered
' "WaleSupport" children and read back in document order. For the stiffness, SectionIndex selects
' a hydraulic wale or a wale section. E, area and inertia are then converted with project unit
' factors, one formula is applied by support type, and the result is scaled by a percent modifier,
' with each step appended to tempCalc as readable text.
Imports System.Xml
Imports DEEPEX2014.MOD_HydraulicWales

Namespace DEEPEX2014
Partial Module MOD_WaleBeams

#Region "Wale Beams"

    Partial Class WaleBeam


        'Length 


        Public Sub ReadXML(ByRef wn As XmlNodeList)
            ' A field whose element is missing keeps its current value. CDbl, CInt and CBool parse
            ' the inner text and throw on text they cannot convert.
            For Each Nde As XmlNode In wn
                Select Case Nde.LocalName
                    Case "Name"
                        Name = Nde.InnerText
                    Case "x"
                        x = CDbl(Nde.InnerText)
                    Case "z"
                        z = CDbl(Nde.InnerText)
                    Case "BaseType"
                        BaseType = CInt(Nde.InnerText)
                    Case "IsPointLoad"
                        IsPointLoad = CBool(Nde.InnerText)
                    Case "Index"
                        Index = CInt(Nde.InnerText)
                    Case "Angle"
                        Angle = CDbl(Nde.InnerText)
                    Case "Wallindex"
                        Wallindex = CInt(Nde.InnerText)
                    Case "Supportindex"
                        Supportindex = CInt(Nde.InnerText)
                    Case "Ntype"
                        Ntype = CDbl(Nde.InnerText)
                    Case "Nuser"
                        Nuser = CDbl(Nde.InnerText)
                    Case "Npercent"
                        Npercent = CDbl(Nde.InnerText)
                    Case "LunbracedY"
                        LunbracedY = CDbl(Nde.InnerText)
                    Case "Ltotal"
                        Ltotal = CDbl(Nde.InnerText)
                    Case "Lx"
                        Lx = CDbl(Nde.InnerText)
                    Case "LuserY"
                        LuserY = CDbl(Nde.InnerText)
                    Case "tempXface"
                        tempXface = CDbl(Nde.InnerText)
                    Case "WalerSectionType"
                        WalerSectionType = CInt(Nde.InnerText)
                    Case "TypeUnbracedY"
                        TypeUnbracedY = CInt(Nde.InnerText)
                    Case "SupportOffset"
                        SupportOffset = CDbl(Nde.InnerText)

                    Case "StageParameters"
                        ' The index starts at -1 so the first StageParam fills slot 0. "nStages"
                        ' must come before any StageParam, because the arrays are only sized
                        ' there.
                        Dim i As Integer = -1
                        For Each Nde2 As XmlNode In Nde.ChildNodes
                            Select Case Nde2.LocalName
                                Case "nStages"
                                    Dim nS As Integer = CInt(Nde2.InnerText)
                                    ' ReDim without Preserve discards earlier values and gives
                                    ' nS+1 slots, so nStages=3 yields indices 0 to 3.
                                    ReDim IsActive(nS)
                                    ReDim P(nS)
                                Case "StageParam"
                                    i += 1
                                    For Each Nde3 As XmlNode In Nde2.ChildNodes
                                        Select Case Nde3.LocalName
                                            Case "IsActive"
                                                IsActive(i) = CBool(Nde3.InnerText)
                                            Case "P"
                                                P(i) = CDbl(Nde3.InnerText)
                                        End Select
                                    Next
                            End Select
                        Next


                End Select
            Next
        End Sub

    End Class


    Partial Class WaleSupport
        ''' <summary>
        ''' Values stored in Type, used to choose between the bending formula (box) and the ring
        ''' formula (both circular kinds).
        ''' </summary>
        Public Const TYPE_Box As Integer = 0
        Public Const TYPE_Circular As Integer = 1
        Public Const TYPE_CircularFULL As Integer = 2

        Public Const BendingType_SimpleSpan As Integer = 0
        Public Const BendingType_FixedEnds As Integer = 1

        Public Const RadiusType_Auto As Integer = 0
        Public Const RadiusType_User As Integer = 1


        Public Name As String
        Public Type As Integer '0=Box , 1 = Cicrular , 2=Circular full
        ''' <summary>
        ''' L is the span in the box stiffness formulas, and SetDefault makes B equal to it.
        ''' </summary>
        Public L, B, Lv As Double
        Public BendingType As Integer ''0= Simple span, 1 = fixed ends
        Public RadiusType As Integer '0= Auto, 1 = User

        ''' <summary>
        ''' Radius used as the divisor in the circular stiffness formula.
        ''' </summary>
        Public R As Double
        ''' <summary>
        ''' The two modifiers are percentages that scale the computed stiffness, divided by 100,
        ''' steel or concrete chosen by the section's material.
        ''' </summary>
        Public StiffModifySteel As Double
        Public StiffModifyConc As Double
        Public eccPercent As Double
        Public eccMin As Double
        Public SectionIndex As Integer

        ''' <summary>
        ''' Decides whether SectionIndex points into the hydraulic wale list or the wale section
        ''' list.
        ''' </summary>
        Public UseHydraulicWalers As Boolean


        ''' <summary>
        ''' Writes the wrapper element GENNAME tagged ID="list", then each support as a
        ''' "WaleSupport" element with IDs 0, 1, 2 in list order.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef L As List(Of WaleSupport))
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "list")
            Dim ID As Integer = -1
            For Each W As WaleSupport In L
                ID += 1
                W.WriteToXML(wn, "WaleSupport", ID)
            Next

            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Empties the target list first, so the result holds only the "WaleSupport" children
        ''' found, in document order. Their ID attributes are not read.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of WaleSupport))
            L.Clear()
            For Each NDE As XmlNode In wn
                Select Case NDE.LocalName
                    Case "WaleSupport"
                        Dim W As New WaleSupport
                        W.ReadXML(NDE.ChildNodes)
                        L.Add(W)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Numeric and Boolean fields are converted to text implicitly, so Booleans come out as
        ''' "True" or "False", which CBool in ReadXML accepts. The element names match the cases in
        ''' ReadXML.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            wn.WriteElementString("Name", Name)
            wn.WriteElementString("Type", Type)
            wn.WriteElementString("L", L)
            wn.WriteElementString("B", B)
            wn.WriteElementString("Lv", Lv)
            wn.WriteElementString("BendingType", BendingType)
            wn.WriteElementString("RadiusType", RadiusType)
            wn.WriteElementString("R", R)
            wn.WriteElementString("StiffModifySteel", StiffModifySteel)
            wn.WriteElementString("StiffModifyConc", StiffModifyConc)
            wn.WriteElementString("eccPercent", eccPercent)
            wn.WriteElementString("eccMin", eccMin)
            wn.WriteElementString("SectionIndex", SectionIndex)
            wn.WriteElementString("UseHydraulicWalers", UseHydraulicWalers)
            wn.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Fields with no matching element keep whatever value they had before the call.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)

            For Each Nde As XmlNode In wn
                Select Case Nde.LocalName

                    Case "Name"
                        Name = Nde.InnerText
                    Case "Type"
                        Type = CInt(Nde.InnerText)
                    Case "L"
                        L = CDbl(Nde.InnerText)
                    Case "B"
                        B = CDbl(Nde.InnerText)
                    Case "Lv"
                        Lv = CDbl(Nde.InnerText)
                    Case "BendingType"
                        BendingType = CInt(Nde.InnerText)
                    Case "RadiusType"
                        RadiusType = CInt(Nde.InnerText)
                    Case "R"
                        R = CDbl(Nde.InnerText)
                    Case "StiffModifySteel"
                        StiffModifySteel = CDbl(Nde.InnerText)
                    Case "StiffModifyConc"
                        StiffModifyConc = CDbl(Nde.InnerText)
                    Case "eccPercent"
                        eccPercent = CDbl(Nde.InnerText)
                    Case "eccMin"
                        eccMin = CDbl(Nde.InnerText)
                    Case "SectionIndex"
                        SectionIndex = CInt(Nde.InnerText)
                    Case "UseHydraulicWalers"
                        UseHydraulicWalers = CBool(Nde.InnerText)

                End Select
            Next

        End Sub

        ''' <summary>
        ''' Name, R and UseHydraulicWalers are left untouched, and StiffModifyConc and
        ''' StiffModifySteel are set as percentages.
        ''' </summary>
        Public Sub SetDefault(ByRef MyI As MODprojectInfo.ProjectInformation)
            Type = TYPE_Box
            BendingType = BendingType_SimpleSpan
            RadiusType = RadiusType_Auto
            L = 5
            B = L
            Lv = 1
            StiffModifyConc = 50
            StiffModifySteel = 75
            eccPercent = 3.0

            ' UnitSystem 1 gives eccMin 3. For 2 or more, 10 is scaled by the ratio of the Dx
            ' factors, so UnitSystem 2 gives 10*Dx(1)/Dx(1) = 10. Values below 1 leave eccMin
            ' unchanged.
            Select Case MyI.UnitSystem
                Case 1
                    eccMin = 3
                Case Is >= 2
                    eccMin = 10 * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            End Select


            SectionIndex = 0
        End Sub


        ''' <summary>
        ''' Because W2 is ByRef, a Nothing argument is replaced by a new instance that the caller
        ''' then sees.
        ''' </summary>
        Public Sub Copy(ByRef W2 As WaleSupport)
            If IsNothing(W2) Then W2 = New WaleSupport

            W2.Name = Name
            W2.Type = Type

            W2.L = L
            W2.Lv = Lv
            W2.B = B


            W2.BendingType = BendingType
            W2.RadiusType = RadiusType
            W2.R = R
            W2.StiffModifySteel = StiffModifySteel
            W2.StiffModifyConc = StiffModifyConc
            W2.eccPercent = eccPercent
            W2.eccMin = eccMin
            W2.SectionIndex = SectionIndex
            W2.UseHydraulicWalers = UseHydraulicWalers

        End Sub
        ''' <summary>
        ''' This overload never reads the instance's own fields and only copies W1 into W2 element
        ''' by element. Each slot has to be added before W2(i) is indexed, or the indexer would
        ''' throw.
        ''' </summary>
        Public Sub Copy(ByRef W1 As List(Of WaleSupport), ByRef W2 As List(Of WaleSupport))
            W2.Clear()
            Dim i As Integer = -1
            For Each Wx As WaleSupport In W1
                i += 1
                W2.Add(New WaleSupport) ' Doesn't work without the adding
                Wx.Copy(W2(i))
            Next
        End Sub



        ''' <summary>
        ''' SectionIndex must be a valid index into whichever list UseHydraulicWalers selects. The
        ''' chosen helper fills tempCalc with its calculation text.
        ''' </summary>
        Public Function ReturnEquivalentLateralSpringStiffness(ByRef MyI As MODprojectInfo.ProjectInformation,
                                                               ByRef WS As List(Of WaleSection),
                                                               ByRef HYD As List(Of HydraulicWale),
                                                               ByRef tempCalc As String,
                                                               ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

            If UseHydraulicWalers Then

                Return ReturnEquivalentLateralSpringStiffness_HYD(MyI, HYD(SectionIndex), tempCalc)

            Else
                Return ReturnEquivalentLateralSpringStiffness_WaleSec(MyI, WS(SectionIndex), tempCalc, P3)

            End If

        End Function


        ''' <summary>
        ''' Takes E, inertia and area from the section and its material, converts them to the
        ''' project's units, and applies a box or ring formula. It then scales the result by the
        ''' steel or concrete modifier. tempCalc is overwritten by the formula line and then
        ''' appended to.
        ''' </summary>
        Public Function ReturnEquivalentLateralSpringStiffness_WaleSec(ByRef MyI As MODprojectInfo.ProjectInformation,
                                                               ByRef WS As WaleSection,
                                                               ByRef tempCalc As String,
                                                               ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

            Dim kVal As Double
            Dim E, Ixx, Anet As Double


            'Step 1 : Find Ixx, Anet, E
            Select Case WS.Type
                ' With multiple beams, inertia and area are multiplied by nBeams, so two beams
                ' double both.
                Case 0 'Steel
                    E = P3.Steel(WS.SteelMatIndex).E
                    Ixx = WS.BM.Ixx
                    Anet = WS.BM.A

                    If WS.UseMultipleBeams Then
                        Ixx = Ixx * WS.nBeams
                        Anet = Anet * WS.nBeams
                    End If

                ' Concrete sections take their properties from SL and their E from the concrete
                ' material list.
                Case 1 'Concrete
                    E = P3.Concrete(WS.ConcMatIndex).E
                    Ixx = WS.SL.Ixx
                    Anet = WS.SL.A
            End Select

            'kips/in2 , MPa = N/mm2

            Select Case MyI.UnitSystem
                ' E is converted per unit system, using ConvE for system 2 and no change for
                ' system 4. Any system outside 1 to 6 leaves E as stored.
                Case 1
                    E = E * MyI.ConvFY / (MyI.ConvDX ^ 2)
                Case 2
                    E = E * MyI.ConvE
                Case 3
                    E = E * MyI.ConvFY / (MyI.ConvDX ^ 2)
                Case 4
                    E = E
                Case 5
                    E = E * MyI.ConvFY / (MyI.ConvDX ^ 2)
                Case 6
                    E = E * MyI.ConvFY / (MyI.ConvDX ^ 2)
            End Select

            ' Area is scaled by the square of the length factor and inertia by its fourth power,
            ' so both match the units used for L and R.
            Anet = Anet * MyI.ConvDX ^ 2
            Ixx = Ixx * MyI.ConvDX ^ 4


            ' Multiplies every formula, with a value of 1 here.
            Dim CoefF As Double = 1.0


            Select Case Type
                Case WaleSupport.TYPE_Box

                    Select Case BendingType
                        Case WaleSupport.BendingType_SimpleSpan
                            ' Inverse of the midspan deflection 5wL^4/(384EI) of a uniformly
                            ' loaded simple span. With E*Ixx=1000 and L=5,
                            ' kVal=384000/(5*625)=122.88.
                            kVal = 384 * E * Ixx * CoefF / (5 * (Me.L) ^ 4)
                            tempCalc = "* kVal= 384 * E * Ixx / (5 * L^4) = 384 * "
                            ' Decimals for Ixx grow with RoundIX but are capped at 10.
                            tempCalc = tempCalc & Math.Round(E, 1) & " * " & Math.Round(Ixx, Math.Min(MyI.RoundIX + 6, 10)) & " /(5 * " & Math.Round(L, 3) & "^4) = " & Math.Round(kVal, 8)


                        Case WaleSupport.BendingType_FixedEnds
                            ' Inverse of wL^4/(384EI) for fixed ends, five times the simple-span
                            ' value. The same example gives 614.4. A BendingType other than these
                            ' two leaves kVal at 0.
                            kVal = 384 * E * Ixx * CoefF / ((Me.L) ^ 4)
                            tempCalc = "* kVal= 384 * E * Ixx /  L^4 = 384 * "
                            tempCalc = tempCalc & Math.Round(E, 1) & " * " & Math.Round(Ixx, Math.Min(MyI.RoundIX + 6, 10)) & " / " & Math.Round(L, 3) & "^4 = " & Math.Round(kVal, 8)

                    End Select


                ' Both circular kinds use the ring stiffness E*A/R^2, so E*A=1000 and R=10 give
                ' 10. An R of 0 makes the Double result infinite, and a Type outside the three
                ' constants leaves kVal at 0.
                Case WaleSupport.TYPE_CircularFULL, WaleSupport.TYPE_Circular
                    Dim Ri As Double

                    Ri = Me.R

                    kVal = E * Anet * CoefF / ((Ri) ^ 2)
                    tempCalc = "* kVal=  E * Anet /  R^2 =  "
                    tempCalc = tempCalc & Math.Round(E, 1) & " * " & Math.Round(Anet, Math.Min(MyI.RoundIX + 6, 10)) & " / " & Math.Round(Ri, 3) & "^2 = " & Math.Round(kVal, 8)


            End Select
            ' Ends the formula line so the modifier step starts on its own line.
            tempCalc = tempCalc & vbCrLf

            ' The modifier follows the section's material, not the support type. For example,
            ' 122.88 with a steel modifier of 75 becomes 92.16.
            Select Case WS.Type
                Case 0 'Steel
                    tempCalc = tempCalc & "* Kval = Kval * Stiffness modification for steel/100 = " & Math.Round(kVal, 6) & " * " & Math.Round(StiffModifySteel / 100, 2) & "= "
                    kVal = kVal * StiffModifySteel / 100

                    tempCalc = tempCalc & Math.Round(kVal, 8)


                Case 1 'Concrete
                    tempCalc = tempCalc & "* Kval = Kval * Stiffness modification for concrete/100 = " & Math.Round(kVal, 6) & " * " & Math.Round(StiffModifyConc / 100, 2) & "= "
                    kVal = kVal * StiffModifyConc / 100
                    tempCalc = tempCalc & Math.Round(kVal, 8)
            End Select

            tempCalc = tempCalc & vbCrLf

            ' The returned value already includes the percent modifier.
            Return kVal
        End Function

    End Class

#End Region

End Module
End Namespace
