' Models one soil reinforcement inclusion: a steel strip, geogrid or geotextile, chosen by Type
' and Index. It keeps per-stage input arrays sized by IsActive and per-stage pull-out (GEO) and
' tensile (STR) results, with helpers for generation, drawing and persistence. A run calls
' SetSoilReinfElements to split the inclusion into nodes and size the result arrays.
' SetSoilReinfSkinFrictionsAtEachNode then fills node resistances qU and the cumulative sFu that
' give PultGEO and PallGEO, and CalculateSTR_AllStages_OneSoilReinf fills PultSTR and PallSTR. For
' each trial sliding surface, SoilReinf_FxFyMXY asks CAP_SoilReinf_Tension for each active
' inclusion's force; that path reads sFu and PultSTR, so the earlier steps must run first.
' Calculate_Envelopes folds stage results into Rmax and the maximum stress ratios, and the
' companion classes hold stage option defaults, one-stage node results and a depth-dependent
' lateral pressure coefficient.
Imports DEEPEX2014.MOD_ScratchWriter
Imports DEEPEX2014.Mod_Math
Imports System.Math
Imports System.Xml


Namespace DEEPEX2014
Partial Module MOD_SoilReinforcement
    ''' <summary>
    ''' Geometry runs from the head (X, Z) through the end of the free length (X1, Z1) to the far
    ''' end (X2, Z2), along Angle in degrees. Every input array (IsActive, CapLoss, CustomCap, RF_I,
    ''' RF_C, RF_D, UseCapacityLoss, UseCustomCap) is indexed by stage and must share IsActive's
    ''' upper bound, which RedimInputParameters keeps in step. Result arrays are sized separately by
    ''' ResetResults and ResetSkinElementResults.
    ''' </summary>
    Public Class SoilReinforcement
        Public Name As String
        Public Type As Integer
        ''' <summary>
        ''' Free length from the head to (X1, Z1). SetSoilReinfElements uses it to place X1, Z1 and
        ''' to choose the node count; it adds no skin resistance.
        ''' </summary>
        Public Lfree As Double
        ''' <summary>
        ''' Fixed length from (X1, Z1) to the far end. The constructor sets it to the full
        ''' head-to-end distance rounded to 3 decimals, and SetEndPoint places X2, Z2 at Lfree +
        ''' Lfix from the head.
        ''' </summary>
        Public Lfix As Double
        ''' <summary>
        ''' Nodes advance from the head by -cos and -sin of this angle, so 0 puts the far end at
        ''' smaller x and 180 puts it at larger x.
        ''' </summary>
        Public Angle As Double
        ''' <summary>
        ''' Horizontal spacing between inclusions. Forces are divided by it to get values per unit
        ''' width (DrawResult, SoilReinf_FxFyMXY), and Return_b_Geo uses it both as an upper bound
        ''' and as the fallback width.
        ''' </summary>
        Public S As Double
        ''' <summary>
        ''' Multiplier in the node resistance qU = C * F* * A * (Sv - LGeo). Both the constructor
        ''' and SetSoilReinfSkinFrictionsAtEachNode assign it by Type; the latter's value is the one
        ''' in force when qU is computed.
        ''' </summary>
        Public A As Double
        ''' <summary>
        ''' Position of the section in the P3 catalog matching Type (SteelStrips, GeoGrids or
        ''' Geotextiles).
        ''' </summary>
        Public Index As Integer
        Public IsPermanent As Boolean
        Public IncludeCohesion As Boolean
        Public AdhesionF As Double
        ''' <summary>
        ''' Second multiplier in qU. It is set to 2 by type and dropped to 1 in the skin calculation
        ''' when the inclusion covers more than 65% of its spacing or is continuous.
        ''' </summary>
        Public C As Double
        Public FacingStrength As Double
        'Result begin
        Public IsActive() As Boolean
        Public IsContinuous As Boolean 'used to examine continuous shear reinforcemen (soil-nailing) (ture) or discrete (ground anchors) (false)
        ''' <summary>
        ''' Per-stage switch that makes CalculateSTR_OneStage_OneSoilReinf scale the structural
        ''' capacity by CapLoss/100.
        ''' </summary>
        Public UseCapacityLoss() As Boolean
        ''' <summary>
        ''' Per-stage capacity loss value in percent; the constructor and SetDefaultRFs start it at
        ''' 1.
        ''' </summary>
        Public CapLoss() As Double
        Public UseCustomCap() As Boolean
        Public CustomCap() As Double
        Public UsePercentageLoss As Boolean
        ''' <summary>
        ''' Stored effective width. Return_b_Geo caps it at S and substitutes S when it is zero, and
        ''' ReturnReinfCapTN writes that result back here.
        ''' </summary>
        Public b_Geo As Double
        'Geometry nail coord and properties
        Public X As Double
        Public Z As Double
        ''' <summary>
        ''' X1, Z1 mark the end of the free length. SetSoilReinfElements recomputes them from Lfree
        ''' and Angle, and the group generators set them equal to the head so the whole length is
        ''' fixed.
        ''' </summary>
        Public X1 As Double
        Public Z1 As Double
        ''' <summary>
        ''' Far end of the inclusion; the constructor derives Lfix and Angle from the head-to-here
        ''' vector.
        ''' </summary>
        Public X2 As Double
        Public Z2 As Double

        ''' <summary>
        ''' Minimum number of node intervals requested from SetSoilReinfElements.
        ''' </summary>
        Public nDIV As Double
        Public DL As Double 'Spacing between nodes , or nodal discretization for skin calculations
        ''' <summary>
        ''' Per-stage force read by DrawResult and Calculate_Envelopes.
        ''' </summary>
        Public Fx() As Double
        ''' <summary>
        ''' Per-stage largest tension found over the sliding surfaces examined by SoilReinf_FxFyMXY.
        ''' </summary>
        Public FxMAX() As Double
        Public Fq() As Double
        Public Le() As Double
        'public properties from skin frictions
        Public qU(,) As Double
        Public fr(,) As Double
        Public coh(,) As Double
        ''' <summary>
        ''' Cumulative resistance from the far end toward the head: the last node holds 0 and sFu(0)
        ''' is the total pull-out capacity for the stage.
        ''' </summary>
        Public sFu(,) As Double
        Public Cu(,) As Double
        Public TmaxSTR(,) As Double
        Public Fstar(,) As Double
        ''' <summary>
        ''' Node coordinates built by SetSoilReinfElements. Node 0 is the head, nodes 1 and 2 both
        ''' sit at (X1, Z1), and the last node is (X2, Z2).
        ''' </summary>
        Public Xi() As Double
        Public Zi() As Double
        Public Sv(,) As Double
        Public XintShear() As Double
        Public ZintShear() As Double
        Public IintShear() As Double
        Public XintShearMAX() As Double
        Public ZintShearMAX() As Double
        Public IintShearMAX() As Double
        Public DRside() As Integer
        Public StressCheck() As Double
        Public StressCheckGEO() As Double
        Public StressCheckSTR() As Double
        Public StressCheckMax As Double
        Public StressCheckMaxSTR As Double
        Public StressCheckMaxGEO As Double

        ''' <summary>
        ''' Per-stage allowable and ultimate capacities. STR values come from
        ''' CalculateSTR_AllStages_OneSoilReinf, GEO values from
        ''' SetSoilReinfSkinFrictionsAtEachNode.
        ''' </summary>
        Public Pall() As Double
        Public Pult() As Double
        Public PallSTR() As Double
        Public PallGEO() As Double
        Public PultSTR() As Double
        ''' <summary>
        ''' Per-stage reduction factors that divide geosynthetic strength in
        ''' CalculateSTR_OneStage_OneSoilReinf; values of 0 or less are treated as 1.
        ''' </summary>
        Public RF_I() As Double
        Public RF_C() As Double
        Public RF_D() As Double
        Public PultGEO() As Double
        ''' <summary>
        ''' Envelope over active stages from Calculate_Envelopes. Rmax starts at 0 so it is never
        ''' negative, and Rmin is never positive; the Global fields merge in a second solution.
        ''' </summary>
        Public Rmax, Rmin As Double
        Public RmaxGlobal, RminGlobal As Double
        Public StressCheckMaxGlobal, StressCheckMaxSTRGlobal, StressCheckMaxGEOGlobal As Double

        ''' <summary>
        ''' Stage index at which each maximum stress ratio was last reached.
        ''' </summary>
        Public iSTmaxCHK, iSTmaxSTR, iSTmaxGEO As Integer
        Public FS_STR() As Double
        Public FS_GEO() As Double

        Public DetectPath As DetectionPath

        ''' <summary>
        ''' nST is the last stage index and nACT the first active stage: SetActiveFrom marks stages
        ''' nACT..nST active and leaves earlier ones False. Lfix and Angle come from the head-to-end
        ''' vector; e.g. head (0, 0) and end (-4, -3) give Lfix = 5 and Angle = Acos(4/5) = 36.87.
        ''' Acos returns 0 to 180, so the sign of the vertical offset does not enter Angle. MyU = 1
        ''' selects the first pair of default spacing and node length.
        ''' </summary>
        Sub New(ByRef nST As Integer, ByRef nACT As Integer, ByRef MyX As Double, ByRef MyZ As Double, ByRef MyX2 As Double, ByRef MyZ2 As Double, ByRef MyIndex As Integer, ByRef MyType As Integer, ByRef MyU As Integer)
            Dim i As Integer
            FacingStrength = 0.0#
            X = MyX
            Z = MyZ
            X2 = MyX2
            Z2 = MyZ2
            Index = 0
            IsContinuous = False
            IsPermanent = False
            IncludeCohesion = False
            AdhesionF = 0
            Type = 0
            b_Geo = 0.0#
            ' Must come before SetAngle, which divides by Lfix.
            Lfix = CalcLtotal()
            Lfix = Round(Lfix, 3)
            Lfree = 0.0#
            SetAngle()
            Type = MyType
            Select Case Type
                Case STEEL_STRIP_SECTION
                    A = 1.0#
                    C = 2.0#
                Case STR_GEOGRID_SECTION
                    A = 0.8
                    C = 2.0#
                Case GEOTEXTILE_SECTION
                    A = 0
                    C = 2.0#
            End Select
            ' The arrays must be sized before the default loop and SetActiveFrom write into them.
            RedimInputParameters(nST)
            For i = 0 To nST
                CapLoss(i) = 1.0#
                RF_I(i) = 1.4
                RF_D(i) = 4.0#
                RF_C(i) = 2.0#
            Next i
            nDIV = 10
            SetActiveFrom(nACT, nST, True, False)
            If MyU = 1 Then
                S = 7.0#
                DL = 0.5
            Else
                S = 1.8
                DL = 0.25
            End If
        End Sub
        ''' <summary>
        ''' Leaves every array Nothing. ReadXMLLIST relies on ReadXML to fill the fields, and any
        ''' caller touching stage arrays first needs RedimInputParameters.
        ''' </summary>
        Sub New()
            FacingStrength = 0.0#
        End Sub
        ''' <summary>
        ''' Resets per-stage loss and reduction factors and the spacing defaults. The stage count
        ''' comes from IsActive, so the input arrays must already be sized.
        ''' </summary>
        Sub SetDefaultRFs(ByRef MyU As Integer)
            Dim i, nST As Integer
            nST = IsActive.GetUpperBound(0)
            For i = 0 To nST
                CapLoss(i) = 1.0#
                RF_I(i) = 1.4
                RF_D(i) = 4.0#
                RF_C(i) = 2.0#
            Next i
            If MyU = 1 Then
                S = 7.0#
                DL = 0.5
            Else
                S = 1.8
                DL = 0.25
            End If
        End Sub
        ''' <summary>
        ''' Builds a text record: the name on its own line, one line of scalars joined by DIVS, a
        ''' line holding the stage upper bound, then one line per stage. FromString reads the same
        ''' order. RF_I, RF_C, RF_D and FacingStrength travel only in the XML form. A blank name is
        ''' stored as a space so the name line is not empty.
        ''' </summary>
        Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            Dim j, upbnd As Integer
            Dim e As String
            If Name = "" Then Name = " "
            e = Name & vbNewLine
            e = e & Type & DIVS & Lfree & DIVS & Lfix & DIVS & Angle & DIVS & S & DIVS & IsContinuous & DIVS & IsPermanent & DIVS & Index & DIVS & A & DIVS & C & DIVS & UsePercentageLoss & DIVS & IncludeCohesion & DIVS & AdhesionF & DIVS & b_Geo & DIVS
            e = e & X & DIVS & Z & DIVS & X1 & DIVS & Z1 & DIVS & X2 & DIVS & Z2 & DIVS & nDIV & DIVS & DL & vbNewLine

            upbnd = IsActive.GetUpperBound(0)
            e = e & upbnd & vbNewLine
            For j = 0 To upbnd
                e = e & IsActive(j) & DIVS & UseCapacityLoss(j) & DIVS & CapLoss(j) & DIVS & UseCustomCap(j) & DIVS & CustomCap(j) & vbNewLine
            Next j
            Return e
        End Function
        ''' <summary>
        ''' n is the read cursor into e and is advanced by each GetTextToCharNew call. Fields are
        ''' assigned through implicit conversion, so the text must match ToString's layout field for
        ''' field. RedimInputParameters keeps any existing stage values, and the stored ones then
        ''' overwrite indices 0 to nST.
        ''' </summary>
        Sub FromString(ByRef n As Integer, ByRef e As String, ByRef DIVS As String, ByRef MyVer As Double)
            Dim WholeString As String
            Dim nST, j As Integer
            Name = GetTextToCharNew(e, n, vbNewLine)
            Type = GetTextToCharNew(e, n, DIVS)
            Lfree = GetTextToCharNew(e, n, DIVS)
            Lfix = GetTextToCharNew(e, n, DIVS)
            Angle = GetTextToCharNew(e, n, DIVS)
            S = GetTextToCharNew(e, n, DIVS)
            IsContinuous = GetTextToCharNew(e, n, DIVS)
            IsPermanent = GetTextToCharNew(e, n, DIVS)
            Index = GetTextToCharNew(e, n, DIVS)
            A = GetTextToCharNew(e, n, DIVS)
            C = GetTextToCharNew(e, n, DIVS)
            UsePercentageLoss = GetTextToCharNew(e, n, DIVS)
            IncludeCohesion = GetTextToCharNew(e, n, DIVS)
            AdhesionF = GetTextToCharNew(e, n, DIVS)
            b_Geo = GetTextToCharNew(e, n, DIVS)
            X = GetTextToCharNew(e, n, DIVS)
            Z = GetTextToCharNew(e, n, DIVS)
            X1 = GetTextToCharNew(e, n, DIVS)
            Z1 = GetTextToCharNew(e, n, DIVS)
            X2 = GetTextToCharNew(e, n, DIVS)
            Z2 = GetTextToCharNew(e, n, DIVS)
            nDIV = GetTextToCharNew(e, n, DIVS)
            DL = GetTextToCharNew(e, n, vbNewLine)

            WholeString = GetTextToCharNew(e, n, vbNewLine)
            nST = CInt(WholeString)
            RedimInputParameters(nST)
            For j = 0 To nST
                Me.IsActive(j) = GetTextToCharNew(e, n, DIVS)
                Me.UseCapacityLoss(j) = GetTextToCharNew(e, n, DIVS)
                Me.CapLoss(j) = GetTextToCharNew(e, n, DIVS)
                Me.UseCustomCap(j) = GetTextToCharNew(e, n, DIVS)
                Me.CustomCap(j) = GetTextToCharNew(e, n, vbNewLine)
            Next j
        End Sub
        ''' <summary>
        ''' Copies S1's input state into S2 and clears S2's results by resizing them to S1's stage
        ''' count; nothing is read from Me. When S1 has no stage arrays, S2's arrays are left as
        ''' they were.
        ''' </summary>
        Sub Copy(ByRef S1 As SoilReinforcement, ByRef S2 As SoilReinforcement)
            Dim i As Integer
            S2.Name = S1.Name
            S2.Type = S1.Type
            S2.Lfree = S1.Lfree
            S2.Lfix = S1.Lfix
            S2.Angle = S1.Angle
            S2.IsContinuous = S1.IsContinuous
            S2.IsPermanent = S1.IsPermanent
            S2.UsePercentageLoss = S1.UsePercentageLoss
            S2.IncludeCohesion = S1.IncludeCohesion
            S2.AdhesionF = S1.AdhesionF
            S2.Index = S1.Index
            S2.A = S1.A
            S2.C = S1.C
            S2.b_Geo = S1.b_Geo
            S2.X = S1.X
            S2.Z = S1.Z
            S2.X1 = S1.X1
            S2.Z1 = S1.Z1
            S2.X2 = S1.X2
            S2.Z2 = S1.Z2

            S2.nDIV = S1.nDIV
            S2.DL = S1.DL
            S2.S = S1.S
            S2.FacingStrength = S1.FacingStrength
            If S1.IsActive IsNot Nothing Then
                Dim nST As Integer = S1.IsActive.GetUpperBound(0)
                S2.RedimInputParameters(nST)
                S2.ResetResults(nST)
                For i = 0 To nST
                    S2.IsActive(i) = S1.IsActive(i)
                    S2.RF_I(i) = S1.RF_I(i)
                    S2.RF_C(i) = S1.RF_C(i)
                    S2.RF_D(i) = S1.RF_D(i)
                    S2.UseCapacityLoss(i) = S1.UseCapacityLoss(i)
                    S2.CapLoss(i) = S1.CapLoss(i)
                    S2.UseCustomCap(i) = S1.UseCustomCap(i)
                    S2.CustomCap(i) = S1.CustomCap(i)
                Next i
            End If
        End Sub
        ''' <summary>
        ''' Replaces S2 with a new array of independent copies; a Nothing source gives a Nothing
        ''' target. Each placeholder is built with one stage, which Copy then resizes to match its
        ''' source.
        ''' </summary>
        Sub Copy(ByRef S1() As SoilReinforcement, ByRef S2() As SoilReinforcement)
            Dim i, n As Integer
            If S1 Is Nothing Then
                S2 = Nothing
            Else

                n = S1.GetUpperBound(0)
                ReDim S2(n)
                For i = 0 To n
                    S2(i) = New SoilReinforcement(0, 0, 0.0#, 0.0#, 1.0#, 1.0#, 0, 0, 1)
                    Copy(S1(i), S2(i))
                Next
            End If
        End Sub
        ''' <summary>
        ''' Writes each item as a SOILREINFORCEMENT element whose ID is its list position. A Nothing
        ''' list still produces an empty wrapper element.
        ''' </summary>
        Shared Sub WriteXMLLIST(ByRef w As Xml.XmlWriter, ByRef L As List(Of SoilReinforcement), ByRef ID As String, Optional ByVal GENNAME As String = "SOILREINFORCEMENTLIST")
            w.WriteStartElement(GENNAME) : w.WriteAttributeString("ID", ID) 'write list start
            Dim i As Integer

            If L IsNot Nothing Then
                i = -1
                For Each LL In L
                    i = i + 1
                    LL.WriteToXML(w, i)
                Next
            End If
            w.WriteEndElement() ' end list
        End Sub
        ''' <summary>
        ''' Always replaces L with a new list and adds one inclusion per SOILREINFORCEMENT child, in
        ''' document order; other child elements are ignored.
        ''' </summary>
        Shared Sub ReadXMLLIST(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of SoilReinforcement))
            L = New List(Of SoilReinforcement)
            For Each node As Xml.XmlNode In wn
                Select Case node.LocalName
                    Case "SOILREINFORCEMENT"
                        Dim LL As New SoilReinforcement
                        LL.ReadXML(node.ChildNodes)
                        L.Add(LL)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Scalars are written as text through implicit conversion. The stage arrays are written
        ''' only when IsActive exists, so an instance from the parameterless constructor is written
        ''' without them.
        ''' </summary>
        Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "SOILREINFORCEMENT")
            w.WriteStartElement(GENNAME) : w.WriteAttributeString("ID", ID) 'write list start
            w.WriteElementString("Name", Name)
            w.WriteElementString("Type", Type)
            w.WriteElementString("Lfree", Lfree)
            w.WriteElementString("Lfix", Lfix)
            w.WriteElementString("Angle", Angle)
            w.WriteElementString("IsContinuous", IsContinuous)
            w.WriteElementString("IsPermanent", IsPermanent)
            w.WriteElementString("UsePercentageLoss", UsePercentageLoss)
            w.WriteElementString("IncludeCohesion", IncludeCohesion)
            w.WriteElementString("AdhesionF", AdhesionF)
            w.WriteElementString("Index", Index)
            w.WriteElementString("A", Type)
            w.WriteElementString("C", Lfree)
            w.WriteElementString("b_Geo", b_Geo)
            w.WriteElementString("X", X)
            w.WriteElementString("Z", Z)
            w.WriteElementString("X1", X1)
            w.WriteElementString("Z1", Z1)
            w.WriteElementString("X2", X2)
            w.WriteElementString("Z2", Z2)
            w.WriteElementString("nDIV", nDIV)
            w.WriteElementString("DL", DL)
            w.WriteElementString("S", S)
            w.WriteElementString("FacingStrength", FacingStrength)
            If IsActive IsNot Nothing Then
                WriteBooleanArrayToXM(w, "IsActive", IsActive, "IsActive")
                WriteDoubleArrayToXM(w, "RF_I", RF_I, "RF_I")
                WriteDoubleArrayToXM(w, "RF_C", RF_C, "RF_C")
                WriteDoubleArrayToXM(w, "RF_D", RF_D, "RF_D")
                WriteBooleanArrayToXM(w, "UseCapacityLoss", UseCapacityLoss, "UseCapL")
                WriteDoubleArrayToXM(w, "CapLoss", CapLoss, "CapL")
                WriteBooleanArrayToXM(w, "UseCustomCap", UseCustomCap, "UseCustomCap")
                WriteDoubleArrayToXM(w, "CustomCap", CustomCap, "CustomCap")
            End If
            w.WriteEndElement() ' end list
        End Sub
        ''' <summary>
        ''' Matches child elements by name, so order does not matter and a missing element leaves
        ''' its field unchanged. Element names must stay in step with WriteToXML.
        ''' </summary>
        Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each node As Xml.XmlNode In wn
                Select Case node.LocalName
                    Case "Name" : Name = node.InnerText
                    Case "Type" : Type = node.InnerText
                    Case "Lfree" : Lfree = node.InnerText
                    Case "Lfix" : Lfix = node.InnerText
                    Case "Angle" : Angle = node.InnerText
                    Case "IsContinuous" : IsContinuous = node.InnerText
                    Case "IsPermanent" : IsPermanent = node.InnerText
                    Case "UsePercentageLoss" : UsePercentageLoss = node.InnerText
                    Case "IncludeCohesion" : IncludeCohesion = node.InnerText
                    Case "AdhesionF" : AdhesionF = node.InnerText
                    Case "Index" : Index = node.InnerText
                    Case "A" : Type = node.InnerText
                    Case "C" : Lfree = node.InnerText
                    Case "b_Geo" : b_Geo = node.InnerText
                    Case "X" : X = node.InnerText
                    Case "Z" : Z = node.InnerText
                    Case "X1" : X1 = node.InnerText
                    Case "Z1" : Z1 = node.InnerText
                    Case "X2" : X2 = node.InnerText
                    Case "Z2" : Z2 = node.InnerText
                    Case "nDIV" : nDIV = node.InnerText
                    Case "DL" : DL = node.InnerText
                    Case "S" : S = node.InnerText
                    Case "FacingStrength" : FacingStrength = node.InnerText
                    Case "IsActive" : ReadBooleanArrayFromXML(node, IsActive)
                    Case "RF_I" : ReadDoubleArrayFromXML(node, RF_I)
                    Case "RF_C" : ReadDoubleArrayFromXML(node, RF_C)
                    Case "RF_D" : ReadDoubleArrayFromXML(node, RF_D)
                    Case "UseCapacityLoss" : ReadBooleanArrayFromXML(node, UseCapacityLoss)
                    Case "CapLoss" : ReadDoubleArrayFromXML(node, CapLoss)
                    Case "UseCustomCap" : ReadBooleanArrayFromXML(node, UseCustomCap)
                    Case "CustomCap" : ReadDoubleArrayFromXML(node, CustomCap)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' ReDim Preserve keeps existing stage values: growing appends False or 0 entries, and
        ''' shrinking drops the last stages. Result arrays are not touched.
        ''' </summary>
        Sub RedimInputParameters(ByVal nST As Integer)
            ReDim Preserve IsActive(nST)
            ReDim Preserve CustomCap(nST)
            ReDim Preserve CapLoss(nST)
            ReDim Preserve RF_I(nST)
            ReDim Preserve RF_C(nST)
            ReDim Preserve RF_D(nST)
            ReDim Preserve UseCapacityLoss(nST)
            ReDim Preserve UseCustomCap(nST)
        End Sub
        ''' <summary>
        ''' Fresh zeroed node-by-stage arrays. nDIV1 is the last node index, matching Xi's upper
        ''' bound from SetSoilReinfElements.
        ''' </summary>
        Sub ResetSkinElementResults(ByRef nST As Integer, ByRef nDIV1 As Integer)
            ReDim qU(nDIV1, nST)
            ReDim sFu(nDIV1, nST)
            ReDim Cu(nDIV1, nST)
            ReDim TmaxSTR(nDIV1, nST)
            ReDim Fstar(nDIV1, nST)
            ReDim Sv(nDIV1, nST)
            ReDim fr(nDIV1, nST)
            ReDim coh(nDIV1, nST)
        End Sub
        ''' <summary>
        ''' Zeroes every per-stage result except Fq, which keeps its existing values when resized.
        ''' </summary>
        Sub ResetResults(ByVal Nst As Integer)
            ReDim Fx(Nst)
            ReDim FxMAX(Nst)
            ReDim Preserve Fq(Nst)
            ReDim XintShear(Nst)
            ReDim ZintShear(Nst)
            ReDim IintShear(Nst)
            ReDim XintShearMAX(Nst)
            ReDim ZintShearMAX(Nst)
            ReDim IintShearMAX(Nst)
            ReDim DRside(Nst)
            ReDim StressCheck(Nst)
            ReDim StressCheckGEO(Nst)
            ReDim StressCheckSTR(Nst)
            ReDim Pall(Nst)
            ReDim Pult(Nst)
            ReDim PallSTR(Nst)
            ReDim PallGEO(Nst)
            ReDim PultSTR(Nst)
            ReDim PultGEO(Nst)
            ReDim FS_GEO(Nst)
        End Sub

        ''' <summary>
        ''' Sets IsActive to StateB for stages MyN1 to MyN2, or for every stage when OptionSetAllB
        ''' is True. An index past the array end raises an exception that is swallowed, so the
        ''' stages before it stay set.
        ''' </summary>
        Sub SetActiveFrom(ByVal MyN1 As Integer, ByVal MyN2 As Integer, ByRef StateB As Boolean, ByVal OptionSetAllB As Boolean)
            Dim i As Integer
            If OptionSetAllB = True Then
                MyN1 = 0 : MyN2 = Me.IsActive.GetUpperBound(0)
            End If
            Try
                For i = MyN1 To MyN2
                    Me.IsActive(i) = StateB
                Next i
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Appends one stage whose activity, custom capacity and capacity-loss settings copy the
        ''' last stage. RF_I, RF_C and RF_D of the new stage start at 0, which
        ''' CalculateSTR_OneStage_OneSoilReinf treats as 1.
        ''' </summary>
        Sub AddStage()
            Dim i As Integer = Me.IsActive.GetUpperBound(0) + 1
            Me.RedimInputParameters(i)
            CopyStageInput(i - 1, i)
        End Sub
        ''' <summary>
        ''' Removes stage nDEL from every input array; result arrays keep their size until the next
        ''' reset.
        ''' </summary>
        Sub DeleteStage(ByRef nDEL As Integer)
            Array_RemoveItem(Me.IsActive, nDEL)
            Array_RemoveItem(Me.CustomCap, nDEL)
            Array_RemoveItem(Me.RF_I, nDEL)
            Array_RemoveItem(Me.RF_C, nDEL)
            Array_RemoveItem(Me.RF_D, nDEL)
            Array_RemoveItem(Me.CapLoss, nDEL)
            Array_RemoveItem(Me.UseCapacityLoss, nDEL)
            Array_RemoveItem(Me.UseCustomCap, nDEL)
        End Sub
        ''' <summary>
        ''' Inserts a stage after iST. AddStage grows the arrays, then inputs shift up one slot from
        ''' the end, leaving stage iST+1 a copy of iST. For stages 0..3 and iST = 1, the loop copies
        ''' 3 to 4, 2 to 3 and 1 to 2. Any exception ends the shift silently.
        ''' </summary>
        Sub InsertStage(ByRef iST)
            Dim i, n As Integer
            AddStage()
            n = Me.IsActive.GetUpperBound(0)
            Try
                For i = n To iST + 1 Step -1
                    CopyStageInput(i - 1, i)
                Next i
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Copies the activity and capacity settings of stage MyN1 into MyN2; reduction factors are
        ''' not copied.
        ''' </summary>
        Sub CopyStageInput(ByRef MyN1 As Integer, ByRef MyN2 As Integer)
            Me.IsActive(MyN2) = Me.IsActive(MyN1)
            Me.CustomCap(MyN2) = Me.CustomCap(MyN1)
            CapLoss(MyN2) = CapLoss(MyN1)
            UseCapacityLoss(MyN2) = UseCapacityLoss(MyN1)
            UseCustomCap(MyN2) = UseCustomCap(MyN1)
        End Sub

        ''' <summary>
        ''' Angle = Acos((X - X2) / Lfix) in degrees, rounded to 3 decimals. Lfix must already hold
        ''' the head-to-end length.
        ''' </summary>
        Sub SetAngle()
            Me.Angle = Math.Acos((Me.X - Me.X2) / Me.Lfix)
            Me.Angle *= (180.0# / Math.PI)
            Me.Angle = Round(Me.Angle, 3)
        End Sub
        ''' <summary>
        ''' Straight-line distance from the head to (X2, Z2).
        ''' </summary>
        Function CalcLtotal() As Double
            CalcLtotal = Math.Sqrt((X - X2) ^ 2 + (Z - Z2) ^ 2)
        End Function
        ''' <summary>
        ''' Draws the inclusion for stage MyStage. World points map to pixels as Xo + (x - Xmin) *
        ''' RotOpt * ScaleX; a reversed axis swaps Xmin for Xmax and flips the sign, and Y works
        ''' alike. E.g. Xo = 50, X = 12, Xmin = 10, ScaleX = 20 gives 90. When active, the part from
        ''' the far end to the end of the free length is drawn in its Type's style. Then come the
        ''' full-length line, coloured by stress ratio when shown, a bar at the head, and optional
        ''' ratio labels.
        ''' </summary>
        Sub Draw(ByRef g As Graphics, ByVal MyTB As Tieback, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByRef P3 As Project3D_Deep)
            Dim Xdraw1, Ydraw1, Xdraw2, Ydraw2, Xdraw3, Ydraw3, i As Integer
            Dim MyPen As New Pen(System.Drawing.Color.DimGray)
            Dim LblX, LblY As Single
            Dim MyBrush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim Sclx As Double = MyG.ScaleX
            Dim Scly As Double = MyG.ScaleY
            Dim Phi_grid, AncH, AncV, Ystash As Double
            Dim RotOpt, ReverseDirection1 As Integer
            Dim Xmin, Ymin As Double
            Dim temptxt, StrLabel, GeoLabel As String
            Phi_grid = Angle * Math.PI / 180.0

            If MyG.ReverseX = False Then
                RotOpt = 1 : Xmin = MyG.Xmin
            Else
                RotOpt = -1 : Xmin = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                ReverseDirection1 = 1 : Ymin = MyG.Ymin
            Else
                ReverseDirection1 = -1 : Ymin = MyG.Ymax
            End If
            Xdraw1 = CInt(Xo + (X - Xmin) * RotOpt * Sclx)
            Ydraw1 = CInt(Yo + (Z - Ymin) * ReverseDirection1 * Scly)
            ' End of the free length, found from the head along -cos/-sin of Angle rather than
            ' from X1, Z1.
            Xdraw2 = CInt(Xo + (X - Lfree * Math.Cos(Angle * Math.PI / 180.0) - Xmin) * RotOpt * Sclx)
            Ydraw2 = CInt(Yo + (Z - Lfree * Math.Sin(Angle * Math.PI / 180.0) - Ymin) * ReverseDirection1 * Scly)
            Xdraw3 = CInt(Xo + (X2 - Xmin) * RotOpt * Sclx)
            Ydraw3 = CInt(Yo + (Z2 - Ymin) * ReverseDirection1 * Scly)
            MyPen.Color = System.Drawing.Color.DimGray
            MyPen.DashStyle = Drawing2D.DashStyle.Dash
            MyPen.Width = 3.0F
            If Me.IsActive(MyStage) Then
                Select Case Type
                    Case STEEL_STRIP_SECTION
                        If P3.SteelStrips(Index).Is_SteelGrid = False Then
                            MyPen.DashStyle = Drawing2D.DashStyle.Solid
                            MyPen.Color = System.Drawing.Color.Crimson
                            MyPen.Width = 3.0F
                            ' Thick strips render to scale: the width is the larger of 3 pixels
                            ' and the strip's Ec converted to drawing units.
                            MyPen.Width = CSng(Math.Max(MyPen.Width, P3.SteelStrips(Index).Ec * MyI.ConvDX * Sclx))
                            If ShowTransparentB = True Then
                                MyPen.Color = System.Drawing.Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
                            End If
                            g.DrawLine(MyPen, Xdraw3, Ydraw3, Xdraw2, Ydraw2)
                        Else
                            Dim dx, dxe, dy As Double
                            Dim U1 As Single()
                            Dim V1 As Single()
                            ' Steel grids: eleven points split the segment into ten equal parts,
                            ' and each point gets a small circle.
                            dx = Xdraw2 - Xdraw3
                            dxe = dx / 10.0
                            dy = Ydraw2 - Ydraw3
                            ReDim U1(10)
                            ReDim V1(10)
                            U1(0) = Xdraw3
                            V1(0) = Ydraw3
                            For i = 1 To 10
                                U1(i) = U1(0) + dx * i / 10.0
                                V1(i) = V1(0) + dy * i / 10.0
                            Next i
                            MyPen.DashStyle = Drawing2D.DashStyle.Solid
                            MyPen.Color = System.Drawing.Color.Crimson
                            MyPen.Width = 2.0F
                            MyPen.Width = CSng(Math.Max(MyPen.Width, P3.SteelStrips(Index).R.D * MyI.ConvDX * Sclx))
                            If ShowTransparentB = True Then
                                MyPen.Color = System.Drawing.Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
                            End If
                            g.DrawLine(MyPen, Xdraw3, Ydraw3, Xdraw2, Ydraw2)
                            MyPen.Color = System.Drawing.Color.Black
                            For i = 0 To 10
                                g.DrawEllipse(MyPen, U1(i), V1(i), 3.0F, 3.0F)
                            Next i
                            MyPen.Color = System.Drawing.Color.Crimson
                        End If
                    ' Geogrids use the same ten-part dotted pattern, with the minimum pen width
                    ' taken from the steel strip catalog entry at Index.
                    Case STR_GEOGRID_SECTION
                        Dim dx, dxe, dy As Double
                        Dim U1 As Single()
                        Dim V1 As Single()
                        dx = Xdraw2 - Xdraw3
                        dxe = dx / 10.0
                        dy = Ydraw2 - Ydraw3
                        ReDim U1(10)
                        ReDim V1(10)
                        U1(0) = Xdraw3
                        V1(0) = Ydraw3
                        For i = 1 To 10
                            U1(i) = U1(0) + dx * i / 10.0
                            V1(i) = V1(0) + dy * i / 10.0
                        Next i
                        MyPen.DashStyle = Drawing2D.DashStyle.Solid
                        MyPen.Color = System.Drawing.Color.DarkGray
                        MyPen.Width = 2.0F
                        MyPen.Width = CSng(Math.Max(MyPen.Width, P3.SteelStrips(Index).R.D * MyI.ConvDX * Sclx))
                        If ShowTransparentB = True Then
                            MyPen.Color = System.Drawing.Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
                        End If
                        g.DrawLine(MyPen, Xdraw3, Ydraw3, Xdraw2, Ydraw2)
                        MyPen.Color = System.Drawing.Color.Black
                        For i = 0 To 10
                            g.DrawEllipse(MyPen, U1(i), V1(i), 3.0F, 3.0F)
                        Next i
                        MyPen.Color = System.Drawing.Color.DarkGray
                    ' Geotextiles are drawn as a plain solid line with no marker dots.
                    Case GEOTEXTILE_SECTION
                        MyPen.DashStyle = Drawing2D.DashStyle.Solid
                        MyPen.Color = System.Drawing.Color.DarkGreen
                        MyPen.Width = 2.0F
                        If ShowTransparentB = True Then
                            MyPen.Color = System.Drawing.Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
                        End If
                        g.DrawLine(MyPen, Xdraw3, Ydraw3, Xdraw2, Ydraw2)
                End Select
            End If

            If ShowTransparentB = True Then
                MyPen.Color = System.Drawing.Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
            End If
            Try
                If ShowStressCheckB And Me.IsActive(MyStage) Then
                    MyPen.Color = SupportStressColor(MyStage, 2, ResultOptionB)
                End If
            Catch ex As Exception
            End Try
            If ShowTransparentB = True Then
                MyPen.Color = System.Drawing.Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
            End If
            ' With stress checks shown for an active stage, the full-length line takes the colour
            ' of the STR ratio chosen by ResultOptionB.
            If Me.IsActive(MyStage) And ShowStressCheckB Then MyPen.Color = SupportStressColor(MyStage, 1, ResultOptionB)
            g.DrawLine(MyPen, Xdraw3, Ydraw3, Xdraw1, Ydraw1)

            ' Head bar: its half-length is 1.25 times MyTB.Dfix in drawing units, laid along the
            ' inclusion's direction and centred on the head.
            Ystash = MyTB.Dfix * MyI.ConvDX * 1.25 'converts to graph units
            AncH = Ystash * Math.Cos(Angle * Math.PI / 180.0) 'horizontal comp.
            AncV = Ystash * Math.Sin(Angle * Math.PI / 180.0) 'vertical comp.
            Xdraw1 = CInt(Xo + (X + AncH - Xmin) * RotOpt * Sclx)
            Xdraw2 = CInt(Xo + (X - AncH - Xmin) * RotOpt * Sclx)
            Ydraw1 = CInt(Yo + (Z + AncV - Ymin) * ReverseDirection1 * Scly)
            Ydraw2 = CInt(Yo + (Z - AncV - Ymin) * ReverseDirection1 * Scly)
            MyPen.Width = 3.0F : MyPen.Color = System.Drawing.Color.DarkGreen
            g.DrawLine(MyPen, Xdraw1, Ydraw1, Xdraw2, Ydraw2)

            ' Labels show the stage ratios by default. The stage envelope replaces them when
            ' Show_Envelopes is set, and the global envelope wins when Show_GlobalEnvelopes is set
            ' because it is assigned last.
            If Me.IsActive(MyStage) And ShowStressCheckB And Show_MinMax = True Then
                GeoLabel = CStr(Math.Round(Me.StressCheckGEO(MyStage), 3))
                If Show_Envelopes = True Then
                    GeoLabel = CStr(Math.Round(Me.StressCheckMaxGEO, 3))
                End If
                If Show_GlobalEnvelopes = True Then
                    GeoLabel = CStr(Math.Round(Me.StressCheckMaxGEOGlobal, 3))
                End If
                GeoLabel = "GEO= " & GeoLabel
                StrLabel = CStr(Math.Round(Me.StressCheckSTR(MyStage), 3))
                If Show_Envelopes = True Then
                    StrLabel = CStr(Math.Round(Me.StressCheckMaxSTR, 3))
                End If
                If Show_GlobalEnvelopes = True Then
                    StrLabel = CStr(Math.Round(Me.StressCheckMaxSTRGlobal, 3))
                End If
                StrLabel = "STR= " & StrLabel
                temptxt = GeoLabel & vbNewLine & StrLabel
                ' cos/|cos| is +1 or -1. Clamping -1 to 0 ends the label at the far end when cos
                ' is positive and starts it there otherwise.
                Dim AlignmentFactor As Double = Math.Cos(Angle * Math.PI / 180.0) / Abs(Math.Cos(Angle * Math.PI / 180.0))
                If AlignmentFactor < 0 Then AlignmentFactor = 0
                LblX = CSng(Xdraw3 - g.MeasureString(temptxt, MyFont, 200).ToSize.Width * AlignmentFactor)
                LblY = CSng(Ydraw3 - 0.5 * g.MeasureString(temptxt, MyFont, 200).ToSize.Height)
                g.DrawString(temptxt, MyFont, MyBrush, LblX, LblY)
            End If
        End Sub
        ''' <summary>
        ''' Draws the tension arrow for an active stage where the inclusion meets the sliding
        ''' surface, labelled with the magnitude per unit spacing. The source is Fx for the stage,
        ''' FxMAX under stage envelopes, or Rmax under global envelopes; a zero value draws nothing.
        ''' Under global envelopes, RmaxGlobal is appended in brackets when it differs from Rmax.
        ''' </summary>
        Sub DrawResult(ByRef g As Graphics, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByRef MyFont As Font, ByRef SCLdraw As Double)
            Dim Xdraw1, Ydraw1 As Integer
            If Me.IsActive(MyStage) = False Then Exit Sub
            Dim MyPen As New Pen(System.Drawing.Color.DarkGreen)
            Dim MyBrush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim Sclx As Double = MyG.ScaleX
            Dim Scly As Double = MyG.ScaleY
            Dim Xmin, Ymin As Double
            Dim Ain As Double
            Dim RotOpt, ReverseDirection1 As Integer
            Dim URdL As String
            If MyG.ReverseX = False Then
                RotOpt = 1 : Xmin = MyG.Xmin
            Else
                RotOpt = -1 : Xmin = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                ReverseDirection1 = 1 : Ymin = MyG.Ymin
            Else
                ReverseDirection1 = -1 : Ymin = MyG.Ymax
            End If
            Dim Alpha, Amg, Beta As Double
            Xdraw1 = CInt(Xo + (X - Xmin) * RotOpt * Sclx)
            Ydraw1 = CInt(Yo + (Z - Ymin) * ReverseDirection1 * Scly)
            Alpha = Angle * Math.PI / 180.0
            ' Converts the angle to its on-screen angle when ScaleX and ScaleY differ. Atan(ScaleY
            ' * tan(Alpha) / ScaleX) lies between -90 and 90 degrees, so pi is added back when the
            ' original pointed toward -x. With equal scales Alpha is unchanged, and angles 0 and
            ' 180 skip the step because their tangent is 0.
            Try
                If Alpha <> 0.0# And Angle <> 180.0# And Angle <> -180.0# Then
                    Ain = Alpha
                    Alpha = Math.Atan(Scly * Math.Tan(Alpha) / Sclx)
                    If Math.Cos(Ain) < 0.0# And Math.Cos(Alpha) > 0.0# Then
                        Alpha = Alpha + Math.PI
                    End If
                End If
            Catch ex As Exception
            End Try

            If Show_GlobalEnvelopes = False And Show_Envelopes = False Then
                ' Force per unit spacing: Fx = 30 with S = 1.5 draws 20.
                Amg = Me.Fx(MyStage) / Me.S 'Draw load
                If Amg <> 0.0# Then
                    Xdraw1 = CInt(Xo + (XintShear(MyStage) - Xmin) * RotOpt * Sclx)
                    Ydraw1 = CInt(Yo + (ZintShear(MyStage) - Ymin) * ReverseDirection1 * Scly)
                Else
                    Exit Sub
                End If
            Else
                If Show_GlobalEnvelopes = False Then
                    Amg = Me.FxMAX(MyStage) / Me.S 'Draw load
                    If Amg <> 0.0# Then
                        Xdraw1 = CInt(Xo + (XintShearMAX(MyStage) - Xmin) * RotOpt * Sclx)
                        Ydraw1 = CInt(Yo + (ZintShearMAX(MyStage) - Ymin) * ReverseDirection1 * Scly)
                    Else
                        Exit Sub
                    End If
                Else
                    Amg = Me.Rmax / Me.S 'Draw load
                    If Amg <> 0.0# Then
                        Xdraw1 = CInt(Xo + (XintShearMAX(MyStage) - Xmin) * RotOpt * Sclx)
                        Ydraw1 = CInt(Yo + (ZintShearMAX(MyStage) - Ymin) * ReverseDirection1 * Scly)
                    Else
                        Exit Sub
                    End If
                End If
            End If
            ' Beta + pi - Alpha equals pi - Alpha modulo 2 pi; that is the direction passed to
            ' DrawLeader.
            Beta = -2.0# * Math.PI
            URdL = CStr(Math.Round(Math.Abs(Amg), 2)) & " " & MyI.UnitWL
            If Show_GlobalEnvelopes Then
                If Rmax <> RmaxGlobal Then
                    URdL = URdL & " (" & CStr(Math.Round(Math.Abs(RmaxGlobal), 2)) & " " & MyI.UnitWL & ")"
                End If
            End If
            DrawLeader(g, Xdraw1, Ydraw1, Amg * SCLdraw, Beta + Math.PI - Alpha, 10.0#, 0.0, URdL, MyPen, MyFont, True)
        End Sub
        ''' <summary>
        ''' Picks a stress-check value and maps it through interpolatedColor. Type 0 is overall, 1
        ''' is STR and 2 is GEO; StressResultB 0 is the stage value, 1 the stage envelope and 2 the
        ''' global envelope. Type here is the parameter, not the field. On an exception, such as MyN
        ''' outside the stage arrays, the default Color value is returned.
        ''' </summary>
        Function SupportStressColor(ByRef MyN As Integer, ByRef Type As Integer, ByRef StressResultB As Integer) As Drawing.Color
            Dim MyDCR As Double
            Try
                Select Case Type
                    Case 0
                        Select Case StressResultB
                            Case 0
                                MyDCR = StressCheck(MyN)
                            Case 1
                                MyDCR = StressCheckMax
                            Case 2
                                MyDCR = StressCheckMaxGlobal
                        End Select
                    Case 1
                        Select Case StressResultB
                            Case 0
                                MyDCR = StressCheckSTR(MyN)
                            Case 1
                                MyDCR = StressCheckMaxSTR
                            Case 2
                                MyDCR = StressCheckMaxSTRGlobal
                        End Select
                    Case 2
                        Select Case StressResultB
                            Case 0
                                MyDCR = StressCheckGEO(MyN)
                            Case 1
                                MyDCR = StressCheckMaxGEO
                            Case 2
                                MyDCR = StressCheckMaxGEOGlobal
                        End Select
                End Select
                Return interpolatedColor(MyDCR)
            Catch ex As Exception
            End Try
        End Function


        ''' <summary>
        ''' Builds the stage's ground surface once and moves every inclusion's head onto it; a
        ''' Nothing array returns at once.
        ''' </summary>
        Sub RepositionReinforcement(ByRef NL() As SoilReinforcement, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef ExtendDim As Double)
            Dim Xground() As Double = Nothing, Zground() As Double = Nothing
            Dim i As Integer

            If NL Is Nothing Then Exit Sub

            Call SlidingSurface.SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)
            For i = 0 To NL.GetUpperBound(0)
                Call RepositionReinforcement(NL(i), Xground, Zground, ExtendDim)
            Next
        End Sub
        ''' <summary>
        ''' Single-inclusion form: builds the ground surface for stage MyN, then repositions.
        ''' </summary>
        Sub RepositionReinforcement(ByRef NL As SoilReinforcement, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef ExtendDim As Double)
            Dim Xground() As Double = Nothing, Zground() As Double = Nothing

            Call SlidingSurface.SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)

            Call RepositionReinforcement(NL, Xground, Zground, ExtendDim)
        End Sub
        ''' <summary>
        ''' Casts a line through the head with slope tan(Angle) onto the ground profile. On a hit,
        ''' the head moves to the hit point shifted ExtendDim along +cos/+sin of Angle. X1, Z1, X2,
        ''' Z2, Lfix and Angle are left unchanged, and with no hit the head stays put.
        ''' </summary>
        Sub RepositionReinforcement(ByRef NL As SoilReinforcement, ByRef Xground() As Double, ByRef Zground() As Double, ByRef ExtendDim As Double)

            Dim bres As Boolean
            Dim slope123 As Double
            Dim iAHS, iONS As Integer
            Dim XintSS, ZintSS As Double
            Dim Alpha As Double

            Alpha = NL.Angle * Math.PI / 180.0
            iAHS = -1 : iONS = -1
            slope123 = Math.Tan(Alpha)
            bres = Find_Line_SurfaceIntersection(NL.X, NL.Z, slope123, XintSS, ZintSS, Xground, Zground, True, iAHS, iONS)
            If bres Then
                NL.X = XintSS + ExtendDim * Math.Cos(Alpha)
                NL.Z = ZintSS + ExtendDim * Math.Sin(Alpha)
            End If
        End Sub
        ''' <summary>
        ''' Appends independent copies of NL to SL, naming each by its 1-based position in SL: with
        ''' 3 items already in SL, the first copy becomes NR4.
        ''' </summary>
        Sub AddSoilReiforcementGroup(ByRef SL As List(Of SoilReinforcement), ByRef NL As List(Of SoilReinforcement), ByRef MyU As Integer)

            Dim i, n As Integer
            For i = 0 To NL.Count - 1
                SL.Add(New SoilReinforcement(0, 0, 0.0#, 0.0#, 1.0#, 1.0#, 0, 0, MyU))
                n = SL.Count - 1
                Copy(NL(i), SL(n))
                SL(n).Name = "NR" & n + 1
            Next
        End Sub
        ''' <summary>
        ''' Fills NL with horizontal inclusions SpaceV apart, from near the top of the band between
        ''' MyZ1 and MyZ2 downward. Each row starts where a horizontal line from the smaller of
        ''' MyX1, MyX2 meets the ground, with Angle 0 when MyX1 is smaller and 180 otherwise. Lnr is
        ''' 80% of the band height, rounded, at least 12 in unit system 1 and 4 otherwise, unless
        ''' CustomLength &gt; 0. Each inclusion spans all stages, is active from MyN on, has no free
        ''' length and is named NR plus its 0-based index.
        ''' </summary>
        Sub GenerateSoilReinforcementGroup(ByRef DS As DesignSection, ByRef NL As List(Of SoilReinforcement), ByRef MyN As Integer, ByRef MyX1 As Double, ByRef MyZ1 As Double, ByRef MyX2 As Double, ByRef MyZ2 As Double, ByRef SPaceH As Double, ByRef SpaceV As Double, Optional ByVal MyTyp As Integer = 0, Optional ByVal CustomLength As Double = -1.0#, Optional ByRef MySectionIndx As Integer = -1)
            Dim Xground() As Double = Nothing, Zground() As Double = Nothing
            Dim i, iSHome, nth As Integer
            Dim Distance2ini As Double
            Dim bres As Boolean

            Dim XintSS, ZintSS As Double
            Dim Zseed, Zbot, Ztop, Lnr, Alpha As Double
            Dim XNR1, ZNR1 As Double

            Dim bStartRight As Boolean
            Dim Xseed, Zzero As Double

            Call SlidingSurface.SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)
            ' Rows keep a margin from the band edges: Distance2ini below the top and 0.75 of it
            ' above the bottom, with a larger margin in unit system 1.
            Distance2ini = 0.3 : iSHome = -1
            If DS.ProjectInfo.UnitSystem = 1 Then Distance2ini = 1.0#
            Zzero = Tan(15.0 * PI / 180.0)


            ' For MyZ1 = 0 and MyZ2 = -10 outside unit system 1: Ztop = -0.3, Zbot = -9.775 and
            ' Lnr = 8. With SpaceV = 1.5, rows fall at -0.3, -1.8 and so on down to -9.3.
            Ztop = Math.Max(MyZ1, MyZ2) - Distance2ini
            Zbot = Math.Min(MyZ1, MyZ2) + Distance2ini * 0.75
            Lnr = Round((Math.Max(MyZ1, MyZ2) - Math.Min(MyZ1, MyZ2)) * 0.8, 0)
            If DS.ProjectInfo.UnitSystem = 1 Then Lnr = Math.Max(Lnr, 12.0#) Else Lnr = Math.Max(Lnr, 4.0#)
            If CustomLength > 0.0# Then Lnr = CustomLength

            ' Zseed carries the x coordinate where search lines start, Xseed the angle in radians,
            ' and bStartRight goes to the intersection search.
            bStartRight = True
            If MyX1 < MyX2 Then
                Zseed = MyX1
                Alpha = 0.0#
            Else
                Zseed = MyX2
                Alpha = 180.0#
                bStartRight = False
            End If

            ' An empty band leaves NL untouched, since this exit comes before NL.Clear.
            If Ztop < Zbot Then Exit Sub

            Ztop = Round(Ztop, 2) : Zbot = Round(Zbot, 2)
            nth = DS.GetNumberOfStages()
            Xseed = Alpha * PI / 180.0#

            NL.Clear()
            ' The For bounds are evaluated once, so reassigning Zbot inside the loop does not
            ' change where it stops. SpaceV must be positive: zero never advances and a negative
            ' value runs no rows.
            For ZNR1 = Ztop To Zbot Step -SpaceV
                bres = Find_Line_SurfaceIntersection(Zseed, ZNR1, 0.0#, XintSS, ZintSS, Xground, Zground, bStartRight)
                If bres Then
                    i = i + 1
                    ' Far end: Lnr back along the angle from the ground hit; a hit at x = 5 with
                    ' Angle 0 and Lnr = 8 gives x = -3.
                    XNR1 = XintSS - Lnr * Math.Cos(Xseed)
                    Zbot = ZintSS - Lnr * Math.Sin(Xseed)

                    NL.Add(New SoilReinforcement(nth, MyN, XintSS, ZintSS, XNR1, Zbot, 0, 0, DS.ProjectInfo.UnitSystem))
                    i = NL.Count - 1

                    NL(i).X1 = XintSS
                    NL(i).Z1 = ZintSS
                    ' The constructor already derived equal Lfix and Angle from the same points.
                    ' Setting X1, Z1 at the head makes the free length zero.
                    NL(i).Lfix = Lnr
                    NL(i).Angle = Alpha
                    NL(i).S = SPaceH
                    NL(i).IsActive(MyN) = True
                    NL(i).Name = "NR" & i
                    If MyTyp >= 0 Then
                        NL(i).Type = MyTyp
                    End If
                    If MySectionIndx >= 0 Then
                        NL(i).Index = MySectionIndx
                    End If
                End If
            Next ZNR1
        End Sub
        ''' <summary>
        ''' Bottom-up counterpart. Rows run from the band's lower edge, with no margin, up to Ztop,
        ''' always searching from the larger of MyX1 and MyX2. The angle is 0 when MyX1 is the
        ''' larger or equal and 180 otherwise. Length, naming, stage activity and the empty-band
        ''' exit behave as in GenerateSoilReinforcementGroup.
        ''' </summary>
        Sub GenerateSoilReinforcementGroupFromBottom(ByRef DS As DesignSection, ByRef NL As List(Of SoilReinforcement), ByRef MyN As Integer, ByRef MyX1 As Double, ByRef MyZ1 As Double, ByRef MyX2 As Double, ByRef MyZ2 As Double, ByRef SPaceH As Double, ByRef SpaceV As Double, Optional ByVal MyTyp As Integer = 0, Optional ByVal CustomLength As Double = -1.0#, Optional ByRef MySectionIndx As Integer = -1)
            Dim Xground() As Double = Nothing, Zground() As Double = Nothing
            Dim i, iSHome, nth As Integer
            Dim Distance2ini As Double
            Dim bres As Boolean

            Dim XintSS, ZintSS As Double
            Dim Zseed, Zbot, Ztop, Lnr, Alpha As Double
            Dim XNR1, ZNR1 As Double

            Dim bStartRight As Boolean
            Dim Xseed, Zzero As Double

            Call SlidingSurface.SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)
            Distance2ini = 0.3 : iSHome = -1
            If DS.ProjectInfo.UnitSystem = 1 Then Distance2ini = 1.0#
            Zzero = Tan(15.0 * PI / 180.0)


            Ztop = Math.Max(MyZ1, MyZ2) - Distance2ini
            Zbot = Math.Min(MyZ1, MyZ2)
            Lnr = Round((Math.Max(MyZ1, MyZ2) - Math.Min(MyZ1, MyZ2)) * 0.8, 0)
            If DS.ProjectInfo.UnitSystem = 1 Then Lnr = Math.Max(Lnr, 12.0#) Else Lnr = Math.Max(Lnr, 4.0#)
            If CustomLength > 0 Then Lnr = CustomLength

            bStartRight = True
            If MyX1 >= MyX2 Then
                Zseed = MyX1
                Alpha = 0.0#
                bStartRight = False
            Else
                Zseed = MyX2
                Alpha = 180.0#
                bStartRight = True
            End If

            If Ztop < Zbot Then Exit Sub

            Ztop = Round(Ztop, 2) : Zbot = Round(Zbot, 2)
            nth = DS.GetNumberOfStages()
            Xseed = Alpha * PI / 180.0#

            NL.Clear()
            ' Bounds are fixed at loop entry, so reassigning Zbot below does not end the loop;
            ' SpaceV must be positive.
            For ZNR1 = Zbot To Ztop Step SpaceV
                bres = Find_Line_SurfaceIntersection(Zseed, ZNR1, 0.0#, XintSS, ZintSS, Xground, Zground, bStartRight)
                If bres Then
                    i = i + 1
                    XNR1 = XintSS - Lnr * Math.Cos(Xseed)
                    Zbot = ZintSS - Lnr * Math.Sin(Xseed)

                    NL.Add(New SoilReinforcement(nth, MyN, XintSS, ZintSS, XNR1, Zbot, 0, 0, DS.ProjectInfo.UnitSystem))
                    i = NL.Count - 1

                    NL(i).X1 = XintSS
                    NL(i).Z1 = ZintSS
                    NL(i).Lfix = Lnr
                    NL(i).Angle = Alpha
                    NL(i).S = SPaceH
                    NL(i).IsActive(MyN) = True
                    NL(i).Name = "NR" & i
                    If MyTyp >= 0 Then
                        NL(i).Type = MyTyp
                    End If
                    If MySectionIndx >= 0 Then
                        NL(i).Index = MySectionIndx
                    End If
                End If
            Next ZNR1
        End Sub

        ''' <summary>
        ''' Splits the inclusion into nodes and sizes all result arrays for nST stages. The last
        ''' node index is n = max(CInt(Lfree / DX1), iDIV) + 1, at least 4. Nodes 3..n-1 split the
        ''' fixed length into n - 2 equal steps; e.g. Lfree = 2, DX1 = 0.5, iDIV = 10 gives n = 11
        ''' and nine fixed segments. Earlier results are wiped, so call this before the skin and STR
        ''' calculations.
        ''' </summary>
        Sub SetSoilReinfElements(ByVal nST As Integer, ByRef iDIV As Integer, ByRef DX1 As Double)
            Dim n, i As Integer
            Dim XSTEP, ZSTEP As Double
            n = CInt(Lfree / DX1)
            n = Math.Max(n, iDIV)
            n = n + 1
            n = Math.Max(n, 4)
            ReDim Xi(n), Zi(n)
            ' X1, Z1 are rebuilt from Lfree along the angle, overriding any stored values.
            X1 = X - Lfree * Math.Cos(Angle * Math.PI / 180.0)
            Z1 = Z - Lfree * Math.Sin(Angle * Math.PI / 180.0)
            Xi(0) = X : Zi(0) = Z
            Xi(1) = X1 : Zi(1) = Z1
            Xi(2) = X1 : Zi(2) = Z1
            Xi(n) = X2 : Zi(n) = Z2

            ' Steps run from the junction toward the far end, the opposite of the head direction.
            XSTEP = -Lfix / (n - 2) * Math.Cos(Angle * Math.PI / 180.0) : ZSTEP = -Lfix / (n - 2) * Math.Sin(Angle * Math.PI / 180.0)

            For i = 3 To n - 1
                Xi(i) = X1 + XSTEP * (i - 2)
                Zi(i) = Z1 + ZSTEP * (i - 2)
            Next i
            Call ResetSkinElementResults(nST, n)
            Call ResetResults(nST)
        End Sub
        ''' <summary>
        ''' For stage MyN, computes the pull-out resistance per unit length at each node and
        ''' integrates it into sFu, giving PultGEO and PallGEO = PultGEO / FS_GEO. Node values are
        ''' qU = C * F* * A * (Sv - LGeo); LGeo is the stress at an overlapping inclusion higher up
        ''' when interaction applies, else 0. SetSoilReinfElements must run first, since this writes
        ''' into node arrays sized by Xi and into per-stage results.
        ''' </summary>
        Sub SetSoilReinfSkinFrictionsAtEachNode(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef P3 As Project3D_Deep)
            Dim FSgeo As Double = 1.0#
            Dim i, j, n, k, nth As Integer
            Dim Zw, Su As Double
            Dim WW, DxF, TT, DLseg As Double
            Dim Sv_base As Double = 1000.0#
            Dim MySoil As Soil
            If DS.ProjectInfo.UnitSystem = 1 Then
                Sv_base = 1.0# / DS.ProjectInfo.ConvC
                DxF = 0.144
            Else
                Sv_base = 1.0# / DS.ProjectInfo.ConvC
                DxF = DS.ProjectInfo.ConvC
                If DS.ProjectInfo.UnitSystem = 5 Then DxF = DxF * 10000
            End If
            n = DS.SoilReinforcements.Count - 1
            k = Xi.GetUpperBound(0)
            nth = DS.GetNumberOfStages()
            ' Nodes 0 and 1 lie on the free length and carry no resistance. Node 2 shares node 1's
            ' position but is computed, so the zero-length segment between them adds nothing.
            qU(0, MyN) = 0.0#
            qU(1, MyN) = 0.0#
            If UseCustomLineMode Then
                Call DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X1, DS, MyB, MySoils, P3)
            End If
            ' The factor of safety follows Return_FS_GEO's precedence of stage, soil code and
            ' slope code settings.
            FSgeo = Return_FS_GEO(DS, nWINDEX, MyN, tempUserCode, UseSlopeCodeB)
            ' Type sets A and C again here, overriding the constructor's values; these are the
            ' values used in qU.
            Select Case Type
                Case STEEL_STRIP_SECTION
                    A = 1.0#
                    C = 2.0#
                Case STR_GEOGRID_SECTION
                    A = 0.8
                    C = 2.0#
                Case GEOTEXTILE_SECTION
                    A = 0.6
                    C = 2.0#
            End Select
            'interaction between adjacent inclusions
            Dim xWall As Double
            xWall = DS.Staging(0).MyWall.X
            Dim UcellGeoS As Double
            ' Effective width comes from Return_b_Geo, with 1 used in place of zero. When the
            ' width exceeds 65% of the spacing, or the inclusion is continuous, C drops to 1:
            ' width 1.2 with S = 1.8 is 0.67 of S.
            UcellGeoS = Return_b_Geo(Me, DS, P3)
            If UcellGeoS = 0 Then UcellGeoS = 1.0#
            If UcellGeoS / Me.S > 0.65 Or Me.IsContinuous = True Then
                C = 1.0#
            End If
            'getting overlapping soil reinforcements
            Dim iIndxOverlap As New List(Of Integer)
            Dim ziOverlap As New List(Of Double)
            ' Collects inclusions active in this stage whose head is higher than this one's and
            ' whose x extent overlaps it. ReinforcementR2Overlaps is called on the other inclusion
            ' with Me as its argument.
            For i = 0 To DS.SoilReinforcements.Count - 1
                If DS.SoilReinforcements(i).IsActive(MyN) Then
                    If DS.SoilReinforcements(i).Z > Me.Z Then
                        If DS.SoilReinforcements(i).ReinforcementR2Overlaps(Me) Then
                            iIndxOverlap.Add(i)
                            ziOverlap.Add(DS.SoilReinforcements(i).Z)
                        End If
                    End If
                End If
            Next
            'sort by ascending order
            Dim iL, iU As Integer
            ' Exchange sort of the overlaps by ascending head elevation, swapping indices in step
            ' with elevations.
            If iIndxOverlap.Count > 1 Then
                iL = iIndxOverlap.Count - 2
                For i = 0 To iL
                    iU = i + 1
                    For j = iU To iIndxOverlap.Count - 1
                        If ziOverlap(i) > ziOverlap(j) Then
                            SwapValues(ziOverlap(i), ziOverlap(j))
                            SwapValues(iIndxOverlap(i), iIndxOverlap(j))
                        End If
                    Next
                Next
            End If

            ' Interaction applies only when overlaps exist and the inclusion is continuous, is not
            ' a steel strip, or is a steel strip whose spacing is no more than its width.
            Dim bInterSoilNail As Boolean = False
            If iIndxOverlap.Count > 0 Then
                If Type = STEEL_STRIP_SECTION Then
                    If S <= P3.SteelStrips(Index).b * DS.ProjectInfo.ConvDX Then
                        bInterSoilNail = True
                    End If
                Else
                    bInterSoilNail = True
                End If
                If IsContinuous = True Then
                    bInterSoilNail = True
                End If
            End If
            ' For each node from 2 on: the soil at the node supplies friction angle, cohesion and
            ' Cu. F* comes from the steel-strip depth rule or from 2/3 tan(phi) for other types,
            ' and Sv is evaluated at the node with WW from Water_UatXYZ.
            For i = 2 To k
                Zw = Water_EL(MyN, Xi(i), DS, xWall, DS.Staging(0).S(MyN)) 'Water El.
                WW = Water_UatXYZ(MyN, DS, Xi(i), Zi(i), 0.0#, DS.ProjectInfo)
                MySoil = SoilAt_XYZ(MyN, Xi(i), Zi(i), DS, MyB, MySoils, tempUserCode, False, UseCustomLineMode, UseSlopeCodeB, True, P3.Slabs, P3, 0.0#)
                Su = Y_SurfaceGeneral(MyN, Xi(i), DS, P3)
                fr(i, MyN) = MySoil.FR
                coh(i, MyN) = MySoil.c

                Cu(i, MyN) = MySoil.Cu
                ' A zero Cu would make Log10 in Fstar_Calc unbounded, so 4 is used; with Cu = 4
                ' the steel-strip top factor is 1.2 + log10(4), about 1.80.
                If Cu(i, MyN) = 0 Then
                    Cu(i, MyN) = 4.0#
                End If
                Dim LGeo As Double
                LGeo = 0.0#
                If Type = STEEL_STRIP_SECTION Then
                    Fstar(i, MyN) = Fstar_Calc(P3.SteelStrips(Index), Zi(i), fr(i, MyN), Su, Cu(i, MyN), False)
                Else
                    Fstar(i, MyN) = Fstar_Calc(fr(i, MyN), False)
                End If
                Sv(i, MyN) = SVE(P3.Slabs, MyN, Xi(i), Zi(i), WW, 0.0#, MyB, False, DS.ProjectInfo.UnitSystem, MySoils, DS, False, UseCustomLineMode, tempUserCode, True, P3)
                ' For each overlapping inclusion spanning this node's x, Find_VALinBetweenX gives
                ' its elevation TT here between its X2, Z2 and X1, Z1. If it passes above the
                ' node, LGeo becomes the SVE stress there. Later matches overwrite earlier ones,
                ' so the last qualifying inclusion in the sorted order sets LGeo.
                If bInterSoilNail Then
                    For Each j In iIndxOverlap
                        If DS.SoilReinforcements(j).PointXisWithinLimits(Xi(i)) Then
                            TT = Find_VALinBetweenX(Xi(i), DS.SoilReinforcements(j).X2, DS.SoilReinforcements(j).Z2, DS.SoilReinforcements(j).X1, DS.SoilReinforcements(j).Z1)

                            If TT > Zi(i) Then
                                WW = Water_UatXYZ(MyN, DS, Xi(i), TT, 0.0#, DS.ProjectInfo)
                                LGeo = SVE(P3.Slabs, MyN, Xi(i), TT, WW, 0.0#, MyB, False, DS.ProjectInfo.UnitSystem, MySoils, DS, False, UseCustomLineMode, tempUserCode, True, P3)

                            End If
                        End If
                    Next
                End If

                ' C = 2, F* = 0.385, A = 0.8, Sv = 50 and LGeo = 0 give qU = 30.8.
                qU(i, MyN) = Me.C * Fstar(i, MyN) * Me.A * (Sv(i, MyN) - LGeo)
                If MySoil.PL < 0.0# Then MySoil.PL = 0.0#
            Next i

            'Get cumulative forces for failed section
            sFu(k, MyN) = 0.0#

            ' Trapezoidal integration from the far end toward the head, scaled by width: segment
            ' length times (qU(i) + qU(i+1)) / 2 times width. Three segments of length 1 with qU =
            ' 10 and width 0.05 add 0.5 each, so sFu(0) = 1.5. The free-length segments add 0, so
            ' sFu(0) equals sFu(2).
            For i = k - 1 To 0 Step -1
                DLseg = Math.Sqrt((Xi(i) - Xi(i + 1)) ^ 2 + (Zi(i) - Zi(i + 1)) ^ 2)
                sFu(i, MyN) = sFu(i + 1, MyN) + DLseg * (qU(i + 1, MyN) + qU(i, MyN)) * UcellGeoS / 2.0#
            Next i

            ' PultGEO is the whole fixed-length resistance; the allowable value divides it by
            ' FS_GEO, e.g. 1.5 / 2 = 0.75.
            PultGEO(MyN) = sFu(0, MyN)
            PallGEO(MyN) = PultGEO(MyN) / FSgeo
            FS_GEO(MyN) = FSgeo
        End Sub
        ''' <summary>
        ''' Resisting moment from reinforcement for one sliding surface at stage MyN. Each active
        ''' inclusion's tension Fn from CAP_SoilReinf_Tension is stored in S's per-index arrays and
        ''' raises FxMAX, with its crossing point, when larger. Positive forces add abs(Fn / spacing
        ''' * cos(Angle) * (SLP.Y - y_int)): Fn = 30, spacing 1.5, Angle 0 and lever 4 give 80. It
        ''' returns 0 with no list or a Winkler support, and the partial sum if anything throws.
        ''' </summary>
        Function SoilReinf_FxFyMXY(ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef tempUserCode As General_SoilCode, ByRef MySoils As List(Of Soil), ByRef MyB As Boring, ByRef SL As SlopeSearch, ByRef SLP As SlopePoint, ByRef Dr_Side As Integer, ByRef P3 As Project3D_Deep, ByRef UseSlopeCodeB As Boolean) As Double
            Dim RET As Double
            Dim i, n, i1 As Integer
            Dim FULTneed, GEONEED, x_int, y_int As Double
            Dim InterVertB As Boolean
            Dim TT, Fn As Double
            Dim Alpha, EQ As Double

            If DS.SoilReinforcements Is Nothing Then Return RET
            Dim LrSl As Double = 1.0#
            If SL.SUP_Type = eTypeOfBearingSupport.LimitEquilibriumWinkler Then Return RET
            Try
                n = DS.SoilReinforcements.Count - 1

                ' The XintShearMAX arrays are created on first use, with the stage count as upper
                ' bound.
                For i = 0 To n
                    If DS.SoilReinforcements(i).XintShearMAX Is Nothing Then
                        ReDim DS.SoilReinforcements(i).XintShearMAX(DS.GetNumberOfStages())
                        ReDim DS.SoilReinforcements(i).ZintShearMAX(DS.GetNumberOfStages())
                        ReDim DS.SoilReinforcements(i).IintShearMAX(DS.GetNumberOfStages())
                    End If
                    If DS.SoilReinforcements(i).IsActive(MyN) Then
                        Dim IANC As Integer = -1
                        TT = DS.SoilReinforcements(i).CAP_SoilReinf_Tension(MyN, DS.SoilReinforcements(i), S, MyB, FULTneed, GEONEED, Dr_Side, DS.MyInfo.UnitSystem, MySoils, tempUserCode, DS, x_int, y_int, i1, InterVertB, IANC, P3, UseSlopeCodeB, SL.SOILREINF_TYPE)
                        Fn = TT
                        S.SoilRForces(i) = Fn
                        S.SoilRXint(i) = x_int
                        S.SoilRZint(i) = y_int
                        S.SoilRIint(i) = IANC
                        ' FxMAX must already be sized by ResetResults. The location is updated
                        ' only when this surface sets or ties the maximum.
                        DS.SoilReinforcements(i).FxMAX(MyN) = Max(Fn, DS.SoilReinforcements(i).FxMAX(MyN))
                        If Fn > 0.0# Then
                            If DS.SoilReinforcements(i).FxMAX(MyN) = Fn Then
                                DS.SoilReinforcements(i).XintShearMAX(MyN) = x_int
                                DS.SoilReinforcements(i).ZintShearMAX(MyN) = y_int
                                DS.SoilReinforcements(i).IintShearMAX(MyN) = IANC
                            End If
                            Fn = Fn / DS.SoilReinforcements(i).S
                            Alpha = DS.SoilReinforcements(i).Angle * Math.PI / 180.0
                            EQ = Fn * Cos(Alpha) * (SLP.Y - y_int)
                            RET = RET + Abs(EQ)
                        End If
                    End If
                Next i
            Catch ex As Exception
            End Try
            Return RET
        End Function

        ''' <summary>
        ''' Factor of safety precedence. The start is the stage option FS_GEO. If the stage uses a
        ''' soil code, the code's F_QskinNails replaces it, then FS_SoilReinforcementGeo when its
        ''' flag is set, or the EQ value for an EQ stage. With UseSlopeCodeB, the same chain from
        ''' the slope search's code replaces all of that.
        ''' </summary>
        Function Return_FS_GEO(ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MyN As Integer, ByRef tempUserCode As General_SoilCode, ByVal UseSlopeCodeB As Boolean) As Double
            Dim FS_GEO As Double
            FS_GEO = DS.Staging(nWINDEX).S(MyN).SoilReinforcementOpts.FS_GEO
            If DS.Staging(nWINDEX).S(MyN).SoilCode_Use = True Then
                FS_GEO = tempUserCode.S(0).F_QskinNails
                If tempUserCode.S(0).UseSoilReinf_FS_GEO Then
                    FS_GEO = tempUserCode.S(0).FS_SoilReinforcementGeo
                    If DS.Staging(Windex).S(MyN).EQ_Use = True Then
                        FS_GEO = tempUserCode.S(0).FS_SoilReinforcementGeo_EQ
                    End If
                End If
                If UseSlopeCodeB = True Then
                    FS_GEO = SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_QskinNails
                    If SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).UseSoilReinf_FS Then
                        FS_GEO = SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).FS_SoilReinforcementGeo
                        If DS.Staging(Windex).S(MyN).EQ_Use = True Then
                            FS_GEO = SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).FS_SoilReinforcementGeo_EQ
                        End If
                    End If
                End If
            End If
            Return FS_GEO
        End Function

        ''' <summary>
        ''' Design tension: the GEO result capped by this instance's PultSTR for the stage, and with
        ''' TYP_FORCE = 1 also by RgeoALL and PallSTR. E.g. GEO 40 with PultSTR 25 gives 25.
        ''' Geometry comes from SP and capacities from Me, so the caller passes the same inclusion
        ''' for both.
        ''' </summary>
        Function CAP_SoilReinf_Tension(ByRef MyN As Integer, ByRef SP As SoilReinforcement, ByRef S As SlidingSurface, ByRef MyB As Boring, ByRef RgeoALL As Double, ByRef RgeoULT As Double, ByRef DR_Side As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef Xint As Double, ByRef Yint As Double, ByRef iSliceInt As Integer, ByRef InterVertFaceB As Boolean, ByRef iIntSoilR As Integer, ByRef P3 As Project3D_Deep, ByVal UseSlopeCodeB As Boolean, ByRef TYP_FORCE As Integer) As Double
            Dim RGEO As Double
            Dim RSTR As Double 'Returns tension
            iIntSoilR = -1
            RGEO = CAP_SoilReinf_GEO(MyN, SP, S, MyB, RgeoALL, RgeoULT, DR_Side, MyU, MySoils, tempUserCode, DS, Xint, Yint, iSliceInt, InterVertFaceB, iIntSoilR, P3, UseSlopeCodeB)
            RSTR = Min(RGEO, PultSTR(MyN))
            If TYP_FORCE = 1 Then
                RSTR = Min(RSTR, RgeoALL)
                RSTR = Min(RSTR, PallSTR(MyN))
            End If
            Return RSTR
        End Function

        ''' <summary>
        ''' Finds where SP crosses sliding surface S and returns its pull-out capacity there. Both
        ''' ends on or above the base beneath them give zero. A start on or below the base, with no
        ''' base at the end or the end also on or below, sets PassPoint: capacity becomes the stage
        ''' PallGEO/PultGEO and the search restarts from the head. The segment is tested against an
        ''' end slice's vertical face, then slice bases; no crossing gives zero, and a crossing goes
        ''' to ReturnReinfCapTN.
        ''' </summary>
        Function CAP_SoilReinf_GEO(ByRef MyN As Integer, ByRef SP As SoilReinforcement, ByRef S As SlidingSurface, ByRef MyB As Boring, ByRef RgeoALL As Double, ByRef RgeoULT As Double, ByRef DR_Side As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef Xint As Double, ByRef Yint As Double, ByRef iSliceInt As Integer, ByRef InterVertFaceB As Boolean, ByRef iIntSoilR As Integer, ByRef P3 As Project3D_Deep, ByVal UseSlopeCodeB As Boolean) As Double
            Dim RGEO As Double 'Returns tension
            Dim i, n As Integer
            Dim Xi1, Zi1, Xi2, Zi2, XintTmp, YintTmp As Double
            Dim Alpha As Double
            Dim HNails, PassPoint As Boolean

            iSliceInt = -1
            InterVertFaceB = False
            Alpha = SP.Angle * Math.PI / 180.0
            HNails = False : PassPoint = False
            Xi1 = SP.X1 : Zi1 = SP.Z1
            Xi2 = SP.X2 : Zi2 = SP.Z2
            Dim ZBOTEV1, ZBOTEV2 As Double
            Dim FoundZbot1, FoundZbot2 As Boolean
            FoundZbot1 = S.Y_SlidingSurfaceBase(S, Xi1, ZBOTEV1)
            FoundZbot2 = S.Y_SlidingSurfaceBase(S, Xi2, ZBOTEV2)

            ' With no base under the fixed-length start, the search uses the head as segment start
            ' instead.
            If FoundZbot1 = False Then
                RGEO = 0.0#
                Xi1 = SP.X : Zi1 = SP.Z
            Else
                If FoundZbot1 = True And FoundZbot2 = True Then
                    If Zi1 >= ZBOTEV1 And Zi2 >= ZBOTEV2 Then RGEO = 0.0# : RgeoALL = 0.0# : RgeoULT = 0.0# : GoTo L2 'skip because it is fully inside on the passive area
                End If
                If FoundZbot1 = True And FoundZbot2 = False Then
                    If Zi1 <= ZBOTEV1 Then
                        RGEO = 1.0# 'fully ened.
                        RgeoALL = SP.PallGEO(MyN)
                        RgeoULT = SP.PultGEO(MyN)
                        PassPoint = True
                        Xi1 = SP.X
                        Zi1 = SP.Z
                        GoTo L0
                    End If
                End If
                If FoundZbot1 = True And FoundZbot2 = True Then
                    If Zi1 <= ZBOTEV1 And Zi2 <= ZBOTEV2 Then
                        RGEO = 1.0# 'fully ened.
                        RgeoALL = SP.PallGEO(MyN)
                        RgeoULT = SP.PultGEO(MyN)
                        PassPoint = True
                        Xi1 = SP.X
                        Zi1 = SP.Z
                    End If
                End If
            End If
L0:
            n = S.Slices.GetUpperBound(0)
            ' A slice face is tested only when its top is above its base and S.DR_Side points to
            ' that side: -1 for the first slice, 1 for the last.
            If S.Slices(0).ZT1 > S.Slices(0).Zs1 And S.DR_Side = -1 Then
                HNails = LineSegmentsIntesect(S.Slices(0).Xs1, S.Slices(0).Zs1, S.Slices(0).Xs1, S.Slices(0).ZT1, Xi1, Zi1, Xi2, Zi2, XintTmp, YintTmp)
                If HNails Then
                    Xint = XintTmp : Yint = YintTmp
                    iSliceInt = 0 : InterVertFaceB = True : GoTo L1
                End If
            End If
            If S.Slices(n).ZT2 > S.Slices(n).Zs2 And S.DR_Side = 1 Then
                HNails = LineSegmentsIntesect(S.Slices(n).Xs2, S.Slices(n).Zs2, S.Slices(n).Xs2, S.Slices(n).ZT2, Xi1, Zi1, Xi2, Zi2, XintTmp, YintTmp)
                If HNails Then
                    Xint = XintTmp : Yint = YintTmp
                    iSliceInt = n : InterVertFaceB = True : GoTo L1
                End If
            End If

            Dim i1starter As Integer = 0
            Dim i1ender As Integer = n
            Dim i1Increm As Integer = 1
            ' Scanning starts from the last slice when DR_Side is 1, so the first crossing found
            ' is the one nearest that side.
            If S.DR_Side = 1 Then
                i1starter = n : i1ender = 0 : i1Increm = -1
            End If
            'Search for the slice index.
            For i = i1starter To i1ender Step i1Increm
                HNails = LineSegmentsIntesect(S.Slices(i).Xs1, S.Slices(i).Zs1, S.Slices(i).Xs2, S.Slices(i).Zs2, Xi1, Zi1, Xi2, Zi2, XintTmp, YintTmp)
                If HNails Then
                    Xint = XintTmp : Yint = YintTmp
                    iSliceInt = i
                    GoTo L1
                End If
            Next i
            'if not found then the reinforcement has zero capacity
            If HNails = False Then RGEO = 0.0# : RgeoALL = 0.0# : RgeoULT = 0.0# : GoTo L2
L1:
            ' PassPoint keeps the values set above; otherwise both the ultimate and allowable
            ' outputs get the capacity at the crossing.
            If PassPoint Then
            Else
                RGEO = ReturnReinfCapTN(MyN, DR_Side, Xint, Yint, PassPoint, DS.MyInfo, iIntSoilR, DS, SP, P3)
                RgeoULT = RGEO
                Dim FS_GEO As Double = Return_FS_GEO(DS, nWINDEX, MyN, tempUserCode, UseSlopeCodeB)
                RgeoALL = RGEO
            End If
L2:
            Return RGEO
        End Function

        ''' <summary>
        ''' Capacity at a crossing (Xi1, Zi1). With NoIntersectFixB it sums, over nodes 3..n,
        ''' segment length times (qU(i-1) + qU(i)) times width. Otherwise Find_VALatX reads sFu at
        ''' Xi1 as the resistance beyond the crossing. The head side offers FacingStrength / S plus
        ''' the rest of sFu(0), and the smaller value governs. E.g. sFu(0) = 50, 30 at the crossing,
        ''' FacingStrength 6, S 1.5: the head side is 4 + 20 = 24, so 24. A failed lookup returns 0.
        ''' </summary>
        Function ReturnReinfCapTN(ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef Xi1 As Double, ByRef Zi1 As Double, ByRef NoIntersectFixB As Boolean, ByRef MyI As ProjectInformation, ByRef iIntSoilR As Integer, ByRef DS As DesignSection, ByRef MySPT As SoilReinforcement, ByRef P3 As Project3D_Deep) As Double
            Dim RETu As Double
            Dim i, n As Integer
            Dim UnitWCP, UnitWL As Double
            If MyI.UnitSystem = 1 Then
                UnitWCP = 1.0# / MyI.ConvC : UnitWL = 0.144
            Else
                UnitWCP = 1.0# / MyI.ConvC : UnitWL = MyI.ConvC
                If MyI.UnitSystem = 5 Then UnitWL = UnitWL * 10000
            End If
            n = MySPT.Xi.GetUpperBound(0)

            Dim MINLGEO As Double
            Dim BBelow As Boolean
            Dim bSoilNailb_Geo As Double
            bSoilNailb_Geo = Return_b_Geo(MySPT, DS, P3)
            MySPT.b_Geo = bSoilNailb_Geo
            If NoIntersectFixB Then
                For i = 3 To n
                    DL = Sqrt((MySPT.Xi(i) - MySPT.Xi(i - 1)) ^ 2 + (MySPT.Zi(i) - MySPT.Zi(i - 1)) ^ 2)
                    RETu = RETu + DL * (MySPT.qU(i - 1, MyN) + MySPT.qU(i, MyN)) * bSoilNailb_Geo
                Next i
            Else

                n = Xi.GetUpperBound(0)

                BBelow = Find_VALatX(MySPT.Xi, MySPT.sFu, MyN, Xi1, MINLGEO, iIntSoilR)
                If BBelow = False Then
                    GoTo L0
                End If
                Dim A1 As Double = (MySPT.FacingStrength / MySPT.S) + MySPT.sFu(0, MyN) - MINLGEO
                RETu = Math.Min(MINLGEO, A1)
            End If
L0:
            Return RETu
        End Function
        ''' <summary>
        ''' True when the x extents [min(X1, X2), max(X1, X2)] of Me and r2 overlap over a positive
        ''' length: r2's right end inside Me's range, its left end inside it, or r2 covering it.
        ''' Ranges that touch at only one point give False. E.g. Me 0..5 and r2 3..8: r2's left end
        ''' 3 lies in [0, 5), so True.
        ''' </summary>
        Function ReinforcementR2Overlaps(ByRef r2 As SoilReinforcement) As Boolean
            Dim xmargML, xmargMR, xingR2L, xingR2R As Double
            xingR2R = Max(r2.X1, r2.X2)
            xingR2L = Min(r2.X1, r2.X2)
            xmargMR = Max(Me.X1, Me.X2)
            xmargML = Min(Me.X1, Me.X2)
            If xingR2R <= xmargMR And xingR2R > xmargML Then Return True
            If xingR2L >= xmargML And xingR2L < xmargMR Then Return True
            If xingR2R < xmargML Then Return False
            If xingR2L > xmargMR Then Return False
            If xingR2R >= xmargMR And xingR2L < xmargML Then Return True
            Return False

        End Function
        ''' <summary>
        ''' Inclusive test of xtest against the x extent between X1 and X2, in either order.
        ''' </summary>
        Function PointXisWithinLimits(ByRef xtest As Double) As Boolean
            If xtest >= Min(Me.X1, Me.X2) And xtest <= Max(Me.X1, Me.X2) Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Reduction factor equal to a percentage loss: cap = 20 gives 1 / 0.8 = 1.25. With cap =
        ''' 100, Double division yields infinity rather than an exception.
        ''' </summary>
        Shared Function Return_RF_From_Caploss_Percentage(ByRef cap As Double) As Double
            Try
                Return 1.0# / ((100 - cap) / 100)
            Catch ex As Exception
                Return 1.0#
            End Try
        End Function
        ''' <summary>
        ''' Scales FULTstr by the stage's remaining share, 1 - CapLoss/100, using this instance's
        ''' CapLoss rather than S's: 15 gives 0.85 times FULTstr.
        ''' </summary>
        Function CapacityWithLoss(ByRef MyN As Integer, ByRef S As SoilReinforcement, ByRef FULTstr As Double) As Double
            'MyN: stage index 
            'S: instance of the soilR object
            'FUlTstr: factored nominal tensile\shear capacity at the STR limit state
            Dim PercentageLoss As Double = 0.0#
            PercentageLoss = CapLoss(MyN)
            Return FULTstr * (1.0# - PercentageLoss / 100)
        End Function
        Function ReturnTlossFromPercentage(ByRef S As SoilReinforcement, ByRef PercentageLoss1 As Double) As Double
            Dim r0, r, A0, A1, Ploss As Double
            Ploss = PercentageLoss1
            r0 = Math.Sqrt(4.0# * A0 / PI)
            A1 = A0 * (1.0# - Ploss / 100)
            A1 = Math.Max(A1, 0.0#)
            r = Math.Sqrt(4.0# * A1 / PI)
            Return (0.5 * (r0 - r))
        End Function
        Function CalculatePercentageLoss(ByRef S As SoilReinforcement, ByRef tLoss As Double) As Double
            'this function returns Percentage loss given tLoss
            Dim A1, Ploss As Double
            Ploss = (1.0# - A1) * 100
            Return Ploss
        End Function
        ''' <summary>
        ''' For each inclusion, Rmax is the largest Fx or FxMAX over active stages and Rmin the
        ''' smallest Fx, both starting from 0. The maximum overall, STR and GEO stress ratios are
        ''' kept with the stage reaching them; later stages win ties because of &gt;=. DS.STRmax
        ''' only grows here. The stage count comes from the first inclusion, so all must share it.
        ''' E.g. Fx 10 and 25 with FxMAX 30 give Rmax 30 and Rmin 0.
        ''' </summary>
        Sub Calculate_Envelopes(ByRef SR As List(Of SoilReinforcement), ByRef DS As DesignSection, ByRef MyScratch As ScratchWriter)
            Dim i, j, k, n As Integer
            n = SR.Count - 1
            If n < 0 Then Exit Sub
            For i = 0 To n
                SR(i).Rmax = 0.0#
                SR(i).Rmin = 0.0#
            Next
            j = SR(0).IsActive.GetUpperBound(0)
            For i = 0 To n
                SR(i).StressCheckMax = 0.0#
                SR(i).StressCheckMaxGEO = 0.0#
                SR(i).StressCheckMaxSTR = 0.0#
                SR(i).Rmax = 0.0
                SR(i).Rmin = 0.0
                For k = 0 To j
                    If SR(i).IsActive(k) Then
                        SR(i).Rmax = Max(SR(i).Rmax, SR(i).Fx(k))
                        SR(i).Rmax = Max(SR(i).Rmax, SR(i).FxMAX(k))
                        SR(i).Rmin = Min(SR(i).Rmin, SR(i).Fx(k))
                        If SR(i).StressCheck(k) >= SR(i).StressCheckMax Then
                            SR(i).StressCheckMax = Math.Max(SR(i).StressCheckMax, SR(i).StressCheck(k))
                            SR(i).iSTmaxCHK = k
                        End If
                        If SR(i).StressCheckGEO(k) >= SR(i).StressCheckMaxGEO Then
                            SR(i).StressCheckMaxGEO = Max(SR(i).StressCheckMaxGEO, SR(i).StressCheckGEO(k))
                            SR(i).iSTmaxGEO = k
                        End If
                        If SR(i).StressCheckSTR(k) >= SR(i).StressCheckMaxSTR Then
                            SR(i).StressCheckMaxSTR = Max(SR(i).StressCheckMaxSTR, SR(i).StressCheckSTR(k))
                            SR(i).iSTmaxSTR = k
                        End If
                    End If
                    ' The scratch lines report the running maxima after each stage, not the stage
                    ' values.
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Reinforcement " & i & " :")
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Maximum Stress check for stage " & k & ": " & SR(i).StressCheckMax)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Maximum Geotechnical Stress check for stage " & k & ": " & SR(i).StressCheckMaxGEO)
                Next k
                DS.STRmax = Math.Max(DS.STRmax, SR(i).StressCheckMax)
                If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Maximum stress check bending and supports: " & DS.STRmax)
            Next
        End Sub
        Sub SetInitialGlobalEnvelopes(ByRef S As List(Of SoilReinforcement))
            Dim i As Integer = 0
            For i = 0 To S.Count - 1
                S(i).SetInitialGlobalEnvelope()
            Next
        End Sub
        ''' <summary>
        ''' Starts the global envelope from this solution's own envelope, before SetGlobalEnvelope
        ''' merges in another.
        ''' </summary>
        Sub SetInitialGlobalEnvelope()
            StressCheckMaxGlobal = StressCheckMax
            StressCheckMaxGEOGlobal = StressCheckMaxGEO
            StressCheckMaxSTRGlobal = StressCheckMaxSTR
            RmaxGlobal = Rmax : RminGlobal = Rmin
        End Sub
        ''' <summary>
        ''' Merges two solutions item by item by position and stores the results in W1. W2 needs at
        ''' least as many items. An exception stops the merge and leaves later items as they were.
        ''' </summary>
        Sub SetGlobalEnvelope(ByRef W1() As SoilReinforcement, ByRef W2() As SoilReinforcement)
            Dim i, n As Integer
            Try
                n = W1.GetUpperBound(0)
                For i = 0 To n
                    W1(i).StressCheckMaxGlobal = Math.Max(W1(i).StressCheckMax, W2(i).StressCheckMax)
                    W1(i).StressCheckMaxGEOGlobal = Math.Max(W1(i).StressCheckMaxGEO, W2(i).StressCheckMaxGEO)
                    W1(i).StressCheckMaxSTRGlobal = Math.Max(W1(i).StressCheckMaxSTR, W2(i).StressCheckMaxSTR)

                    W1(i).RmaxGlobal = Max(W1(i).Rmax, W2(i).Rmax)
                    W1(i).RminGlobal = Max(W1(i).Rmin, W2(i).Rmin)
                Next i
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Places the far end Lfree + Lfix back from the head along the angle: X = 10, Angle 0,
        ''' Lfree 2 and Lfix 6 give X2 = 2.
        ''' </summary>
        Sub SetEndPoint()
            X2 = X - (Lfree + Lfix) * Math.Cos(Angle * Math.PI / 180.0)
            Z2 = Z - (Lfree + Lfix) * Math.Sin(Angle * Math.PI / 180.0)
        End Sub
        ''' <summary>
        ''' Steel-strip pull-out factor by depth del_z = ztop - z1, with zt = 20 scaled by 0.3048
        ''' when the unit system number exceeds 1. Type 0 grids go from 20 D/St at the top to 10
        ''' D/St at zt, and type 1 smooth strips are 0.4 at any depth. Type 2 goes from min(1.2 +
        ''' log10 Cu, 2) to tan(phi), through Find_VALinBetweenX above zt and the zt value below it.
        ''' Type 2 with Cu = 4 and phi = 34 gives 1.80 at the top and 0.675 from zt down. Other
        ''' types give 0.
        ''' </summary>
        Shared Function Fstar_Calc(ByRef S As SteelStrip, ByRef z1 As Double, ByVal phi As Double, ByRef ztop As Double, ByRef Cu As Double, Optional ByVal isRad As Boolean = False) As Double
            Dim FstarM As Double
            If isRad = False Then phi = phi * PI / 180
            Select Case S.SteelStripType
                Case 0 'steel bar grids
                    Dim Fstarzt, Fstarz0 As Double
                    Dim zt As Double = 20.0#
                    If Project3D.GeneralInfo.UnitSystem > 1 Then zt = 0.3048 * zt
                    Dim del_z As Double = ztop - z1
                    If del_z < zt Then
                        Fstarz0 = 20.0# * (S.R.D / S.St)
                        Fstarzt = 10.0# * (S.R.D / S.St)
                        FstarM = Find_VALinBetweenX(del_z, 0.0#, Fstarz0, zt, Fstarzt)
                    Else
                        FstarM = 10.0# * (S.R.D / S.St)
                    End If
                Case 1 'smooth steel strips
                    FstarM = 0.4
                Case 2 'steel strips
                    Dim Fstarzt, Fstarz0 As Double
                    Dim zt As Double = 20.0#
                    If Project3D.GeneralInfo.UnitSystem > 1 Then zt = 0.3048 * zt
                    Dim del_z As Double = ztop - z1
                    If del_z < zt Then
                        Fstarz0 = Math.Min(1.2 + Math.Log10(Cu), 2.0#)
                        Fstarz0 = Math.Min(Fstarz0, 2.0#)
                        Fstarzt = Math.Tan(phi)
                        FstarM = Find_VALinBetweenX(del_z, 0.0#, Fstarz0, zt, Fstarzt)
                    Else
                        FstarM = Math.Tan(phi)
                    End If
            End Select
            Fstar_Calc = FstarM
            Return Fstar_Calc
        End Function
        ''' <summary>
        ''' Same rules as Fstar_Calc for steel strips, also writing each step to MyXML. For type 2
        ''' the top value is reported before it is compared with 2, and the cap is reported
        ''' separately.
        ''' </summary>
        Shared Function Fstar_CalcWithCalc(ByRef S As SteelStrip, ByRef z1 As Double, ByVal phi As Double, ByRef ztop As Double, ByRef Cu As Double, ByVal isRad As Boolean, ByRef MyXML As MyXML_Result) As Double
            Dim FstarM, del_z As Double
            If isRad = False Then phi = phi * PI / 180
            del_z = ztop - z1
            MyXML.Add_TwoParameterSubtract("m", "", "z", "top", "z", "1", CStr(Math.Round(del_z, 3)), " depth")

            Dim ct As String = "m"
            If Project3D.GeneralInfo.UnitSystem = 1 Then ct = "ft"
            Select Case S.SteelStripType
                Case 0 'steel bar grids
                    Dim Fstarzt, Fstarz0 As Double
                    Dim zt As Double = 20.0#
                    If Project3D.GeneralInfo.UnitSystem > 1 Then zt = 0.3048 * zt
                    If del_z < zt Then
                        Fstarz0 = 20.0# * (S.R.D / S.St)
                        MyXML.Add_FractionSimple("F*", "calc.top", "20 D", "bar", "", "", "", "S", "t", "", "", CStr(Math.Round(Fstarz0, 3)), " at top for steel bar grids")
                        Fstarzt = 10.0# * (S.R.D / S.St)
                        MyXML.Add_FractionSimple("F*", "calc.20ft", "10 D", "bar", "", "", "", "S", "t", "", "", CStr(Math.Round(Fstarz0, 3)), " at 20ft or greater and steel bar grids")

                        FstarM = Find_VALinBetweenX(del_z, 0.0#, Fstarz0, zt, Fstarzt)
                        MyXML.Add_OneParameterMergeTwoParameterFraction("F*", "calc", "F*", "calc.top", "-", "d (F*.calc.top - F*.calc.20ft)", "", CStr(Math.Round(zt, 3)) & ct, "", CStr(Math.Round(FstarM, 3)), " LRFD Fig. 11.10.6.3.2.-1")
                    Else
                        FstarM = 10.0# * (S.R.D / S.St)
                        MyXML.Add_FractionSimple("F*", "calc", "10 D", "bar", "", "", "", "S", "t", "", "", CStr(Math.Round(FstarM, 3)), " for m 20ft or greater and steel bar grids")
                    End If
                Case 1 'smooth steel strips
                    FstarM = 0.4
                    MyXML.Add_SimpleEqual("F*", "calc", "0.4", " for smooth steel strips")
                Case 2 'steel strips
                    Dim Fstarzt, Fstarz0 As Double
                    Dim zt As Double = 20.0#
                    If Project3D.GeneralInfo.UnitSystem > 1 Then zt = 0.3048 * zt
                    If del_z < zt Then
                        Fstarz0 = 1.2 + Math.Log10(Cu)
                        MyXML.Add_SimpleText("Depth is 20ft or smaller, interpolate betweem top ")
                        MyXML.Add_SimpleEqual("C", "u", CStr(Math.Round(Cu, 3)), " coefficient of uniformity")

                        MyXML.Add_ThreeParameterAdd("F*", "calc.top", "1.2", "", "", "+", "log(C", "u", "", "", ")", "", "", CStr(Math.Round(Fstarz0, 3)), " at top and steel strip")
                        If Fstarz0 > 2.0# Then Fstarz0 = 2.0# : MyXML.Add_SimpleEqual("F*", "calc.top", "2", " max. permitted value at top")


                        Fstarzt = Math.Tan(phi)
                        MyXML.Add_SimpleEqual("F*", "calc.20ft", "tan(" & GREEK_PHI & ") = " & CStr(Math.Round(Fstarz0, 3)), " for 20ft or greater and steel strips")

                        FstarM = Find_VALinBetweenX(del_z, 0.0#, Fstarz0, zt, Fstarzt)
                        MyXML.Add_OneParameterMergeTwoParameterFraction("F*", "calc", "F*", "calc.top", "-", "d (F*.calc.top - F*.calc.20ft)", "", CStr(Math.Round(zt, 3)) & ct, "", CStr(Math.Round(FstarM, 3)), " LRFD Fig. 11.10.6.3.2.-1")

                    Else
                        FstarM = Math.Tan(phi)
                        MyXML.Add_SimpleEqual(GREEK_PHI, "soil", CStr(Math.Round(DEG(phi), 3)), " deg")
                        MyXML.Add_SimpleEqual("F*", "calc", "tan(" & GREEK_PHI & ") = " & CStr(Math.Round(FstarM, 3)), " for 20ft or greater and steel strips")

                    End If
            End Select

            Fstar_CalcWithCalc = FstarM
            Return Fstar_CalcWithCalc
        End Function
        ''' <summary>
        ''' Geosynthetic pull-out factor 2/3 tan(phi), with phi in degrees unless isRad; phi = 30
        ''' gives 0.385.
        ''' </summary>
        Shared Function Fstar_Calc(ByVal phi As Double, Optional ByVal isRad As Boolean = False) As Double
            Dim FstarM As Double
            If isRad = False Then phi = phi * PI / 180
            FstarM = 2.0# * Math.Tan(phi) / 3.0#
            Fstar_Calc = FstarM
            Return Fstar_Calc
        End Function

        ''' <summary>
        ''' Same value as Fstar_Calc(phi), with one report line added.
        ''' </summary>
        Shared Function Fstar_CalcWithCalc(ByVal phi As Double, ByVal isRad As Boolean, ByRef MyXML As MyXML_Result) As Double
            Dim FstarM As Double
            If isRad = False Then phi = phi * PI / 180
            FstarM = 2.0# * Math.Tan(phi) / 3.0#
            MyXML.Add_FractionSimple("F*", "calc", "", "2 tan(" & GREEK_PHI & ")", "", "", "", "3", "", "", "", CStr(Math.Round(FstarM, 3)), " for geogrids and geotextiles")
            Return FstarM
        End Function

        ''' <summary>
        ''' Structural capacity of SP at stage MyN. Steel strips use resistance factor times Fy
        ''' times area and unit conversion factors, with the area reduced by corrosion loss when
        ''' corrosion is examined. Geogrids and geotextiles use factor times ULS or LTS times width
        ''' / (RF_C * RF_D * RF_I), each RF 1 when 0 or less. E.g. factor 0.9, ULS 30, width 1 and
        ''' RFs 2, 4, 1.4 give about 2.41. UseCapacityLoss multiplies by CapLoss/100; other types
        ''' give 0.
        ''' </summary>
        Function CalculateSTR_OneStage_OneSoilReinf(ByRef MyN As Integer, ByRef SP As SoilReinforcement, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep) As Double
            Dim BXX, PHISTR As Double
            Dim LIMITSTATESTR As Double
            Dim g1, g2, g3, g4 As Double
            BXX = Return_b_Geo(SP, DS, P3)

            PHISTR = Return_PHI_STR(DS, TempUserCode, MyN, P3)
            If SP.RF_C(MyN) <= 0.0# Then g1 = 1.0# Else g1 = SP.RF_C(MyN)
            If SP.RF_D(MyN) <= 0.0# Then g2 = 1.0# Else g2 = SP.RF_D(MyN)
            If SP.RF_I(MyN) <= 0.0# Then g3 = 1.0# Else g3 = SP.RF_I(MyN)
            If SP.CapLoss(MyN) <= 0.0# Then g4 = 1.0# Else g4 = SP.CapLoss(MyN) / 100.0#

            Select Case SP.Type
                Case STEEL_STRIP_SECTION
                    If DS.Staging(0).S(MyN).SheetPileCorrosionSettings.ExamineCorrosion Then
                        Dim disTime As Double = 0.0#
                        With DS.Staging(0).S(MyN).SoilReinforcementOpts
                            If .UseZincProtection Then disTime = .ZincDesignLife
                        End With
                        Dim NetLifeTime As Double = DS.Staging(0).S(MyN).SheetPileCorrosionSettings.ExamineCorrosion - disTime
                        Dim NetLoss As Double = NetLifeTime * DS.Staging(0).S(MyN).SheetPileCorrosionSettings.CorrosionRateSoil
                        Dim ReducedArea As Double = P3.SteelStrips(Index).GetAreaWithLoss(NetLoss)
                        LIMITSTATESTR = PHISTR * P3.SteelStrips(SP.Index).Fy * ReducedArea * DS.ProjectInfo.ConvE * DS.ProjectInfo.ConvAE
                    Else
                        LIMITSTATESTR = PHISTR * P3.SteelStrips(SP.Index).Fy * P3.SteelStrips(SP.Index).GetArea() * DS.ProjectInfo.ConvE * DS.ProjectInfo.ConvAE
                    End If
                Case STR_GEOGRID_SECTION
                    LIMITSTATESTR = PHISTR * P3.GeoGrids(SP.Index).ULS * BXX / (g1 * g2 * g3)
                Case GEOTEXTILE_SECTION
                    LIMITSTATESTR = PHISTR * P3.Geotextiles(SP.Index).LTS * BXX / (g1 * g2 * g3)
            End Select
            If SP.UseCapacityLoss(MyN) Then LIMITSTATESTR = LIMITSTATESTR * g4
            Return LIMITSTATESTR
        End Function
        ''' <summary>
        ''' For every stage, resolves the stage's soil code case and stores the structural capacity
        ''' as both PultSTR and PallSTR. It resets tempUserCode's cases first, so the caller's
        ''' object changes. PultSTR and PallSTR must already be sized by ResetResults.
        ''' </summary>
        Sub CalculateSTR_AllStages_OneSoilReinf(ByRef DS As DesignSection, ByVal SP As SoilReinforcement, tempUserCode As General_SoilCode, ByRef UserSoilCase1 As Integer, ByRef P3 As Project3D_Deep)
            Dim i, n As Integer
            Dim TempUserCode1 As New General_SoilCode(0)
            Dim UseSlopeCodeB As Boolean
            tempUserCode.ResetCases(0)
            n = DS.GetNumberOfStages()
            For i = 0 To n
                Call DS.Return_TempUserCode(i, UserSoilCase1, tempUserCode)
                TempUserCode1.S(0) = ReturnSlopeCodeCase(i, tempUserCode, UserSoilCase1, DS, DS.SlopeSR(0), UseSlopeCodeB)
                SP.PultSTR(i) = CalculateSTR_OneStage_OneSoilReinf(i, SP, DS, TempUserCode1, P3)
                SP.PallSTR(i) = SP.PultSTR(i)
            Next
        End Sub
        ''' <summary>
        ''' Runs the per-inclusion STR calculation for every inclusion in DS.
        ''' </summary>
        Sub CalculateSTR_AllStages_AllSoilReinfs(ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef UserSoilCase1 As Integer, ByRef P3 As Project3D_Deep)
            Dim i As Integer
            Dim n As Integer = DS.SoilReinforcements.Count - 1
            For i = 0 To n
                Call CalculateSTR_AllStages_OneSoilReinf(DS, DS.SoilReinforcements(i), TempUserCode, UserSoilCase1, P3)
            Next
        End Sub
        ''' <summary>
        ''' Effective width. Steel strips and discrete geosynthetics use min(b_Geo, S), or S when
        ''' that is zero, and continuous geosynthetics use the full spacing. E.g. b_Geo 0.05 with S
        ''' 1.8 gives 0.05, and b_Geo 0 gives 1.8. Other types return 0.
        ''' </summary>
        Function Return_b_Geo(ByRef MySPT As SoilReinforcement, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As Double
            Select Case MySPT.Type
                Case STEEL_STRIP_SECTION
                    Return_b_Geo = P3.SteelStrips(MySPT.Index).b * DS.ProjectInfo.ConvDX
                    Return_b_Geo = Math.Min(MySPT.b_Geo, MySPT.S)
                    If Return_b_Geo = 0.0# Then Return_b_Geo = MySPT.S
                Case STR_GEOGRID_SECTION, GEOTEXTILE_SECTION
                    If MySPT.IsContinuous = False Then
                        Return_b_Geo = Math.Min(MySPT.b_Geo, MySPT.S)
                        If Return_b_Geo = 0 Then Return_b_Geo = MySPT.S
                    Else
                        Return_b_Geo = MySPT.S
                    End If
            End Select
        End Function
        ''' <summary>
        ''' Scales lengths by U.L and forces by U.F, then optionally rounds them to U.rL and U.rF
        ''' decimals. Angle and nDIV stay as they are. The stage loops are guarded because the
        ''' arrays may be Nothing.
        ''' </summary>
        Sub ModifyUnits(ByRef U As UnitConversion, ByVal DoRound As Boolean)
            Dim i, n As Integer
            X = X * U.L
            Z = Z * U.L
            X1 = X1 * U.L
            Z1 = Z1 * U.L
            X2 = X2 * U.L
            Z2 = Z2 * U.L
            Lfree = Lfree * U.L
            Lfix = Lfix * U.L
            DL = DL * U.L
            S = S * U.L
            FacingStrength = FacingStrength * U.F
            Try
                n = Me.IsActive.GetUpperBound(0)
                For i = 0 To n
                    CustomCap(i) = CustomCap(i) * U.F
                Next i
            Catch ex As Exception

            End Try
            If DoRound = True Then
                X = Round(X, U.rL)
                Z = Round(Z, U.rL)
                X1 = Round(X1, U.rL)
                Z1 = Round(Z1, U.rL)
                X2 = Round(X2, U.rL)
                Z2 = Round(Z2, U.rL)
                Lfree = Round(Lfree, U.rL)
                Lfix = Round(Lfix, U.rL)
                DL = Round(DL, U.rL)
                S = Round(S, U.rL)
                Try
                    For i = 0 To n
                        CustomCap(i) = Round(CustomCap(i), U.rF)
                    Next i
                Catch ex As Exception

                End Try
            End If
        End Sub
        ''' <summary>
        ''' Structural resistance factor for stage MyN. When the code uses soil-reinforcement
        ''' factors, it is picked by type (steel strip, steel grid or geosynthetic) and by whether
        ''' the stage is EQ. Otherwise steel strips use the stage's tieback STR factor and
        ''' geosynthetics use the stage's PHI_MSE_REINF_STR. It starts at 1, so other types return
        ''' 1.
        ''' </summary>
        Function Return_PHI_STR(ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef MyN As Integer, ByRef P3 As Project3D_Deep) As Double
            Return_PHI_STR = 1.0#
            If TempUserCode.S(0).UseSoilReinf_FS = True Then
                Select Case Type
                    Case STEEL_STRIP_SECTION
                        If P3.SteelStrips(Index).Is_SteelGrid = False Then
                            If DS.Staging(0).S(MyN).EQ_Use = False Then Return_PHI_STR = TempUserCode.S(0).FS_SteelStrip_Static Else Return_PHI_STR = TempUserCode.S(0).FS_SteelStrip_Eq
                        Else
                            If DS.Staging(0).S(MyN).EQ_Use = False Then Return_PHI_STR = TempUserCode.S(0).FS_SteelGrid_Static Else Return_PHI_STR = TempUserCode.S(0).FS_SteelGrid_Eq
                        End If
                    Case STR_GEOGRID_SECTION, GEOTEXTILE_SECTION
                        If DS.Staging(0).S(MyN).EQ_Use = False Then Return_PHI_STR = TempUserCode.S(0).FS_Geosynthetics_Static Else Return_PHI_STR = TempUserCode.S(0).FS_Geosynthetics_Eq
                End Select
            Else
                Select Case Type
                    Case STEEL_STRIP_SECTION
                        Return_PHI_STR = SteelCodes(DS.MySupportSteelCodeULT).Rtb
                        Return_PHI_STR = DS.Staging(0).S(MyN).ReturnTiebackSTRfactor(Me.IsPermanent, SteelCodes(DS.SteelCodeIndex), 1, P3.SteelStrips(Index).Fy, DS.ProjectInfo)
                    Case STR_GEOGRID_SECTION, GEOTEXTILE_SECTION
                        Return_PHI_STR = DS.Staging(0).S(MyN).PHI_MSE_REINF_STR
                End Select
            End If

        End Function
    End Class
    ''' <summary>
    ''' Stage-level option set for soil reinforcement, with defaults applied on construction; Clone
    ''' and the XML pair copy or persist every field.
    ''' </summary>
    Public Class SoilReinforcementStageParameters
        Public Mode As Integer = MODE_STAGE_OPT
        Public Const MODE_STAGE_OPT As Integer = 0
        Public Const MODE_SOIL_REINF As Integer = 1
        'Parameters
        Public nDIV As Double = 10.0#
        Public DL As Double = 1.0#
        Public A As Double = 2.0#
        Public IsPermanent As Boolean
        Public IncludeCohesion As Boolean
        Public AdhesionF As Double = 0.0#
        Public C As Double = 2.0#
        Public CustomCap As Double
        Public CapLoss As Double
        Public RF_I As Double = 1.4
        Public RF_C As Double = 1.4
        Public RF_D As Double = 1.7
        Public UseCapacityLoss As Boolean
        Public UseCustomCap As Boolean
        Public FS_GEO As Double = 2.0#
        Public UseForceFromSimplifiedAnalysis As Boolean
        Public UseZincProtection As Boolean
        Public ZincDesignLife As Double = 16.0#
        Public STIFFNESS_PRESS_OPTION As Integer = STIFFNESS_PRESSURES_ALLEN_ZB
        Public Const STIFFNESS_PRESSURES_ALLEN_ZB As Integer = 0
        Public Const STIFFNESS_PRESSURES_ALLEN_ORIGINAL As Integer = 1
        ''' <summary>
        ''' Field-by-field copy, so changes to the clone do not reach the source.
        ''' </summary>
        Function Clone() As SoilReinforcementStageParameters
            Dim S As New SoilReinforcementStageParameters
            S.Mode = Mode
            S.nDIV = nDIV
            S.DL = DL
            S.A = A
            S.IsPermanent = IsPermanent
            S.IncludeCohesion = IncludeCohesion
            S.AdhesionF = AdhesionF
            S.C = C
            S.CustomCap = CustomCap
            S.CapLoss = CapLoss
            S.RF_I = RF_I
            S.RF_C = RF_C
            S.RF_D = RF_D
            S.UseCapacityLoss = UseCapacityLoss
            S.UseCustomCap = UseCustomCap
            S.FS_GEO = FS_GEO
            S.UseForceFromSimplifiedAnalysis = UseForceFromSimplifiedAnalysis
            S.UseZincProtection = UseZincProtection
            S.ZincDesignLife = ZincDesignLife
            S.STIFFNESS_PRESS_OPTION = STIFFNESS_PRESS_OPTION

            Return S
        End Function
        ''' <summary>
        ''' Element names must match ReadXML; values are written through implicit string conversion.
        ''' </summary>
        Sub WriteToXML(ByRef w As Xml.XmlWriter, ByVal ID As String, Optional ByVal GENNAME As String = "SoilReinforcementStageParameters")
            w.WriteStartElement(GENNAME) : w.WriteAttributeString("ID", ID)
            w.WriteElementString("Mode", Mode)
            w.WriteElementString("nDIV", nDIV)
            w.WriteElementString("DL", DL)
            w.WriteElementString("A", A)
            w.WriteElementString("IsPermanent", IsPermanent)
            w.WriteElementString("IncludeCohesion", IncludeCohesion)
            w.WriteElementString("AdhesionF", AdhesionF)
            w.WriteElementString("C", C)
            w.WriteElementString("CustomCap", CustomCap)
            w.WriteElementString("CapLoss", CapLoss)
            w.WriteElementString("RF_I", RF_I)
            w.WriteElementString("RF_C", RF_C)
            w.WriteElementString("RF_D", RF_D)
            w.WriteElementString("UseCapacityLoss", UseCapacityLoss)
            w.WriteElementString("UseCustomCap", UseCustomCap)
            w.WriteElementString("FS_GEO", FS_GEO)
            w.WriteElementString("UseForceFromSimplifiedAnalysis", UseForceFromSimplifiedAnalysis)
            w.WriteElementString("ZincDesignLife", ZincDesignLife)
            w.WriteElementString("UseZincProtection", UseZincProtection)
            w.WriteElementString("STIFFNESS_PRESS_OPTION", STIFFNESS_PRESS_OPTION)
            w.WriteEndElement() ' end of this units element
        End Sub
        ''' <summary>
        ''' A missing element keeps that field's default, and unknown elements are ignored.
        ''' </summary>
        Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each node As Xml.XmlNode In wn
                Select Case node.LocalName
                    Case "Mode" : Mode = node.InnerText
                    Case "nDIV" : nDIV = node.InnerText
                    Case "DL" : DL = node.InnerText
                    Case "A" : A = node.InnerText
                    Case "IsPermanent" : IsPermanent = node.InnerText
                    Case "IncludeCohesion" : IncludeCohesion = node.InnerText
                    Case "AdhesionF" : AdhesionF = node.InnerText
                    Case "C" : C = node.InnerText
                    Case "CustomCap" : CustomCap = node.InnerText
                    Case "CapLoss" : CapLoss = node.InnerText
                    Case "RF_I" : RF_I = node.InnerText
                    Case "RF_C" : RF_C = node.InnerText
                    Case "RF_D" : RF_D = node.InnerText
                    Case "UseCapacityLoss" : UseCapacityLoss = node.InnerText
                    Case "UseCustomCap" : UseCustomCap = node.InnerText
                    Case "FS_GEO" : FS_GEO = node.InnerText
                    Case "UseForceFromSimplifiedAnalysis" : UseForceFromSimplifiedAnalysis = node.InnerText
                    Case "ZincDesignLife" : ZincDesignLife = node.InnerText
                    Case "UseZincProtection" : UseZincProtection = node.InnerText
                    Case "STIFFNESS_PRESS_OPTION" : STIFFNESS_PRESS_OPTION = node.InnerText
                End Select
            Next
        End Sub
    End Class
    Public Class SoilReinforcementStageResult
        Public ConnectionStrengthDES As Double = -1.0#
        Public Fq() As Double
        Public Le() As Double
        Public qU() As Double
        Public fr() As Double
        Public coh() As Double
        Public sFu() As Double
        Public Cu() As Double
        Public TmaxSTR() As Double
        Public Fstar() As Double
        Public Xi() As Double
        Public Zi() As Double
        Public Sv() As Double
        Public Qy() As Double
        Public Linteresect As Double
        Public Tsimple As Double = -0.01
        Public Jstiffness As Double = 0.0#
        Public eStrain As Double = 0.0#
        Public TmaxFE As Double = 0.0#
        Public QLy() As Double
        Public MobLE() As Double
        Public MobLEmax As Double = 0.0#
        ''' <summary>
        ''' Resizes every node array to upper bound n and clears it, except MobLE, which keeps its
        ''' existing values.
        ''' </summary>
        Sub Resize(ByRef n As Integer)
            ReDim Fq(n)
            ReDim Le(n)
            ReDim qU(n)
            ReDim fr(n)
            ReDim coh(n)
            ReDim sFu(n)
            ReDim Cu(n)
            ReDim TmaxSTR(n)
            ReDim Fstar(n)
            ReDim Xi(n)
            ReDim Zi(n)
            ReDim Sv(n)
            ReDim Qy(n)
            ReDim QLy(n)
            ReDim Preserve MobLE(n)
        End Sub
        ''' <summary>
        ''' Largest F* over the nodes, or 0 when the array is not yet sized.
        ''' </summary>
        Function ReturnFstarMax() As Double
            If Fstar Is Nothing Then Return 0.0#
            Return Array_FindMax(Fstar)
        End Function
        Function ReturnFstarMin() As Double
            'Find minimum excluding zero
            If Fstar Is Nothing Then Return 0.0#
            Return Array_FindMin(Fstar, 2)
        End Function
        ''' <summary>
        ''' Pull-out capacity at crossing x = Xi1, taken from the cumulative sFu. With
        ''' NoIntersectFixB it is the full sFu(0). Otherwise URET, the resistance beyond the
        ''' crossing, is looked up; a failed lookup or negative node index gives 0. Externally the
        ''' side counted depends on pointing toward -x (Xi(0) &gt;= Xi(n)) and on DR_Side. E.g.
        ''' sFu(0) = 50, URET = 30, pointing toward -x: 30 for DR_Side &lt;= 0, 20 otherwise.
        ''' Internally, pointing toward -x with DR_Side &gt; 0 gives 0.
        ''' </summary>
        Function ReturnIntersectionGeoCap(ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef Xi1 As Double, ByRef Zi1 As Double, ByRef NoIntersectFixB As Boolean, ByRef MyI As ProjectInformation, ByRef iIntNail As Double, ByVal ExamineInternal As Boolean) As Double
            Dim RET, Rsimple, URET As Double
            Dim i, n As Integer
            Dim UnitWCP, UnitWL As Double
            If MyI.UnitSystem = 1 Then
                UnitWCP = 1.0# / MyI.ConvC : UnitWL = 0.144
            Else
                UnitWCP = 1.0# / MyI.ConvC : UnitWL = MyI.ConvC
                If MyI.UnitSystem = 5 Then UnitWL = UnitWL * 10000
            End If

            n = Xi.GetUpperBound(0)

            If NoIntersectFixB Then
                For i = 3 To n

                    RET = sFu(0)
                Next i
            Else
                n = Xi.GetUpperBound(0)

                Dim BBelow As Boolean = Find_VALatX(Xi, sFu, Xi1, URET, iIntNail)
                If BBelow = False Then
                    GoTo L0
                End If
                If iIntNail < 0.0# Then GoTo L0
                If ExamineInternal = False Then
                    If Xi(0) >= Xi(n) Then
                        If DR_Side <= 0 Then
                            RET = URET
                        Else
                            RET = sFu(0) - URET
                        End If
                    Else
                        If DR_Side <= 0 Then
                            RET = sFu(0) - URET
                        Else
                            RET = URET
                        End If
                    End If
                Else
                    If Xi(0) >= Xi(n) Then
                        If DR_Side <= 0 Then
                            RET = Min(URET, Rsimple + sFu(0) - URET)
                        End If
                    Else
                        RET = Min(URET, Rsimple + sFu(0) - URET)
                    End If
                End If
            End If
L0:
            Return RET
        End Function
    End Class
    ''' <summary>
    ''' Depth-dependent lateral pressure coefficient: TopFactorOnKo times Ko at the surface,
    ''' FactorOnKa times Ka from DepthToKa down, and a straight line between.
    ''' </summary>
    Public Class MSEcoherentMethodPressureEnvelope
        Public Const MSE_CoherentKoKa As Integer = 0
        Public Const MSE_CoherentKaOnlyAASHTO As Integer = 1

        Public TopFactorOnKo As Double = 2.5
        Public DepthToKa As Double = 20.0#
        Public FactorOnKa As Double = 1.2
        Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "MSEcoherentMethodPressureEnvelope")
            w.WriteStartElement(GENNAME) : w.WriteAttributeString("ID", ID)
            w.WriteElementString("TopFactorOnKo", TopFactorOnKo)
            w.WriteElementString("DepthToKa", DepthToKa)
            w.WriteElementString("FactorOnKa", FactorOnKa)
            w.WriteEndElement() ' end list
        End Sub
        Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each node As Xml.XmlNode In wn
                Select Case node.LocalName
                    Case "TopFactorOnKo" : TopFactorOnKo = node.InnerText
                    Case "DepthToKa" : DepthToKa = node.InnerText
                    Case "FactorOnKa" : FactorOnKa = node.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' With the defaults, Ko = 0.5 and Ka = 0.33 at depth 10, the top is 1.25 and the lower
        ''' value 0.396. rfact = 0.5 gives 0.396 + 0.5 * 0.854, about 0.823.
        ''' </summary>
        Function ReturnFromDepth(ByRef depth As Double, ByRef Ko As Double, ByRef Ka As Double) As Double
            If depth <= 0.0# Then
                Return TopFactorOnKo * Ko
            Else
                If depth >= DepthToKa Then
                    Return FactorOnKa * Ka
                Else
                    Dim rfact As Double
                    rfact = 1.0# - depth / DepthToKa
                    Return FactorOnKa * Ka + rfact * (TopFactorOnKo * Ko - FactorOnKa * Ka)
                End If
            End If
        End Function
        ''' <summary>
        ''' Same envelope with report lines. MSE_CoherentKoKa matches ReturnFromDepth.
        ''' MSE_CoherentKaOnlyAASHTO applies both factors to Ka, so depth 10 with Ka = 0.33 and the
        ''' defaults gives 0.396 + 0.5 * 1.3 * 0.33, about 0.61. Any other method returns 0.
        ''' </summary>
        Function ReturnFromDepth(ByRef depth As Double, ByRef Ko As Double, ByRef Ka As Double, ByRef MyXML As MyXML_Result, ByRef MyMethod As Integer, ByRef UnitL As String) As Double
            Dim F1, F2 As Double
            'F1 Top factor times coefficient of lateral earth pressure at rest, (m2Ko) as  
            'F2 Factor times earth pressure coefficient Ka below a defined depth , (m2Ka) 
            Select Case MyMethod
                Case MSE_CoherentKoKa
                    MyXML.Add_SimpleText("Coherent pressures interpolated between Ko at top and Ka based which is more conservative vs. traditional AASHTO approach.")
                    If depth <= 0.0# Then
                        F1 = TopFactorOnKo * Ko
                        MyXML.Add_TwoParameterMultiply("K", "r", "Top factor on m", "k.top", "K", "o", CStr(Math.Round(F1, 3)), " at zero depth", CStr(Math.Round(TopFactorOnKo, 3)), CStr(Math.Round(Ko, 3)))
                        Return F1
                    End If
                    'Get reference depth for Ka
                    MyXML.Add_SimpleEqual("Depth", "ref", CStr(Math.Round(DepthToKa, 3)) & UnitL, " reference depth")
                    If depth >= DepthToKa Then
                        F2 = FactorOnKa * Ka
                        MyXML.Add_TwoParameterMultiply("K", "r", "Factor on m", "k.a", "K", "a", CStr(Math.Round(F2, 3)), " at zero depth below ref.", CStr(Math.Round(FactorOnKa, 3)), CStr(Math.Round(Ka, 3)))
                        Return F2
                    End If
                    'Find reduction factors
                    Dim rfact As Double
                    rfact = 1.0# - depth / DepthToKa
                    MyXML.Add_OneParameterMergeTwoParameterFraction("m", "1", "1", "", "-", "Depth", "", "Depth", "ref", CStr(Math.Round(rfact, 3)), " down to reference depth.")

                    F1 = FactorOnKa * Ka + rfact * (TopFactorOnKo * Ko - FactorOnKa * Ka)
                    MyXML.Add_SimpleEqual("m", "k.top", CStr(Math.Round(TopFactorOnKo, 3)), " kr pressure factor at zero depth on Ko")
                    MyXML.Add_SimpleEqual("m", "k.a", CStr(Math.Round(FactorOnKa, 3)), " kr pressure factor at and below reference depth on Ka")
                    MyXML.Add_FiveParameterAdd("K", "r", "Ka m", "k.a", "", "+", "(m", "k.top", "", "", "K", "o", "", "-", "m", "k.a", "", "", "Ka)", "", "", CStr(Math.Round(F1, 3)), "")
                    Return F1
                Case MSE_CoherentKaOnlyAASHTO
                    MyXML.Add_SimpleText("Coherent pressures interpolated between Ka x mK.top at top and Ka x mka below reference depth (AASHTO)")
                    If depth <= 0.0# Then
                        F1 = TopFactorOnKo * Ka
                        MyXML.Add_TwoParameterMultiply("K", "r", "Top factor on m", "k.top", "K", "a", CStr(Math.Round(F1, 3)), " at zero depth", CStr(Math.Round(TopFactorOnKo, 3)), CStr(Math.Round(Ka, 3)))
                        Return F1
                    End If
                    'Get reference depth for Ka
                    MyXML.Add_SimpleEqual("Depth", "ref", CStr(Math.Round(DepthToKa, 3)) & UnitL, " reference depth")
                    If depth >= DepthToKa Then
                        F1 = FactorOnKa * Ka
                        MyXML.Add_TwoParameterMultiply("K", "r", "Factor on m", "k.a", "K", "a", CStr(Math.Round(F1, 3)), " at zero depth below ref.", CStr(Math.Round(FactorOnKa, 3)), CStr(Math.Round(Ka, 3)))
                        Return F1
                    End If
                    'Find reduction factors
                    Dim rfact As Double
                    rfact = 1.0# - depth / DepthToKa
                    MyXML.Add_OneParameterMergeTwoParameterFraction("m", "1", "1", "", "-", "Depth", "", "Depth", "ref", CStr(Math.Round(rfact, 3)), " down to reference depth.")

                    F1 = FactorOnKa * Ka + rfact * (TopFactorOnKo - FactorOnKa) * Ka
                    MyXML.Add_SimpleEqual("m", "k.top", CStr(Math.Round(TopFactorOnKo, 3)), " kr pressure factor at zero depth on Ka")
                    MyXML.Add_SimpleEqual("m", "k.a", CStr(Math.Round(FactorOnKa, 3)), " kr pressure factor at and below reference depth on Ka")
                    MyXML.Add_FiveParameterAdd("K", "r", "Ka m", "k.a", "", "+", "Ka m", "1", "", "", "(m", "k.top", "", "-", "m", "k.a", "", "", ")", "", "", CStr(Math.Round(F1, 3)), "")
                    Return F1
            End Select
        End Function
        ''' <summary>
        ''' Independent copy of the three envelope settings.
        ''' </summary>
        Function Clone() As MSEcoherentMethodPressureEnvelope
            Dim S As New MSEcoherentMethodPressureEnvelope
            S.TopFactorOnKo = TopFactorOnKo
            S.DepthToKa = DepthToKa
            S.FactorOnKa = FactorOnKa
            Return S
        End Function
        ''' <summary>
        ''' Only DepthToKa has length units; the two factors are dimensionless.
        ''' </summary>
        Sub ModifyUnits(ByRef U As UnitConversion, ByVal DoRound As Boolean)
            DepthToKa = DepthToKa * U.L
            If DoRound Then DepthToKa = Round(DepthToKa, U.rL)
        End Sub

    End Class
End Module
End Namespace
