' Defines the Strut record and the routines that size, model, store, print and redesign struts.
' Pipe helpers give closed-form section properties, and their overloads also log the formula to a
' calculation report. Strut_R and Strut_Dx form a force–displacement pair for one strut, sharing
' the caller's accumulated plastic offset. StrutToString and StringToStrut must keep the same
' field order and version thresholds, while the XML pair matches elements by name.
' Redesign_StrutSupports picks the most stressed support among those sharing a strut index, hands
' it to Redesign_StrutSupport to optimize the shared entry in the strut array, then re-checks the
' other supports against the new section.
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_Struts
    ''' <summary>
    ''' Strut is a Structure, so the helpers below take it ByRef whenever they change the caller's
    ''' element, and StrutArrayCopy copies elements by plain assignment.
    ''' </summary>
    Public Structure Strut
        Public Name As String
        Public IsDoubleMember As Boolean
        Public Lb As Double 'Length in meters.
        Public Hspace As Double 'unit spacing in meters.
        Public FlangeIsBraced As Boolean
        Public BM As SteelBeam
        Public MyColor As Color
        ''' <summary>
        ''' SetDefaultStruts fills Fmax as 0.9·Fy·A times the E and area conversions, and sets Fall
        ''' to 0.66 of Fmax.
        ''' </summary>
        Public Fmax As Double
        Public Fall As Double
        Public FillWithConcrete As Boolean
        Public FcConc As Double
        Public Econc As Double
        ''' <summary>
        ''' StrutFromDatabase limits this index to the upper bound of P3.Steel, and ConcMatIndex to
        ''' that of P3.Concrete, after loading.
        ''' </summary>
        Public SteelMatIndex As Integer
        Public ConcMatIndex As Integer
        Public ModelAsElastic As Boolean
    End Structure
    ''' <summary>
    ''' Annulus moment of inertia π/64·(D⁴ − (D − 2t)⁴), rounded to roundD places. For D = 30 and t
    ''' = 0.5 this is π/64·(810000 − 707281) ≈ 5042.2.
    ''' </summary>
    Public Function PipeI(ByVal MyOD As Double, ByVal MyT As Double, ByVal roundD As Integer) As Double
        ' A negative wall thickness is treated as zero, so the inner diameter equals D and the
        ' result is 0.
        MyT = Math.Max(MyT, 0)
        PipeI = Math.PI / 64 * (MyOD ^ 4 - (MyOD - 2 * MyT) ^ 4)
        PipeI = Math.Round(PipeI, roundD)
    End Function
    ''' <summary>
    ''' Gives the same value as the plain overload, but first appends the formula line to MyXML. The
    ''' report line is rounded with MyIN.RoundIX, while the value returned is rounded with roundD,
    ''' so the two can differ in their digits.
    ''' </summary>
    Public Function PipeI(ByVal MyOD As Double, ByVal MyT As Double, ByVal roundD As Integer, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef subDES As String, ByRef MyIN As ProjectInformation) As Double

        MyT = Math.Max(MyT, 0)
        PipeI = Math.PI / 64 * (MyOD ^ 4 - (MyOD - 2 * MyT) ^ 4)
        MyXML.Add_SimpleEqual("I", subDES, GREEK_PI & "(D^4-(D - 2 tp)^4)/64 =" & Math.Round(PipeI, MyIN.RoundIX), MyIN.UnitI)
        PipeI = Math.Round(PipeI, roundD)

    End Function
    ''' <summary>
    ''' Annulus area π/4·(D² − (D − 2t)²). For D = 30 and t = 0.5 this is π/4·(900 − 841) ≈ 46.34.
    ''' </summary>
    Public Function PipeA(ByVal MyOD As Double, ByVal MyT As Double, ByVal roundD As Integer) As Double

        MyT = Math.Max(MyT, 0)
        PipeA = Math.PI / 4 * (MyOD ^ 2 - (MyOD - 2 * MyT) ^ 2)
        PipeA = Math.Round(PipeA, roundD)

    End Function

    ''' <summary>
    ''' Same area as the plain overload; the logged value uses MyIN.RoundA, and the returned one
    ''' uses roundD.
    ''' </summary>
    Public Function PipeA(ByVal MyOD As Double, ByVal MyT As Double, ByVal roundD As Integer, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef subDES As String, ByRef MyIN As ProjectInformation) As Double

        MyT = Math.Max(MyT, 0)
        PipeA = Math.PI / 4 * (MyOD ^ 2 - (MyOD - 2 * MyT) ^ 2)
        MyXML.Add_SimpleEqual("A", subDES, GREEK_PI & "(D^2-(D - 2 tp)^2)/4 =" & Math.Round(PipeA, MyIN.RoundA), MyIN.UnitA)
        PipeA = Math.Round(PipeA, roundD)


    End Function
    Public Function PipeSxx(ByVal MyOD As Double, ByVal MyT As Double, ByVal roundD As Integer) As Double
        MyT = Math.Max(MyT, 0)
        Dim MyI As Double
        MyI = Math.PI / 64 * (MyOD ^ 4 - (MyOD - 2 * MyT) ^ 4)
        Try
            ' Division by a Double zero produces NaN or infinity rather than raising, so with D =
            ' 0 the result is NaN (0/0), not the 0 set in the Catch.
            PipeSxx = MyI / (MyOD / 2)
        Catch ex As Exception
            PipeSxx = 0
        End Try
        PipeSxx = Math.Round(PipeSxx, roundD)
    End Function
    ''' <summary>
    ''' The report line shows the equivalent form π(D⁴ − (D − 2t)⁴)/(32D), rounded with
    ''' MyIN.RoundSX, before the value is rounded to roundD.
    ''' </summary>
    Public Function PipeSxx(ByVal MyOD As Double, ByVal MyT As Double, ByVal roundD As Integer, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef subDES As String, ByRef MyIN As ProjectInformation) As Double
        MyT = Math.Max(MyT, 0)
        Dim MyI As Double
        MyI = Math.PI / 64 * (MyOD ^ 4 - (MyOD - 2 * MyT) ^ 4)
        Try
            PipeSxx = MyI / (MyOD / 2)
            MyXML.Add_SimpleEqual("Sxx", subDES, GREEK_PI & "(D^4-(D - 2 tp)^4)/(32 D) =" & Math.Round(PipeSxx, MyIN.RoundSX), MyIN.UnitSxx)
        Catch ex As Exception
            PipeSxx = 0
        End Try
        PipeSxx = Math.Round(PipeSxx, roundD)
    End Function
    ''' <summary>
    ''' Plastic section modulus of a tube, (D³ − (D − 2t)³)/6. For D = 30 and t = 0.5 this is (27000
    ''' − 24389)/6 ≈ 435.17.
    ''' </summary>
    Public Function PipeZ(ByVal MyOD As Double, ByVal MyT As Double, ByVal roundD As Integer) As Double
        MyT = Math.Max(MyT, 0)
        Try
            PipeZ = (MyOD ^ 3 - (MyOD - 2 * MyT) ^ 3) / 6
        Catch ex As Exception
            PipeZ = 0
        End Try
        ' Rounds to one more place than requested, unlike PipeI, PipeA and PipeSxx.
        PipeZ = Math.Round(PipeZ, roundD + 1)
    End Function
    ''' <summary>
    ''' Logs with the Sxx rounding and unit settings, then rounds the returned value to roundD + 1
    ''' places like the plain overload.
    ''' </summary>
    Public Function PipeZ(ByVal MyOD As Double, ByVal MyT As Double, ByVal roundD As Integer, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef subDES As String, ByRef MyIN As ProjectInformation) As Double
        MyT = Math.Max(MyT, 0)
        Try
            PipeZ = (MyOD ^ 3 - (MyOD - 2 * MyT) ^ 3) / 6
            MyXML.Add_SimpleEqual("Z", subDES, "(D^3 - (D - 2 tp)^3)/6 =" & Math.Round(PipeZ, MyIN.RoundSX), MyIN.UnitSxx)
        Catch ex As Exception
            PipeZ = 0
        End Try
        PipeZ = Math.Round(PipeZ, roundD + 1)
    End Function
    ''' <summary>
    ''' Polar moment π(D⁴ − (D − 2t)⁴)/32, which is twice PipeI before rounding; for D = 30 and t =
    ''' 0.5 this is about 10084.4.
    ''' </summary>
    Public Function PipeJ(ByVal MyOD As Double, ByVal MyT As Double, ByVal roundD As Integer) As Double
        MyT = Math.Max(MyT, 0)
        Try
            PipeJ = (Math.PI * (MyOD ^ 4 - (MyOD - 2 * MyT) ^ 4)) / 32
        Catch ex As Exception
            PipeJ = 0
        End Try
        PipeJ = Math.Round(PipeJ, roundD + 1)
    End Function
    ''' <summary>
    ''' Elastic-perfectly-plastic strut spring. The force is Fo plus the stiffness term times Diff,
    ''' clamped to FmaxC from above and FmaxT from below. dPlastic is ByRef state that is rewritten
    ''' only when a limit is hit and kept otherwise, so the caller must carry it between calls for
    ''' the same strut. With all conversions at 1, Fo = 0, E·A/L = 1000 and Diff = 0.5, the force is
    ''' 500. If FmaxC is 400, it returns 400 instead and dPlastic grows by Diff - dPerkFulLC.
    ''' </summary>
    Public Function Strut_R(ByVal MyN As Integer, ByRef MyST As Strut, ByVal dx As Double, ByVal dx0 As Double, ByVal Fo As Double, ByVal L As Double, ByVal FmaxC As Double, ByVal FmaxT As Double, ByRef dPlastic As Double, ByRef MyI As ProjectInformation) As Double
        Dim dPerkFulLC As Double
        Dim dPerFulLT As Double
        Dim Diff As Double
        ' The three project conversion factors make the axial stiffness
        ' E·A·ConvE·ConvAE/(L·ConvLD) come out in the force units used by Fo, FmaxC and FmaxT.
        Dim MyConvIN As Double = MyI.ConvLD
        Dim MyConvE As Double = MyI.ConvE
        Dim MyConvAE As Double = MyI.ConvAE
        ' If anything in the block raises, the function returns its default of 0 and dPlastic
        ' keeps whatever value it had at that point.
        Try
            'strut force when fully plastic.
            dPerkFulLC = MyConvIN * L * (FmaxC - Fo) / (MyConvE * MyST.BM.E * MyST.BM.A * MyConvAE)
            ' Elastic displacement needed to move from Fo to the tension limit. It is used only
            ' when the force falls below FmaxT, mirroring the compression value above.
            dPerFulLT = MyConvIN * L * (FmaxT - Fo) / (MyConvE * MyST.BM.E * MyST.BM.A * MyConvAE)
            ' Displacement change since dx0, measured from the current plastic offset, so earlier
            ' yielding shifts the whole elastic line.
            Diff = dx - dx0 - dPlastic
            ' Linear elastic force. For example, Fo = 100, stiffness 1000 and Diff = 0.2 give 300.
            Strut_R = Fo + MyConvE * MyST.BM.E * MyST.BM.A * MyConvAE * Diff / (L * MyConvIN)

            If Strut_R > FmaxC Then
                ' Diff already subtracts the previous dPlastic, so the new offset is added
                ' to the old value.
                dPlastic = dPlastic + Diff - dPerkFulLC
                ' Returning exactly the limit keeps the force on the plateau while the extra
                ' displacement moves into dPlastic.
                Strut_R = FmaxC
            ElseIf Strut_R < FmaxT Then
                dPlastic = dPlastic + Diff - dPerFulLT
                Strut_R = FmaxT
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Inverse of Strut_R: returns the displacement that gives force MyR on the current elastic
    ''' line, dPlastic + dx0 + (MyR − Fo)·L·ConvLD/(E·A·conversions). The result is not clamped, and
    ''' dPlastic is only read. The yield flags are only ever set to True here, so the caller must
    ''' reset them before a new search.
    ''' </summary>
    Public Function Strut_Dx(ByVal MyN As Integer, ByRef MyST As Strut, ByVal MyR As Double, ByVal dx0 As Double, ByVal Fo As Double, ByVal L As Double, ByVal FmaxC As Double, ByVal FmaxT As Double, ByRef dPlastic As Double, ByRef HasYieldedC As Boolean, ByRef HasYieldedT As Boolean, ByRef MyI As ProjectInformation) As Double
        Dim DyIeldAxial As Double
        Dim DyIeldTensile As Double
        Dim MyConvIN As Double = MyI.ConvLD
        Dim MyConvE As Double = MyI.ConvE
        Dim MyConvAE As Double = MyI.ConvAE
        Try 'calculate dx given R
            ' Displacements at which the compression and tension limits would be reached on the
            ' same elastic line.
            DyIeldAxial = dPlastic + dx0 + MyConvIN * L * (FmaxC - Fo) / (MyConvE * MyST.BM.E * MyST.BM.A * MyConvAE)
            DyIeldTensile = dPlastic + dx0 + MyConvIN * L * (FmaxT - Fo) / (MyConvE * MyST.BM.E * MyST.BM.A * MyConvAE)
            Strut_Dx = dPlastic + dx0 + (MyR - Fo) * L * MyConvIN / (MyConvE * MyST.BM.E * MyST.BM.A * MyConvAE)

            ' With dPlastic = dx0 = Fo = 0, stiffness 1000, MyR = 500 and FmaxC = 400, the result
            ' 0.5 exceeds the yield displacement 0.4, so HasYieldedC becomes True.
            If Strut_Dx > DyIeldAxial Then
                HasYieldedC = True
            ElseIf Strut_Dx < DyIeldTensile Then
                HasYieldedT = True
            End If
        Catch ex As Exception

        End Try
    End Function
    Public Function Radius_Gyration(ByVal I As Double, ByVal A As Double) As Double
        Radius_Gyration = 0
        Try
            Radius_Gyration = (I / A) ^ 0.5
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' The returned radius comes from the second a1/a2 pair, which uses T: √((Iyy/2 −
    ''' T·tw³/36)/(A/2 − T·tw/3)) plus 0.0455·√(Iyy/A)/3.5885.
    ''' </summary>
    Public Function rT_Beam(ByVal Iyy As Double, ByVal A As Double, ByVal tw As Double, ByVal T As Double, ByVal D As Double, ByVal k As Double) As Double
        Dim a1 As Double
        Dim a2 As Double
        Dim y1 As Double
        Dim rTTT As Double
        a1 = Iyy / 2 - D * tw ^ 3 / 36 'same as calculations for I1 in sheet " S Section Prop".
        a2 = A / 2 - D * tw / 3 'same as yield strength calculations
        y1 = Math.Sqrt(a1 / a2)
        a1 = Iyy / 2 - T * tw ^ 3 / 36
        a2 = A / 2 - T * tw / 3
        ' With Iyy = 100, A = 20, tw = 0.5 and T = 10: a1 ≈ 49.965 and a2 ≈ 8.333, so rTTT ≈
        ' 2.4487.
        rTTT = Math.Sqrt(a1 / a2)
        ' Continuing the example, 0.0455·√5/3.5885 ≈ 0.0284, so the result is about 2.4770.
        rT_Beam = rTTT + 0.0455 * (Math.Sqrt(Iyy / A) / 3.5885)
    End Function
    ''' <summary>
    ''' Repeats the rT_Beam calculation, then returns rT²·a2/Bf, so for the same inputs it always
    ''' equals Iyc_Beam divided by Bf.
    ''' </summary>
    Public Function Sxc_Beam(ByVal Iyy As Double, ByVal A As Double, ByVal tw As Double, ByVal T As Double, ByVal D As Double, ByVal k As Double, ByVal Bf As Double) As Double
        Dim a1 As Double
        Dim a2 As Double
        Dim y1 As Double
        Dim rTTT As Double
        a1 = Iyy / 2 - D * tw ^ 3 / 36 'same as calculations for I1 in sheet " S Section Prop".
        a2 = A / 2 - D * tw / 3 'same as yield strength calculations
        y1 = Math.Sqrt(a1 / a2)
        a1 = Iyy / 2 - T * tw ^ 3 / 36
        a2 = A / 2 - T * tw / 3
        rTTT = Math.Sqrt(a1 / a2)
        ' With the rT_Beam example (rT ≈ 2.4770, a2 ≈ 8.333) and Bf = 10, the result is
        ' 6.1355·8.333/10 ≈ 5.11.
        Sxc_Beam = (rTTT + 0.0455 * (Math.Sqrt(Iyy / A) / 3.5885)) ^ 2 * a2 / Bf 'kips/in
    End Function
    ''' <summary>
    ''' Same steps as Sxc_Beam without the division by Bf. The rT_Beam example gives 2.4770²·8.333 ≈
    ''' 51.1.
    ''' </summary>
    Public Function Iyc_Beam(ByVal Iyy As Double, ByVal A As Double, ByVal tw As Double, ByVal T As Double, ByVal D As Double, ByVal k As Double, ByVal Bf As Double) As Double
        Dim a1 As Double
        Dim a2 As Double
        Dim y1 As Double
        Dim rTTT As Double
        a1 = Iyy / 2 - D * tw ^ 3 / 36 'same as calculations for I1 in sheet " S Section Prop".
        a2 = A / 2 - D * tw / 3 'same as yield strength calculations
        y1 = Math.Sqrt(a1 / a2)
        a1 = Iyy / 2 - T * tw ^ 3 / 36
        a2 = A / 2 - T * tw / 3
        rTTT = Math.Sqrt(a1 / a2)
        ' a2 here is the value from the T-based pair, because the D-based value was overwritten
        ' just above.
        Iyc_Beam = (rTTT + 0.0455 * (Math.Sqrt(Iyy / A) / 3.5885)) ^ 2 * a2 'kips/in
    End Function

    ''' <summary>
    ''' Converts an area times a unit weight into a load per length by dividing out the square of
    ''' the length conversion. The function has no declared return type, so callers receive an
    ''' Object holding a Double.
    ''' </summary>
    Public Function Calc_AreaLineLoad(ByRef g As Double, ByRef A As Double, ByRef MyU As Integer, ByRef MyI As ProjectInformation)
        Dim denom As Double
        Dim B As Double
        Dim C As Double
        Select Case MyU
            Case 1 'kips/sf * in2-> kips/sf * ft2/144
                denom = 144
                C = 1 / denom
            ' Any MyU of 2 or more uses ConvLD squared. A MyU of 0 or below matches neither case,
            ' leaving C at 0 and the result at 0.
            Case Is >= 2 'kN/m2 * cm2 -> kN/m2 * m2/ (10^4)
                denom = CDbl(MyI.ConvLD) ^ 2
                C = 1 / denom
        End Select
        ' Example for MyU = 1: A = 46.34 and g = 0.49 give 46.34·0.49/144 ≈ 0.158.
        B = A * g * C 'kips/ft or kN/m
        Calc_AreaLineLoad = B 'kips/ft or kN/m
    End Function
#Region "Strut XML"

    ''' <summary>
    ''' Writes a wrapper element whose first child, Number, holds the upper bound rather than the
    ''' count: −1 for a Nothing array, 0 for one strut. Each strut then follows as a StrutSection
    ''' element whose ID is its array position.
    ''' </summary>
    Public Sub WriteStrutArrayToXML(ByRef x As XmlWriter, ByRef C() As MOD_Struts.Strut, ByRef GENNAME As String)
        x.WriteStartElement(GENNAME)
        x.WriteAttributeString("id", "array")
        Dim u As Integer = -1
        If Not C Is Nothing Then u = C.GetUpperBound(0)
        ' Numbers and Booleans become text through Visual Basic's implicit conversion, and
        ' ReadStrutXML converts them back the same way.
        x.WriteElementString("Number", u)
        If u >= 0 Then
            For i = 0 To u
                WriteStrutToXML(x, C(i), i, "StrutSection")
            Next
        End If
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Writes every Strut field as a child element. ReadStrutXML matches children by name, so their
    ''' order here does not matter when reading back.
    ''' </summary>
    Public Sub WriteStrutToXML(ByRef w As XmlWriter, ByRef S As MOD_Struts.Strut, ByRef ID As String, Optional ByRef GENNAME As String = "StrutSection")
        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", ID)
        w.WriteElementString("Name", S.Name)
        w.WriteElementString("IsDoubleMember", S.IsDoubleMember)
        w.WriteElementString("Lb", S.Lb)
        w.WriteElementString("Hspace", S.Hspace)
        w.WriteElementString("FlangeIsBraced", S.FlangeIsBraced)
        ' The nested beam is written under the element name BM, which is the name ReadStrutXML
        ' passes to ReadSteelBeamFromXML.
        WriteSteelBeamToXML(S.BM, w, "BM", "BM")
        ' The colour is stored as a single ARGB integer and rebuilt with Color.FromArgb on
        ' reading.
        w.WriteElementString("MyColor", S.MyColor.ToArgb)
        w.WriteElementString("Fmax", S.Fmax)
        w.WriteElementString("Fall", S.Fall)
        w.WriteElementString("FillWithConcrete", S.FillWithConcrete)
        w.WriteElementString("FcConc", S.FcConc)
        w.WriteElementString("Econc", S.Econc)
        w.WriteElementString("SteelMatIndex", S.SteelMatIndex)
        w.WriteElementString("ConcMatIndex", S.ConcMatIndex)
        w.WriteElementString("ModelAsElastic", S.ModelAsElastic)
        w.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Rebuilds the array from the children of a wrapper written by WriteStrutArrayToXML. Number
    ''' must come before any StrutSection, because it allocates the array. Sections fill slots 0, 1,
    ''' 2… in document order, and their ID attributes are not read.
    ''' </summary>
    Public Sub ReadStrutArrayXML(ByRef x As XmlNodeList, ByRef C() As MOD_Struts.Strut)
        Dim u As Integer = -1
        Dim itemIndex As Integer = -1
        ' Clearing first means a Number of −1, or no Number at all, returns Nothing.
        C = Nothing
        For Each xn As XmlNode In x
            Select Case xn.LocalName
                Case "Number"
                    u = CInt(xn.InnerText)
                    ' Number is the upper bound, so ReDim C(u) gives exactly u + 1 slots. A
                    ' StrutSection beyond that count would index past the end.
                    If u >= 0 Then ReDim C(u)
                Case "StrutSection"
                    itemIndex += 1
                    ' A new Strut starts every field at its default, so elements absent from the
                    ' file leave 0, False, Nothing or an empty colour.
                    C(itemIndex) = New MOD_Struts.Strut
                    ReadStrutXML(xn.ChildNodes, C(itemIndex))
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Only listed element names are applied; other elements are ignored, and fields with no
    ''' element keep their current values in S.
    ''' </summary>
    Public Sub ReadStrutXML(ByRef wn As XmlNodeList, ByRef S As MOD_Struts.Strut)

        For Each xn As XmlNode In wn
            Select Case xn.LocalName
                Case "Name"
                    S.Name = xn.InnerText
                Case "IsDoubleMember"
                    S.IsDoubleMember = xn.InnerText
                Case "Lb"
                    S.Lb = xn.InnerText
                Case "Hspace"
                    S.Hspace = xn.InnerText
                Case "FlangeIsBraced"
                    S.FlangeIsBraced = xn.InnerText
                Case "BM"
                    ReadSteelBeamFromXML(S.BM, xn)
                Case "MyColor"
                    ' Reverses the ToArgb integer written by WriteStrutToXML.
                    S.MyColor = Color.FromArgb(CInt(xn.InnerText))
                Case "Fmax"
                    S.Fmax = xn.InnerText
                Case "Fall"
                    S.Fall = xn.InnerText
                Case "FillWithConcrete"
                    S.FillWithConcrete = xn.InnerText
                Case "FcConc"
                    S.FcConc = xn.InnerText
                Case "Econc"
                    S.Econc = xn.InnerText
                Case "SteelMatIndex"
                    S.SteelMatIndex = CInt(xn.InnerText)
                Case "ConcMatIndex"
                    S.ConcMatIndex = CInt(xn.InnerText)
                Case "ModelAsElastic"
                    S.ModelAsElastic = CBool(xn.InnerText)
            End Select
        Next
    End Sub
#End Region


#Region "AS ELEMENT"
    ''' <summary>
    ''' Appends one strut to e as text lines: the name, the section, a line of 28 beam values joined
    ''' by DIVS, the two material indices, ModelAsElastic, and then lines gated by MyVER.
    ''' StringToStrut must read the same sequence with the same thresholds.
    ''' </summary>
    Public Sub StrutToString(ByRef e As String, ByRef S As MOD_Struts.Strut, ByRef DIVS As String, ByRef MyVER As Double)
        Dim MyType As Boolean = True
        Dim MyIsRound As Boolean
        ' Only beam Type 1 writes True for the round flag. StringToStrut uses that flag to rebuild
        ' Type for files older than 10.001.
        If S.BM.Type = 1 Then 'NEED TO DETERMINe isround if adding new strut shapes to database
            MyIsRound = True
        End If
        ' Empty texts are written as one space so each line has content. Because S is ByRef, the
        ' caller's strut is changed as well.
        If S.Name = "" Then S.Name = " "
        If S.BM.Section = "" Then S.BM.Section = " "
        If S.BM.DES = " " Then S.BM.DES = " "
        e = e & S.Name & vbNewLine
        e = e & S.BM.Section & vbNewLine
        ' The field order on this line and the next ones must stay in step with the reads in
        ' StringToStrut. MyType is always written as True, and StringToStrut reads it back without
        ' using it.
        e = e & S.BM.A & DIVS & S.BM.bf & DIVS & S.BM.Cw & DIVS & S.BM.D & DIVS & S.BM.E & DIVS & S.BM.Fy & DIVS
        e = e & MyType & DIVS & S.BM.IsComposite & DIVS & MyIsRound & DIVS & S.BM.IsCustom & DIVS
        e = e & S.BM.IsFlat & DIVS & S.BM.Ixx & DIVS & S.BM.Iyy & DIVS & S.BM.J & DIVS & S.BM.k & DIVS & S.BM.Rotation & DIVS
        e = e & S.BM.rT & DIVS & S.BM.rX & DIVS & S.BM.rY & DIVS
        e = e & S.BM.Sxx & DIVS & S.BM.Syy & DIVS & S.BM.T & DIVS & S.BM.tf & DIVS & S.BM.tP & DIVS & S.BM.tw & DIVS & S.BM.W & DIVS
        e = e & S.BM.Zxx & DIVS & S.BM.Zyy & vbNewLine

        ' ConcMatIndex comes before SteelMatIndex; the reader expects the same order.
        e = e & S.ConcMatIndex & DIVS & S.SteelMatIndex & vbNewLine
        e = e & S.ModelAsElastic & vbNewLine

        ' Files from 10.001 on carry the double-member flags, spacing, length and beam Type, and
        ' files from 12.12 on also carry the colour; these thresholds match StringToStrut.
        If MyVER >= 10.001 Then
            e = e & S.IsDoubleMember & DIVS & S.FlangeIsBraced & DIVS & S.Hspace & DIVS & S.Lb & vbNewLine
            e = e & S.BM.Type & vbNewLine
        End If
        If MyVER >= 12.12 Then
            e = e & S.MyColor.ToArgb & vbNewLine
        End If
    End Sub
    ''' <summary>
    ''' Parses one strut from e starting at index nST and returns the index just past the last field
    ''' read. After each field, p moves by the length of the converted value's ToString plus 1 for
    ''' DIVS or 2 for vbNewLine. That only lands on the next field when the stored text matches
    ''' ToString exactly, as StrutToString produces, and when DIVS is a single character.
    ''' </summary>
    Public Function StringToStrut(ByRef e As String, ByVal nST As Integer, ByRef S As MOD_Struts.Strut, ByRef DIVS As String, ByRef MyVER As Double, ByRef MyI As ProjectInformation) As Integer
        Dim cc As String
        Dim MyEOF As Integer = e.Length - 1
        Dim MyType As Boolean
        Dim MyIsRound As Boolean
        ' p is the running read position shared by every GetTextToChar call below.
        Dim p As Integer = nST
        S.Name = GetTextToChar(e, p, MyEOF, vbNewLine, True)
        cc = S.Name.ToString
        ' Moving by the length plus 2 steps over the CR LF pair of vbNewLine.
        p = p + cc.Length + 2
        S.BM.Section = GetTextToChar(e, p, MyEOF, vbNewLine, True)
        cc = S.BM.Section.ToString
        p = p + cc.Length + 2

        ' Each beam value is converted on assignment. For example, "46.34" becomes 46.34, whose
        ' ToString is five characters, so p moves by 6 including the delimiter.
        S.BM.A = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.A.ToString
        p = p + cc.Length + 1
        S.BM.bf = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.bf.ToString
        p = p + cc.Length + 1
        S.BM.Cw = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.Cw.ToString
        p = p + cc.Length + 1
        S.BM.D = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.D.ToString
        p = p + cc.Length + 1
        S.BM.E = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.E.ToString
        p = p + cc.Length + 1
        S.BM.Fy = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.Fy.ToString
        p = p + cc.Length + 1

        MyType = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = MyType.ToString
        p = p + cc.Length + 1

        S.BM.IsComposite = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.IsComposite.ToString
        p = p + cc.Length + 1

        MyIsRound = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = MyIsRound.ToString
        p = p + cc.Length + 1

        S.BM.IsCustom = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.IsCustom.ToString
        p = p + cc.Length + 1

        S.BM.IsFlat = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.IsFlat.ToString
        p = p + cc.Length + 1

        S.BM.Ixx = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.Ixx.ToString
        p = p + cc.Length + 1

        S.BM.Iyy = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.Iyy.ToString
        p = p + cc.Length + 1

        S.BM.J = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.J.ToString
        p = p + cc.Length + 1

        S.BM.k = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.k.ToString
        p = p + cc.Length + 1

        S.BM.Rotation = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.Rotation.ToString
        p = p + cc.Length + 1

        S.BM.rT = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.rT.ToString
        p = p + cc.Length + 1

        S.BM.rX = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.rX.ToString
        p = p + cc.Length + 1

        S.BM.rY = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.rY.ToString
        p = p + cc.Length + 1

        S.BM.Sxx = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.Sxx.ToString
        p = p + cc.Length + 1

        ' Syy is read into cc first, and cc is then replaced by the converted value's text so that
        ' the step matches the other fields.
        cc = GetTextToChar(e, p, MyEOF, DIVS, True)
        S.BM.Syy = (cc)
        cc = S.BM.Syy.ToString
        p = p + cc.Length + 1

        S.BM.T = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.T.ToString
        p = p + cc.Length + 1

        S.BM.tf = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.tf.ToString
        p = p + cc.Length + 1

        S.BM.tP = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.tP.ToString
        p = p + cc.Length + 1

        S.BM.tw = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.tw.ToString
        p = p + cc.Length + 1

        S.BM.W = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.W.ToString
        p = p + cc.Length + 1

        S.BM.Zxx = GetTextToChar(e, p, MyEOF, DIVS, True)
        cc = S.BM.Zxx.ToString
        p = p + cc.Length + 1

        ' Zyy is the last value on the beam line, so it is read up to vbNewLine and the step uses
        ' 2.
        S.BM.Zyy = GetTextToChar(e, p, MyEOF, vbNewLine, True)
        cc = S.BM.Zyy.ToString
        p = p + cc.Length + 2


        ' Files older than 8.08 have no material line, so both indices keep whatever S already
        ' held.
        If MyVER >= 8.08 Then
            cc = GetTextToChar(e, p, MyEOF, DIVS, True)
            S.ConcMatIndex = CInt(cc)
            p = p + cc.Length + 1

            cc = GetTextToChar(e, p, MyEOF, vbNewLine, True)
            S.SteelMatIndex = CInt(cc)
            p = p + cc.Length + 2
        End If

        ' Files older than 8.115 have no ModelAsElastic line, and such struts are treated as
        ' elastic.
        If MyVER >= 8.115 Then
            cc = GetTextToChar(e, p, MyEOF, vbNewLine, True)
            S.ModelAsElastic = CBool(cc)
            p = p + cc.Length + 2
        Else
            S.ModelAsElastic = True
        End If

        ' LightGray is the default colour; only files from 12.12 on replace it.
        S.MyColor = Color.LightGray

        If MyVER >= 10.001 Then
            cc = GetTextToChar(e, p, MyEOF, DIVS, True)
            S.IsDoubleMember = CBool(cc)
            p = p + cc.Length + 1

            cc = GetTextToChar(e, p, MyEOF, DIVS, True)
            S.FlangeIsBraced = CBool(cc)
            p = p + cc.Length + 1

            cc = GetTextToChar(e, p, MyEOF, DIVS, True)
            S.Hspace = CDbl(cc)
            p = p + cc.Length + 1

            cc = GetTextToChar(e, p, MyEOF, vbNewLine, True)
            S.Lb = CDbl(cc)
            p = p + cc.Length + 2

            cc = GetTextToChar(e, p, MyEOF, vbNewLine, True)
            S.BM.Type = CInt(cc)
            p = p + cc.Length + 2
        Else
            S.BM.Type = 0
            S.Lb = 0.5
            S.IsDoubleMember = False
            S.FlangeIsBraced = False
            If MyI.UnitSystem = 1 Then S.Lb = 2
            S.Hspace = S.Lb
            ' Uses the bf just read from the beam line, so this step depends on the beam fields
            ' having been parsed first.
            S.Hspace = Math.Max(S.Hspace, 2 * S.BM.bf * MyI.ConvDX)
            S.Hspace = Math.Round(S.Hspace, 3)
            If MyIsRound = True Then S.BM.Type = 1
        End If

        ' The colour is the last field and is read with GetTextToCharNew, unlike the fields above.
        If MyVER >= 12.12 Then
            Dim k As Integer = CInt(GetTextToCharNew(e, p, vbNewLine))
            S.MyColor = Color.FromArgb(k)
        End If
        ' StrutFromDatabase receives this position but reads nothing after it.
        Return p
    End Function
    ''' <summary>
    ''' Draws a property table for all struts on the print page: an 18-column string grid where row
    ''' 0 holds headers, row 1 holds units and row j + 2 holds strut j. It returns the y coordinate
    ''' just below the last row. S must be allocated.
    ''' </summary>
    Public Function PrintStrutData(ByRef S() As MOD_Struts.Strut, ByVal MyHDX As Integer, ByVal MyHDY As Integer, ByRef ev As System.Drawing.Printing.PrintPageEventArgs, ByVal MyTITL As String, ByRef MyI As ProjectInformation) As Integer
        Dim MyList(,) As String
        Dim q As Integer
        Dim w, x, y, z As Single
        Dim yy As Single
        Dim i, tt, MyMax As Integer
        Dim myT As String
        Dim myIN As PointF = New PointF
        Dim myOUT As PointF = New PointF
        Dim MyTextFont As Integer = 14
        Dim MyFont As Font = New Font("Arial", MyTextFont, FontStyle.Bold)
        Dim MyPen As Pen = New Pen(Color.Black)
        Dim MyBrush As SolidBrush = New SolidBrush(Color.Black)
        MyMax = S.GetUpperBound(0)
        ' ReDim Preserve on the still-unallocated array simply creates it; indices start at 1 for
        ' columns and 2 for strut rows.
        ReDim Preserve MyList(18, MyMax + 2)
        Dim W_se(18) As Integer
        MyList(1, 0) = "Name"
        MyList(2, 0) = "Section"
        MyList(3, 0) = "W"
        MyList(4, 0) = "A"
        MyList(5, 0) = "D"
        MyList(6, 0) = "tw or tP"
        MyList(7, 0) = "bf"
        MyList(8, 0) = "tf"
        MyList(9, 0) = "k"
        MyList(10, 0) = "Ixx"
        MyList(11, 0) = "Sxx"
        MyList(12, 0) = "rX"
        MyList(13, 0) = "Iyy"
        MyList(14, 0) = "Syy"
        MyList(15, 0) = "rY"
        MyList(16, 0) = "rT"
        MyList(17, 0) = "Cw"
        MyList(18, 0) = "fy"

        ' Only UnitSystem 1 and 2 fill the units row, and the drawing loop reads its .Length, so
        ' the unit system must be one of these two.
        Select Case MyI.UnitSystem
            Case 1
                MyList(1, 1) = ""
                MyList(2, 1) = ""
                MyList(3, 1) = "(plf)"
                MyList(4, 1) = "(in^2)"
                MyList(5, 1) = "(in)"
                MyList(6, 1) = "(in)"
                MyList(7, 1) = "(in)"
                MyList(8, 1) = "(in)"
                MyList(9, 1) = "(in)"
                MyList(10, 1) = "(in^4)"
                MyList(11, 1) = "(in^3)"
                MyList(12, 1) = "(in)"
                MyList(13, 1) = "(in^4)"
                MyList(14, 1) = "(in^3)"
                MyList(15, 1) = "(in)"
                MyList(16, 1) = "(in)"
                MyList(17, 1) = "(in^6)"
                MyList(18, 1) = "(ksi)"
            Case 2
                MyList(1, 1) = ""
                MyList(2, 1) = ""
                MyList(3, 1) = "(kN/m)"
                MyList(4, 1) = "(cm2)"
                MyList(5, 1) = "(cm)"
                MyList(6, 1) = "(cm)"
                MyList(7, 1) = "(cm)"
                MyList(8, 1) = "(cm)"
                MyList(9, 1) = "(cm)"
                MyList(10, 1) = "(cm4)"
                MyList(11, 1) = "(cm3)"
                MyList(12, 1) = "(cm)"
                MyList(13, 1) = "(cm4)"
                MyList(14, 1) = "(cm3)"
                MyList(15, 1) = "(cm)"
                MyList(16, 1) = "(cm)"
                MyList(17, 1) = "(cm6)"
                MyList(18, 1) = "(MPa)"
        End Select

        ' Type 0 or custom sections fill every column from the wide-flange fields. Type 1 fills
        ' column 6 from tP and blanks the flange and Cw columns. A custom Type 1 passes both
        ' tests, and the second block overwrites the first. Rows for other types are left unset,
        ' yet the drawing loop reads their .Length.
        For j As Integer = 2 To MyMax + 2
            If S(j - 2).BM.Type = 0 Or S(j - 2).BM.IsCustom = True Then
                MyList(1, j) = S(j - 2).Name
                MyList(2, j) = S(j - 2).BM.Section
                MyList(3, j) = Math.Round(S(j - 2).BM.W, 1)
                MyList(4, j) = Math.Round(S(j - 2).BM.A, 2)
                MyList(5, j) = Math.Round(S(j - 2).BM.D, 1)
                MyList(6, j) = Math.Round(S(j - 2).BM.tw, 3)
                MyList(7, j) = Math.Round(S(j - 2).BM.bf, 3)
                MyList(8, j) = Math.Round(S(j - 2).BM.tf, 3)
                MyList(9, j) = Math.Round(S(j - 2).BM.k, 3)
                MyList(10, j) = Math.Round(S(j - 2).BM.Ixx, 0)
                MyList(11, j) = Math.Round(S(j - 2).BM.Sxx, 1)
                MyList(12, j) = Math.Round(S(j - 2).BM.rX, 2)
                MyList(13, j) = Math.Round(S(j - 2).BM.Iyy, 0)
                MyList(14, j) = Math.Round(S(j - 2).BM.Syy, 1)
                MyList(15, j) = Math.Round(S(j - 2).BM.rY, 2)
                MyList(16, j) = Math.Round(S(j - 2).BM.rT, 2)
                MyList(17, j) = Math.Round(S(j - 2).BM.Cw, 1)
                MyList(18, j) = Math.Round(S(j - 2).BM.Fy, 1)
            End If
            If S(j - 2).BM.Type = 1 Then
                MyList(1, j) = S(j - 2).Name
                MyList(2, j) = S(j - 2).BM.Section
                MyList(3, j) = Math.Round(S(j - 2).BM.W, 1)
                MyList(4, j) = Math.Round(S(j - 2).BM.A, 2)
                MyList(5, j) = Math.Round(S(j - 2).BM.D, 1)
                MyList(6, j) = Math.Round(S(j - 2).BM.tP, 3)
                MyList(7, j) = " "
                MyList(8, j) = " "
                MyList(9, j) = " "
                MyList(10, j) = Math.Round(S(j - 2).BM.Ixx, 0)
                MyList(11, j) = Math.Round(S(j - 2).BM.Sxx, 1)
                MyList(12, j) = Math.Round(S(j - 2).BM.rX, 2)
                MyList(13, j) = Math.Round(S(j - 2).BM.Iyy, 0)
                MyList(14, j) = Math.Round(S(j - 2).BM.Syy, 1)
                MyList(15, j) = Math.Round(S(j - 2).BM.rY, 2)
                MyList(16, j) = Math.Round(S(j - 2).BM.rT, 2)
                MyList(17, j) = " "
                MyList(18, j) = Math.Round(S(j - 2).BM.Fy, 1)
            End If
        Next
        ' Column widths in page units, indexed by column. The loop sets 2–16 to 40 and the lines
        ' after it override specific columns; 17 and 18 are set explicitly.
        W_se(1) = 80
        For k As Integer = 2 To 16
            W_se(k) = 40
        Next
        W_se(2) = 60
        W_se(3) = 30
        W_se(5) = 30
        W_se(12) = 30
        W_se(14) = 40
        W_se(15) = 30
        W_se(17) = 40
        W_se(16) = 30
        W_se(18) = 30

        MyFont.Dispose()
        MyFont = New Font("Times New Roman", 12, FontStyle.Underline)
        myT = MyTITL
        ev.Graphics.DrawString(myT, MyFont, MyBrush, MyHDX, MyHDY)
        MyHDY = MyHDY + 25
        x = MyHDX
        tt = MyHDX
        ' W_se(0) = 0 makes the first column start at MyHDX. Each later column starts at MyHDX
        ' plus the widths before it, so column 3 starts at MyHDX + 80 + 60.
        W_se(0) = 0

        For j As Integer = 1 To 18
            y = W_se(j)
            z = 40
            ' tt gains the previous column's width before this column is drawn.
            tt = tt + W_se(j - 1)
            x = tt
            w = MyHDY
            ev.Graphics.DrawRectangle(MyPen, x, w, y, z)
            MyFont.Dispose()
            MyFont = New Font("Times New Roman", 8, FontStyle.Italic)
            ' Centres text by assuming about 2.5 units per character. "Section" in a 60-wide
            ' column starts at x + 30 − 17.5 = x + 12.5.
            q = x + y / 2 - MyList(j, 0).Length * 2.5
            ev.Graphics.DrawString(MyList(j, 0), MyFont, MyBrush, q, MyHDY + 10)
            MyFont.Dispose()
            MyFont = New Font("Times New Roman", 8, FontStyle.Regular)
            q = x + y / 2 - MyList(j, 1).Length * 2.5
            ev.Graphics.DrawString(MyList(j, 1), MyFont, MyBrush, q, MyHDY + 25)
            yy = w + z
            For k As Integer = 2 To MyMax + 2
                ev.Graphics.DrawRectangle(MyPen, x, yy, y, 20)

                q = x + y / 2 - MyList(j, k).Length * 3
                ev.Graphics.DrawString(MyList(j, k), MyFont, MyBrush, q, yy + 5)
                yy = yy + 20
            Next
        Next
        MyFont.Dispose()
        MyPen.Dispose()
        MyBrush.Dispose()
        ' yy ends at MyHDY + 25 + 40 + 20 per strut; for example, three struts and MyHDY = 100
        ' give 225.
        Return CInt(yy)
    End Function
#End Region
    ''' <summary>
    ''' Copies section data from the strut's beam into SB so the beam optimizers can work on it. DES
    ''' is set from Section. Rotation and IsComposite are not assigned, so SB keeps its own values
    ''' for them.
    ''' </summary>
    Public Sub Pass_Strut_To_Beam(ByRef STR As Strut, ByRef SB As SteelBeam)
        SB.Section = STR.BM.Section
        SB.DES = STR.BM.Section
        SB.A = STR.BM.A
        SB.bf = STR.BM.bf
        SB.Cw = STR.BM.Cw
        SB.D = STR.BM.D
        SB.E = STR.BM.E
        SB.Fy = STR.BM.Fy
        SB.Type = STR.BM.Type
        SB.IsCustom = STR.BM.IsCustom
        SB.IsFlat = STR.BM.IsFlat
        SB.Ixx = STR.BM.Ixx
        SB.Iyy = STR.BM.Iyy
        SB.J = STR.BM.J
        SB.k = STR.BM.k
        SB.rT = STR.BM.rT
        SB.rX = STR.BM.rX
        SB.rY = STR.BM.rY
        SB.Section = STR.BM.Section
        SB.Sxx = STR.BM.Sxx
        SB.Syy = STR.BM.Syy
        SB.T = STR.BM.T
        SB.tf = STR.BM.tf
        SB.tP = STR.BM.tP
        SB.tw = STR.BM.tw
        SB.W = STR.BM.W
        SB.Zxx = STR.BM.Zxx
        SB.Zyy = STR.BM.Zyy
    End Sub
    ''' <summary>
    ''' Reverse copy after optimization. BM.Section is assigned twice, and the later assignment from
    ''' STR.Section is the one that stays; Redesign_StrutSupport then sets Name and Section to DES.
    ''' </summary>
    Public Sub Pass_Beam_To_Strut(ByRef STR As SteelBeam, ByRef SB As Strut)
        SB.BM.Section = STR.DES
        SB.BM.A = STR.A
        SB.BM.bf = STR.bf
        SB.BM.Cw = STR.Cw
        SB.BM.D = STR.D
        SB.BM.E = STR.E
        SB.BM.Fy = STR.Fy
        SB.BM.Type = STR.Type
        SB.BM.IsCustom = STR.IsCustom
        SB.BM.IsFlat = STR.IsFlat
        SB.BM.Ixx = STR.Ixx
        SB.BM.Iyy = STR.Iyy
        SB.BM.J = STR.J
        SB.BM.k = STR.k
        SB.BM.rT = STR.rT
        SB.BM.rX = STR.rX
        SB.BM.rY = STR.rY
        ' This replaces the value set from DES at the top of the method.
        SB.BM.Section = STR.Section
        SB.BM.Sxx = STR.Sxx
        SB.BM.Syy = STR.Syy
        SB.BM.T = STR.T
        SB.BM.tf = STR.tf
        SB.BM.tP = STR.tP
        SB.BM.tw = STR.tw
        SB.BM.W = STR.W
        SB.BM.Zxx = STR.Zxx
        SB.BM.Zyy = STR.Zyy
    End Sub

    ''' <summary>
    ''' Redesigns one strut section shared by several supports. It gathers every strut support (Type
    ''' 1 or 2) with the same section type and Index as nSP, finds the one with the highest positive
    ''' stress check over all stages, and redesigns that one. If the redesign succeeds, it re-checks
    ''' every other gathered support at each active stage. If nSP itself is not Type 1 or 2, nothing
    ''' is gathered and the result stays False.
    ''' </summary>
    Public Function Redesign_StrutSupports(ByVal nSP As Integer, ByRef MySP As List(Of MOD_Supports.Support), ByRef MySTRS() As Strut, ByRef MyResult As String, ByRef MyC As Steel_Code, ByVal keepSameDepth As Boolean, ByVal KeepWithinLimits As Boolean, ByRef Dplus As Double, ByRef Dminus As Double, ByRef Dmin As Double, ByRef Dmax As Double, ByRef DR As Double, ByRef Tmin As Double, ByRef Tmax As Double, ByRef DT As Double, ByVal MyI As ProjectInformation, ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef DSindex As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, AutomaticallySelect As Boolean) As Boolean
        Dim j As Integer
        Dim k As Integer
        Dim cnt As Integer
        Dim MNCNT As Integer

        Dim MyCNT() As Integer
        Dim MaxSTRF As Double = 0
        Dim MaxMyAlpha As Double
        Dim MAXSTRji As Integer
        Dim MAXSTRcnt As Integer
        Dim MaxSTRi As Integer
        Dim RR As Integer
        Dim BC As Beam_Check = New Beam_Check
        Dim TB As BeamLoad = New BeamLoad
        Dim ZZii As Integer
        MaxMyAlpha = 0
        RR = -1
        MAXSTRcnt = -1
        MAXSTRji = -1
        Dim MyResult2 As String = ""
        Dim DplusO As Double = Dplus
        Dim DminusO As Double = Dminus
        Dim DminO As Double = Dmin
        Dim DmaxO As Double = Dmax
        Dim TminO As Double = Tmin
        Dim TmaxO As Double = Tmax

        Dim FSS As Double
        Dim MyFSstruts As Double

        MyFSstruts = 1
        FSS = 1
        Dim MyI1 As Integer = MySP(nSP).Index
        Dim MyMatch As Integer = -1

        ' nSP matches itself, so for a strut support MyCNT always contains at least nSP.
        For i = 0 To MySP.Count - 1
            If (MySP(i).Type = 1 Or MySP(i).Type = 2) Then 'Is Strut
                If MySP(i).StrutSectionType = MySP(nSP).StrutSectionType Then
                    If MySP(i).Index = MyI1 Then
                        MyMatch += 1
                        ReDim Preserve MyCNT(MyMatch)
                        MyCNT(MyMatch) = i
                    End If
                End If
            End If
        Next
        ' The stage count is taken from the first support's IsActive array, so every support is
        ' expected to have at least that many stage entries.
        For k = 0 To MySP(0).IsActive.GetUpperBound(0)
            For j = 0 To MyMatch

                MNCNT = MyCNT(j)
                If MySP(MNCNT).IsActive(k) Then
                    MyFSstruts = MySP(MNCNT).StressCheck(k)
                    ' MaxSTRF starts at 0, so only positive stress checks can select a governing
                    ' support.
                    If MyFSstruts > MaxSTRF Then
                        MaxSTRF = MyFSstruts
                        MAXSTRji = k
                        MaxSTRi = MNCNT
                    End If
                End If

            Next
        Next
        FSS = 1
        ' A single match means no other support shares the section, so nSP is redesigned directly.
        If MyMatch = 0 Then

            Redesign_StrutSupports = Redesign_StrutSupport(MySP(nSP), MySTRS, MyResult, MyC, keepSameDepth, KeepWithinLimits, Dplus, Dminus, Dmin, Dmax, DR, Tmin, Tmax, DT, MyI.UnitSystem, DS, nSP, DSindex, FSS, P3, AutomaticallySelect)

        End If
        If MyMatch > 0 Then
            ' When no positive check was found, the first gathered support stands in as the
            ' governing one.
            If MaxSTRF <= 0 Then MaxSTRi = MyCNT(0)

            Redesign_StrutSupports = Redesign_StrutSupport(MySP(MaxSTRi), MySTRS, MyResult, MyC, keepSameDepth, KeepWithinLimits, Dplus, Dminus, Dmin, Dmax, DR, Tmin, Tmax, DT, MyI.UnitSystem, DS, MaxSTRi, DSindex, FSS, P3, AutomaticallySelect)

            ' Each re-check reuses the same BC and TB objects across supports and stages, so
            ' settings made for one call carry into the next unless Check_Steel_Strut replaces
            ' them.
            If Redesign_StrutSupports = True Then
                For k = 0 To MySP(0).IsActive.GetUpperBound(0)
                    ZZii = k
                    For j = 0 To MyMatch

                        cnt = MyCNT(j)
                        If (MySP(cnt).IsActive(ZZii)) Then
                            ' The governing support is skipped here because Redesign_StrutSupport
                            ' handled it.
                            If cnt <> MaxSTRi Then
                                Select Case MySP(cnt).Type
                                    Case 1
                                        ' Steel struts are checked against the shared strut array
                                        ' entry. The first check uses the ultimate code, and a
                                        ' second check with the allowable code runs only when the
                                        ' two code indices differ. Pult comes from the first
                                        ' check, while Pall and StressCheck come from whichever
                                        ' check ran last.
                                        BC.IncludeWeight = True
                                        Try
                                            Check_Steel_Strut(ZZii, BC, TB, MySP(cnt), MySTRS(MySP(cnt).Index), MOD_SteelCodes.SteelCodes(DS(DSindex).MySupportSteelCodeULT), True, True, MyResult2, MyI.UnitSystem, cnt, MyI, False, DS(DSindex), MySP(cnt).MyXML(k), MySP(cnt).IncludeSecondaryPY, FSS)

                                            MySP(cnt).ResultsExist(ZZii) = True
                                            MySP(cnt).Pult(ZZii) = BC.Pa
                                            MySP(cnt).PultSTR(ZZii) = BC.Pa
                                            If DS(DSindex).MySupportSteelCodeULT <> DS(DSindex).MySupportSteelCodeALL Then
                                                ' The allowable-code check passes a factor of 1
                                                ' instead of FSS and sets its allowable flag to
                                                ' True.
                                                Check_Steel_Strut(ZZii, BC, TB, MySP(cnt), MySTRS(MySP(cnt).Index), MOD_SteelCodes.SteelCodes(DS(DSindex).MySupportSteelCodeALL), True, True, MyResult2, MyI.UnitSystem, cnt, MyI, True, DS(DSindex), MySP(cnt).MyXML(k), MySP(cnt).IncludeSecondaryPY, 1)
                                                MySP(cnt).ResultsExist(ZZii) = True
                                            End If
                                            MySP(cnt).Pall(ZZii) = BC.Pa
                                            MySP(cnt).PallSTR(ZZii) = BC.Pa
                                            ' An exception in either check skips the remaining
                                            ' assignments for that stage, leaving the earlier
                                            ' stored results in place.
                                            MySP(cnt).StressCheck(ZZii) = Math.Round(BC.StressCheck, 3)
                                        Catch ex As Exception

                                        End Try


                                    Case 2

                                        BC.IncludeWeight = True
                                        ' Case 2 takes its section from P3.Struts, sets the first
                                        ' angle from the support, and always passes False for the
                                        ' secondary bending option.
                                        BC.AnA = MySP(cnt).Angle
                                        Try
                                            Check_Steel_Strut(ZZii, BC, TB, MySP(cnt), P3.Struts(MySP(cnt).Index), MOD_SteelCodes.SteelCodes(DS(DSindex).MySupportSteelCodeULT), True, True, MyResult2, MyI.UnitSystem, cnt, MyI, False, DS(DSindex), MySP(cnt).MyXML(k), False, FSS)
                                            MySP(cnt).ResultsExist(ZZii) = True
                                            MySP(cnt).Pult(ZZii) = BC.Pa
                                            MySP(cnt).PultSTR(ZZii) = BC.Pa
                                            If DS(DSindex).MySupportSteelCodeULT <> DS(DSindex).MySupportSteelCodeALL Then
                                                Check_Steel_Strut(ZZii, BC, TB, MySP(cnt), P3.Struts(MySP(cnt).Index), MOD_SteelCodes.SteelCodes(DS(DSindex).MySupportSteelCodeALL), True, True, MyResult2, MyI.UnitSystem, cnt, MyI, True, DS(DSindex), MySP(cnt).MyXML(k), False, 1)
                                                MySP(cnt).ResultsExist(ZZii) = True
                                            End If
                                            MySP(cnt).Pall(ZZii) = BC.Pa
                                            MySP(cnt).PallSTR(ZZii) = BC.Pa
                                            MySP(cnt).StressCheck(ZZii) = Math.Round(BC.StressCheck, 3)
                                        Catch ex As Exception

                                        End Try
                                End Select

                            End If
                        End If
                    Next
                Next
            End If

        End If


    End Function
    ''' <summary>
    ''' Optimizes the section of one strut support. It first scans every calculated design section
    ''' for supports with the same Index and Type, then builds an axial load and a check setup from
    ''' the governing stage and runs the steel or timber optimizer. On success it re-checks all
    ''' matching supports with the new section. The result is False when no governing stage is found
    ''' or the optimizer fails; it has no declared type, so callers receive an Object.
    ''' </summary>
    Public Function Redesign_StrutSupport(ByRef MyS As MOD_Supports.Support, ByRef MySTRS() As Strut, ByRef MyResult As String, ByRef MyC As Steel_Code, ByVal keepSameDepth As Boolean, ByVal KeepWithinLimits As Boolean, ByRef Dplus As Double, ByRef Dminus As Double, ByRef Dmin As Double, ByRef Dmax As Double, ByRef DR As Double, ByRef Tmin As Double, ByRef Tmax As Double, ByRef DT As Double, ByRef MyU As Integer, ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef iSP As Integer, ByRef DS_Index As Integer, ByRef MyFS_Accidental As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep, AutomaticallySelect As Boolean)

        Dim k As Integer
        Dim STR As Integer

        Dim L As Integer
        Dim BC As Beam_Check = New Beam_Check
        Dim iSTRnew As Integer
        Dim L1 As Integer
        Dim MyResult2 As String
        Redesign_StrutSupport = False

        STR = MyS.Index
        Dim StrutF As Double = 0
        Dim MyStrutCheck As Double = 0
        Dim maxDI As Integer = -1
        Dim maxDSI As Integer = -1
        Dim maxKI As Integer = -1
        Dim FSss As Double = 1

        Try
            ' An exception within one design section ends the scan of that section only; the outer
            ' Try covers the loop as a whole.
            For D = 0 To DS.GetUpperBound(0)
                If DS(D).IsCalculated Then
                    Try
                        L = DS(D).GetNumberOfStages
                        For L1 = 0 To DS(D).Supports.Count - 1
                            If DS(D).Supports(L1).Index = MyS.Index And DS(D).Supports(L1).Type = MyS.Type Then
                                For k = 0 To L
                                    ' Activity is taken from MyS, not from the matching support in
                                    ' DS(D), so MyS's stage flags decide which stages count in
                                    ' every section.
                                    If MyS.IsActive(k) Then
                                        ' StrutF starts at 0, so it stays 0 unless some active
                                        ' stage has a positive Fx, and the optimizers below run
                                        ' only in that case.
                                        StrutF = Math.Max(StrutF, DS(D).Supports(L1).Fx(k))


                                        ' The governing stage is the one with the highest stress
                                        ' check across all sections; its ultimate factor FS_ULT is
                                        ' kept for scaling the load.
                                        If DS(D).Supports(L1).StressCheck(k) > MyStrutCheck Then
                                            maxDSI = L1
                                            maxDI = D
                                            maxKI = k
                                            MyStrutCheck = DS(D).Supports(L1).StressCheck(k)
                                            FSss = DS(D).Supports(L1).FS_ULT(k)
                                        End If

                                    End If
                                Next
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If

            Next

        Catch ex As Exception

        End Try

        ' maxDSI stays −1 when no active stage had a positive stress check, and the function then
        ' returns False without changing anything.
        If maxDSI >= 0 Then

            Dim BML As BeamLoad = New BeamLoad

            Dim MyXML As MOD_XmlResults.MyXML_Result
            ' Service codes use an unfactored load.
            If MyC.IsService Then
                FSss = 1
            End If
            Try

                MyXML = New MOD_XmlResults.MyXML_Result
                BML.P = DS(maxDI).Supports(maxDSI).Fx(maxKI)

                ' Default check setup: no angles, Cb and Cm of 1, effective length factors of 1,
                ' and every unbraced length equal to the support's free length.
                BC.AnA = 0
                BC.AnB = 0
                BC.Cb = 1
                BC.CmX = 1
                BC.CmY = 1

                BC.Kx = 1
                BC.Ky = 1

                BC.Lb = MyS.Lfree
                BC.Lx = MyS.Lfree
                BC.Ly = MyS.Lfree
                BC.Ltotal = MyS.Lfree
                BC.IsEQK = DS(maxDI).IsSeismic(maxKI)
                BC.IncludeWeight = True

                ' Custom unbraced lengths map LuV to Lx and LuH to Ly, except at rotation 90,
                ' where they swap. For example, LuV = 6, LuH = 4 and rotation 90 give Lx = 4, Ly =
                ' 6 and Lb = 4.
                Select Case MyS.StrutSectionType
                    Case 0


                        BC.UseAngleA = True
                        BC.AnB = MySTRS(MyS.Index).BM.Rotation
                        If MyS.UseCustomUnbraced Then
                            If MySTRS(STR).BM.Rotation = 0 Then
                                BC.Lx = MyS.LuV
                                BC.Ly = MyS.LuH
                                BC.Lb = Math.Min(MyS.LuV, MyS.LuH)
                            ElseIf MySTRS(STR).BM.Rotation = 90 Then
                                BC.Lx = MyS.LuH
                                BC.Ly = MyS.LuV
                                BC.Lb = Math.Min(MyS.LuV, MyS.LuH)
                            Else
                                BC.Lx = MyS.LuV
                                BC.Ly = MyS.LuH
                                BC.Lb = Math.Min(MyS.LuV, MyS.LuH)
                            End If
                        End If

                    ' Timber struts use the unrotated mapping whenever custom unbraced lengths are
                    ' set.
                    Case 2
                        If MyS.UseCustomUnbraced Then

                            BC.Lx = MyS.LuV
                            BC.Ly = MyS.LuH
                            BC.Lb = Math.Min(MyS.LuV, MyS.LuH)
                        End If
                End Select
                ' The settlement depth is computed from BC.Lx, so the unbraced lengths must
                ' already be set above.
                If DS(maxDI).Supports(maxDSI).IncludeSecondaryPY Then
                    Dim MyDepth As Double

                    Select Case DS(maxDI).Supports(maxDSI).StrutSectionType
                        Case 0
                            MyDepth = StrutCenterSettlement(BC.Lx, MySTRS(MyS.Index), MyXML, P3.GeneralInfo)
                        Case 2
                            MyDepth = StrutCenterSettlementTimber(BC.Lx, P3.TimberStrutSections(MyS.Index), MyXML, P3.GeneralInfo, P3.Timber)
                    End Select
                    ' The accidental moment is |depth·ConvDX·P|; for example, a depth of 0.05 with
                    ' ConvDX 1 and P = 200 gives Mx = 10.
                    Dim MyAccidentalMoment As Double = Math.Abs(MyDepth * P3.GeneralInfo.ConvDX * BML.P)
                    BML.Mx = MyAccidentalMoment

                End If

                Dim MyXML1 As MOD_XmlResults.MyXML_Result = New MOD_XmlResults.MyXML_Result

                Dim MYFSss As Double = 1
                BC.Overstress = 1

                ' When the stage uses a soil code or multiple codes, the factor comes from that
                ' code's first entry and BC's overstress is set from it; otherwise both stay 1.
                If DS(maxDI).Staging(0).S(maxKI).SoilCode_Use Or DS(maxDI).Staging(0).S(maxKI).UseMultipleCodes = True Then
                    Dim MySC As General_SoilCode = New General_SoilCode
                    Reset_SoilCode(MySC)

                    DS(maxDI).Return_TempUserCode(maxKI, DS(maxDI).Staging(0).S(maxKI).SoilCode_Index, MySC)
                    MYFSss = MySC.S(0).F_LV
                    DS(maxDI).SetBeamCheckOverstress(MySC.S(0), BC)
                End If

                ' Adds the support's accidental load to BML using the code factor found above.
                Add_AccidentalLoadFromSupport(BML, BC, DS(maxDI).Supports(maxDSI), maxKI, MyXML1, MYFSss, P3.GeneralInfo)
                Dim MyConstraintSTR As String = "Optimize strut at El. " & Math.Round(MyS.Z, 3) & P3.GeneralInfo.UnitL

                iSTRnew = -1
                Select Case MyS.StrutSectionType
                    Case 0


                        Dim STR1 As SteelBeam = New SteelBeam
                        Pass_Strut_To_Beam(MySTRS(STR), STR1)
                        Dim MyMatIndex As Integer = MySTRS(STR).SteelMatIndex
                        ' Wide-flange (Type 0) and pipe (Type 1) sections go to different
                        ' optimizers. Because Type has one value, P is scaled by FSss only once.
                        ' On success, the shared strut entry receives the new section, so every
                        ' support using this Index changes with it.
                        If STR1.Type = 0 And Math.Abs(StrutF) > 0 Then
                            BML.P *= FSss
                            Redesign_StrutSupport = Optimize_Steel_Beam(STR1, BML, BC, MyResult, MyC, keepSameDepth, KeepWithinLimits, Dplus, Dminus, MyU, DS(DS_Index).ProjectInfo, DS(DS_Index).SizeStandard, MyMatIndex, 1, 0, MyConstraintSTR, P3.Steel, Nothing, P3.DesignSections(0).DEEP_RED.STR_KLR_MAX, AutomaticallySelect)
                            ' Name and Section are both set to the optimizer's DES.
                            If Redesign_StrutSupport Then
                                Pass_Beam_To_Strut(STR1, MySTRS(STR))
                                MySTRS(STR).Name = STR1.DES
                                MySTRS(STR).BM.Section = STR1.DES
                            End If
                        End If
                        'Pipe Sections
                        If STR1.Type = 1 And Math.Abs(StrutF) > 0 Then
                            BML.P *= FSss

                            Redesign_StrutSupport = Optimize_Steel_Pipe(STR1, BML, BC, MyResult, MyC, keepSameDepth, KeepWithinLimits, Dmax, Dmin, DR, Tmin, Tmax, DT, MyU, DS(DS_Index).ProjectInfo, MyMatIndex, 1, 0, MyConstraintSTR, P3.Steel, P3.DesignSections(0).DEEP_RED.STR_KLR_MAX, AutomaticallySelect)
                            If Redesign_StrutSupport Then
                                Pass_Beam_To_Strut(STR1, MySTRS(STR))
                                MySTRS(STR).Name = STR1.DES
                                MySTRS(STR).BM.Section = STR1.DES
                            End If
                        End If

                    Case 2
                        Dim MyTPsection As New TimberPileSTRdesign

                        ' The timber optimizer returns the index of the chosen section, or −1 when
                        ' none qualifies.
                        iSTRnew = MyTPsection.Optimize(P3.TimberStrutSections, P3.TimberStrutSections(MyS.Index), BML, BC, P3.GeneralInfo, MOD_TimberDesign.TimberCodes(DS(DS_Index).TimberCodeIndex), MYFSss, "Timber strut optimization from existing sections", True, True, True, P3.Timber)
                        If iSTRnew >= 0 Then

                            Redesign_StrutSupport = True

                        End If
                End Select
                Dim LSeq As Integer
                ' The re-check uses the BC and BML prepared for the governing stage and passes
                ' them to every matching support and stage.
                If Redesign_StrutSupport Then
                    For D = 0 To DS.GetUpperBound(0)
                        L = DS(D).GetNumberOfStages
                        If DS(D).IsCalculated Then
                            Try

                                For LSeq = 0 To DS(D).Supports.Count - 1
                                    If DS(D).Supports(LSeq).Type = MyS.Type And DS(D).Supports(LSeq).Index = MyS.Index Then
                                        Select Case DS(D).Supports(LSeq).StrutSectionType
                                            Case 0
                                                For k = 0 To L
                                                    Try
                                                        If MyS.IsActive(k) Then
                                                            Check_Steel_Strut(k, BC, BML, DS(D).Supports(LSeq), MySTRS(DS(D).Supports(LSeq).Index), MOD_SteelCodes.SteelCodes(DS(D).MySupportSteelCodeULT), True, True, MyResult2, MyU, LSeq, DS(D).ProjectInfo, False, DS(D), DS(D).Supports(LSeq).MyXML(k), DS(D).Supports(LSeq).IncludeSecondaryPY, MYFSss)

                                                            DS(D).Supports(LSeq).ResultsExist(k) = True
                                                            DS(D).Supports(LSeq).Pult(k) = BC.Pa
                                                            DS(D).Supports(LSeq).PultSTR(k) = BC.Pa
                                                            If DS(DS_Index).MySupportSteelCodeULT <> DS(DS_Index).MySupportSteelCodeALL Then
                                                                Check_Steel_Strut(k, BC, BML, DS(D).Supports(LSeq), MySTRS(DS(D).Supports(LSeq).Index), MOD_SteelCodes.SteelCodes(DS(D).MySupportSteelCodeALL), True, True, MyResult2, MyU, LSeq, DS(D).ProjectInfo, True, DS(D), DS(D).Supports(LSeq).MyXML(k), DS(D).Supports(LSeq).IncludeSecondaryPY, 1)
                                                                DS(D).Supports(LSeq).ResultsExist(k) = True
                                                            End If
                                                            DS(D).Supports(LSeq).Pall(k) = BC.Pa
                                                            DS(D).Supports(LSeq).PallSTR(k) = BC.Pa
                                                            DS(D).Supports(LSeq).StressCheck(k) = Math.Round(BC.StressCheck, 3)
                                                        End If

                                                    Catch ex As Exception

                                                    End Try

                                                Next
                                            Case 2
                                                ' Timber supports are repointed to the selected
                                                ' section index, and no check is run for them here.
                                                DS(D).Supports(LSeq).Index = iSTRnew
                                        End Select
                                    End If
                                Next
                            Catch ex As Exception

                            End Try
                        End If
                    Next

                End If


            Catch ex As Exception

            End Try

        End If

    End Function
    ''' <summary>
    ''' Resizes S to two entries, dropping any others. Existing fields of the first two that are not
    ''' set below are kept. Builds pipe struts PP30x0.5 and PP36x0.75. Weight uses P3.Steel(0), like
    ''' E and Fy.
    ''' </summary>
    Public Sub SetDefaultStruts(ByRef MyI As ProjectInformation, ByRef S() As Strut, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        ReDim Preserve S(1)

        For i = 0 To 1
            S(i).Name = "Strut " & i

            S(i).BM.Type = 1
            S(i).BM.IsCustom = False
            S(i).BM.IsComposite = False

            S(i).MyColor = Color.LightGray

            S(i).BM.Rotation = 0
            S(i).BM.E = P3.Steel(0).E
            S(i).BM.IsFlat = True
            ' The two defaults have D = 30 and 36 and tP = 0.5 and 0.75. Strut 0 gets A ≈ 46.34, I
            ' ≈ 5042 and Sxx ≈ 336.1, and strut 1 gets A ≈ 83.06.
            S(i).BM.D = 30 + 6 * i 'in
            S(i).BM.tP = 0.5 + 0.25 * i 'in
            S(i).BM.Sxx = PipeSxx(S(i).BM.D, S(i).BM.tP, P3.GeneralInfo.RoundSX) 'in3
            S(i).BM.Syy = S(i).BM.Sxx 'in3
            S(i).BM.A = PipeA(S(i).BM.D, S(i).BM.tP, P3.GeneralInfo.RoundA) 'in2
            S(i).BM.Ixx = PipeI(S(i).BM.D, S(i).BM.tP, P3.GeneralInfo.RoundIX) 'in4
            S(i).BM.Iyy = PipeI(S(i).BM.D, S(i).BM.tP, P3.GeneralInfo.RoundIX) 'in4
            S(i).BM.bf = 1
            S(i).BM.tf = 1
            S(i).BM.tw = 1
            S(i).BM.T = 1
            S(i).BM.k = 1
            S(i).BM.J = 1
            ' rX is computed from the already-rounded Ixx and A; for strut 0 it is √(5042.2/46.34)
            ' ≈ 10.43.
            S(i).BM.rX = Math.Sqrt(S(i).BM.Ixx / S(i).BM.A)
            S(i).BM.rY = S(i).BM.rX
            ' Weight per length is the area divided by ConvAE times the unit weight of steel
            ' material 0.
            S(i).BM.W = S(i).BM.A / (MyI.ConvAE) * P3.Steel(0).g 'weight per unit length
            S(i).BM.Fy = P3.Steel(0).Ft(0)
            ' With Fy = 50, A = 46.34 and both conversions at 1, Fmax ≈ 2085.3 and Fall ≈ 1376.3.
            S(i).Fmax = 0.9 * S(i).BM.Fy * S(i).BM.A * (MyI.ConvE) * (MyI.ConvAE) 'kips. seismic axial capacity
            S(i).Fall = 0.66 * S(i).Fmax 'kips, allowable axial capacity

            ' Gives names such as PP30x0.5 and PP36x0.75, formatted through the default
            ' Double-to-string conversion.
            S(i).BM.Section = "PP" & S(i).BM.D & "x" & S(i).BM.tP
            S(i).SteelMatIndex = 0
            S(i).ConcMatIndex = 0
        Next
    End Sub
    ''' <summary>
    ''' Appends to Iused the strut indices used by every design section for the given section type,
    ''' then removes duplicates and drops entries below −1. Iused is not cleared first, so any
    ''' existing entries take part in the clean-up. Returns True if any section had a matching
    ''' support.
    ''' </summary>
    Public Function UsedStrutsInAllDesignSections(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef Iused() As Integer, ByRef StrutSection As Integer) As Boolean
        Dim J As Integer
        Dim D1 As Integer
        D1 = DS.GetUpperBound(0)
        J = DS.GetUpperBound(0)
        Dim MyTmp As Boolean
        Dim MyDT As Boolean
        ' Each design section appends its matches to the same Iused array.
        For k = 0 To J
            MyTmp = UsedStruts(DS(k), Iused, StrutSection)

            If MyTmp = True Then
                MyDT = True
            End If
        Next
        Dim dd As Integer
        If MyDT Then
            ' Duplicates are removed only when something was added.
            dd = Mod_Math.Array_removeDuplicates(Iused)
            ' The loop walks backwards so that removing an item does not shift entries not yet
            ' visited.
            For cnt = Iused.GetUpperBound(0) To 0 Step -1
                If Iused(cnt) < -1 Then Array_RemoveItem(Iused, cnt)
            Next

        End If
        Return MyDT
    End Function
    ''' <summary>
    ''' Appends the Index of each strut support (Type 1 or 2) of the given section type, in order
    ''' and with repeats. Returns True if at least one was appended, and False otherwise, including
    ''' when there are no supports.
    ''' </summary>
    Public Function UsedStruts(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Iused() As Integer, ByRef StrutSection As Integer) As Boolean
        Dim k As Integer
        Dim D1 As Integer
        ' A Nothing array starts the append at index 0.
        If Iused Is Nothing Then
            D1 = -1

        Else
            D1 = Iused.GetUpperBound(0)
        End If
        If DS.Supports.Count = 0 Then Exit Function
        k = DS.Supports.Count - 1
        For j = 0 To k
            If DS.Supports(j).Type = 1 Or DS.Supports(j).Type = 2 Then

                If DS.Supports(j).StrutSectionType = StrutSection Then
                    D1 = D1 + 1

                    ReDim Preserve Iused(D1)
                    Iused(D1) = DS.Supports(j).Index
                    UsedStruts = True
                End If
            End If
        Next

    End Function
    ''' <summary>
    ''' Prefixes a header line of version and unit system, separated by DIVS, so StrutFromDatabase
    ''' can choose the parsing thresholds and the unit conversion.
    ''' </summary>
    Public Function StrutToDatabase(ByRef S As Strut, ByRef MyVER As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DIVS As String) As String
        StrutToDatabase = MyVER & DIVS & MyI.UnitSystem & vbNewLine
        MOD_Struts.StrutToString(StrutToDatabase, S, DIVS, MyVER)
    End Function
    ''' <summary>
    ''' Reads the header written by StrutToDatabase, parses the strut with the stored version,
    ''' limits the material indices to the current project's arrays and converts units when the
    ''' stored system differs. On any error it jumps to the end and returns False, and S may be left
    ''' partly filled.
    ''' </summary>
    Public Function StrutFromDatabase(ByRef e As String, ByRef S As Strut, ByRef MyI As ProjectInformation, ByRef DIVS As String, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Boolean
        Dim p As Integer
        ' p starts at 0, the first character of e.
        On Error GoTo L0
        Dim MyUNIT As Integer
        Dim MyVER As Double

        MyVER = CDbl(GetTextToCharNew(e, p, DIVS))
        MyUNIT = CInt(GetTextToCharNew(e, p, vbNewLine))

        p = StringToStrut(e, p, S, DIVS, MyVER, MyI)

        ' Only the upper end is limited; an index larger than the available materials drops to the
        ' last one.
        S.ConcMatIndex = Math.Min(P3.Concrete.GetUpperBound(0), S.ConcMatIndex)
        S.SteelMatIndex = Math.Min(P3.Steel.GetUpperBound(0), S.SteelMatIndex)
        ' Unit systems are numbered from 1, and UnitConvert is indexed from 0, hence the minus
        ' one.
        If MyUNIT <> MyI.UnitSystem Then

            Dim conv As ModMain.UnitConversion = MOD_UnitConversions.DetermineUnitConvertor(MOD_UnitConversions.UnitConvert(MyUNIT - 1), MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1))
            ModifyUnits_SteelStrut(S, conv, True)
        End If
        StrutFromDatabase = True
L0:
    End Function
    ''' <summary>
    ''' Axial stiffness A·E·ConvFY, optionally divided by the support spacing and scaled by the
    ''' support's stiffness percentage. For example, A = 46.34, E = 29000 and ConvFY = 1 give
    ''' 1,343,860; per spacing S = 4 this is 335,965, and at 80 % it is 268,772.
    ''' </summary>
    Public Function StrutEA(ByRef TB As Strut, ByRef SP As Support, ByRef MyI As ProjectInformation, Optional ByVal CalcByUnitSpacing As Boolean = False) As Double
        StrutEA = TB.BM.A * TB.BM.E
        StrutEA = StrutEA * MyI.ConvFY
        ' A spacing of zero gives infinity rather than raising.
        If CalcByUnitSpacing Then StrutEA = StrutEA * (1 / SP.S)
        ' The percentage applies only when AdjustStiffness is set; otherwise the factor is 1.
        Dim MySPFACTOR As Double = SP.StiffAdjustPercent / 100
        If SP.AdjustStiffness = False Then MySPFACTOR = 1
        StrutEA = StrutEA * MySPFACTOR
    End Function
    ''' <summary>
    ''' Returns the first position whose strut matches S1 with designations included, or −1 for no
    ''' match or a Nothing array.
    ''' </summary>
    Public Function StrutMatchingIndex(ByRef S1 As Strut, ByRef S() As Strut) As Integer
        If S Is Nothing Then
            Return -1
        End If
        Dim s_U As Integer = S.GetUpperBound(0)
        For j = 0 To s_U
            If StrutMatches(S1, S(j)) = True Then
                Return j
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Compares the strut flags, lengths, capacities, concrete settings, material indices and a
    ''' subset of beam properties by exact equality. A tiny Double difference, such as one from
    ''' rounding, makes two struts unequal. Colour and ModelAsElastic are not compared, and any
    ''' exception returns False.
    ''' </summary>
    Public Function StrutMatches(ByRef S1 As Strut, ByRef S2 As Strut, Optional IncludeDesignation As Boolean = True) As Boolean
        Try

            If S1.Name <> S2.Name Then Return False
            If S1.IsDoubleMember <> S2.IsDoubleMember Then Return False
            If S1.Lb <> S2.Lb Then Return False
            If S1.Hspace <> S2.Hspace Then Return False
            If S1.FlangeIsBraced <> S2.FlangeIsBraced Then Return False
            If IncludeDesignation Then
                If S1.BM.DES <> S2.BM.DES Then Return False
                If S1.BM.Name <> S2.BM.Name Then Return False
            End If

            ' Only these six beam properties take part in the comparison, along with DES and Name
            ' when IncludeDesignation is set.
            If S1.BM.Ixx <> S2.BM.Ixx Then Return False
            If S1.BM.A <> S2.BM.A Then Return False
            If S1.BM.Iyy <> S2.BM.Iyy Then Return False
            If S1.BM.Sxx <> S2.BM.Sxx Then Return False
            If S1.BM.Syy <> S2.BM.Syy Then Return False
            If S1.BM.D <> S2.BM.D Then Return False
            If S1.Fmax <> S2.Fmax Then Return False
            If S1.Fall <> S2.Fall Then Return False
            If S1.FillWithConcrete <> S2.FillWithConcrete Then Return False
            If S1.FcConc <> S2.FcConc Then Return False
            If S1.Econc <> S2.Econc Then Return False
            If S1.SteelMatIndex <> S2.SteelMatIndex Then Return False
            If S1.ConcMatIndex <> S2.ConcMatIndex Then Return False


        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' S2 is reallocated to S1's length and filled by assigning each Strut structure. S1 must be
    ''' allocated, because its upper bound is read first.
    ''' </summary>
    Public Sub StrutArrayCopy(ByRef S1() As MOD_Struts.Strut, ByRef S2() As MOD_Struts.Strut)
        Dim u As Integer = S1.GetUpperBound(0)
        ReDim S2(u)
        For j As Integer = 0 To u
            S2(j) = S1(j)
        Next
    End Sub

End Module
End Namespace
