' Persists, copies and rescales the prestressing data attached to a concrete section, and sets up
' default concrete sections. PrestressParameters can be stored two ways: as XML elements through
' WriteXML and ReadXML, or as line-separated text through ToString and FromString. In both forms
' the scalar settings come first and the strand layers follow, each layer handled by its own
' reinforcement-layer routines. Each reader must consume fields in exactly the order its writer
' emits them. ConcreteSection owns one PrestressParameters instance in PRS and exposes its type
' through small accessors. Its constructor fills every section with beam or column defaults and
' one default reinforcement set per side, and WriteArrayToXML writes whole arrays of sections.
Imports DEEPEX2014.InterfaceAdditionalFunctions
Imports DEEPEX2014.ModMain

Imports DEEPEX2014.MOD_XML
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_DeepFoundation
Imports DEEPEX2014.MOD_Geometry
Imports DEEPEX2014.MOD_Time
Imports DEEPEX2014.MOD_PrestressedReinforcement
Imports DEEPEX2014.MOD_tinyXML
Imports DEEPEX2014.MOD_InverseSpline
Imports DEEPEX2014.MOD_CORR
Imports DEEPEX2014.ManagerDisplay

Imports System.Math
Imports Clipper2Lib
Imports DEEPEX2014.ModMedusa
Imports DEEPEX2014.ClipperExtensions
Namespace DEEPEX2014
Partial Module MOD_ConcreteSections


    Partial Public Class PrestressParameters

        'specific for post


        ''' <summary>
        ''' Write the XML data of PrestressParameters class instance
        ''' </summary>
        ''' <param name="x">XML Writer Object</param>
        ''' <param name="ID">ID of node</param>
        Public Sub WriteXML(ByRef x As Xml.XmlWriter, ByRef ID As String)

            ' The ID is written as an attribute on the wrapper element and passed again to every
            ' strand layer, so all layers of one parameter set share it.
            x.WriteStartElement("PrestressParameters")
            x.WriteAttributeString("ID", ID)

            x.WriteElementString("PrestressType", PrestressType)
            x.WriteElementString("PrestressMatType", PrestressMatType)
            x.WriteElementString("PrestressBarIndex", PrestressBarIndex)
            x.WriteElementString("PrestressBarLayout", PrestressBarLayout)
            x.WriteElementString("PrestressBar_cToOuter", PrestressBar_cToOuter)

            ' The element names say Xdim and Ydim but hold PrestressBar_D and PrestressBar_B;
            ' ReadXML maps the same names back to the same fields, so a write followed by a read
            ' keeps both values.
            x.WriteElementString("PrestressBar_Xdim", PrestressBar_D)
            x.WriteElementString("PrestressBar_Ydim", PrestressBar_B)
            x.WriteElementString("PrestressSet_NbarsX", PrestressSet_NbarsX)
            x.WriteElementString("PrestressSet_NbarsY", PrestressSet_NbarsY)
            x.WriteElementString("StrengthPercentAtJacking", StrengthPercentAtJacking)
            x.WriteElementString("jackAtStressLimit", jackAtStressLimit)
            x.WriteElementString("jackPercentage", jackPercentage)
            x.WriteElementString("ti", ti)
            x.WriteElementString("td", td)
            x.WriteElementString("tf", tf)
            x.WriteElementString("CE", CE)
            x.WriteElementString("H", H)

            'reinforcement: PrestressStrands
            For i = 0 To PrestressStrands.Count - 1
                ' Strand layers go after all scalar elements, each as its own child element, in
                ' list order.
                WriteReinforcementLayerXML(x, ID, PrestressStrands(i))
            Next

            'close
            x.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Read the XML data of PrestressParameters class instance
        ''' </summary>
        ''' <param name="w">XML Node list</param>
        Public Sub ReadXML(ByRef w As Xml.XmlNodeList)
            ' Child nodes are matched by local name, so their order in the file does not matter;
            ' names not listed below are ignored and leave the current field value untouched.
            For Each x As Xml.XmlNode In w

                Select Case x.LocalName
                    ' InnerText is a string and is assigned straight to each field, so numeric and
                    ' boolean fields rely on Visual Basic implicit conversion; text that cannot
                    ' convert raises a cast exception and stops the read.
                    Case "PrestressType" : Me.PrestressType = x.InnerText
                    Case "PrestressMatType" : Me.PrestressMatType = x.InnerText
                    Case "PrestressBarIndex" : Me.PrestressBarIndex = x.InnerText
                    Case "PrestressBarLayout" : Me.PrestressBarLayout = x.InnerText
                    Case "PrestressBar_cToOuter" : Me.PrestressBar_cToOuter = x.InnerText
                    Case "PrestressBar_Xdim" : Me.PrestressBar_D = x.InnerText
                    Case "PrestressBar_Ydim" : Me.PrestressBar_B = x.InnerText
                    Case "PrestressSet_NbarsX" : Me.PrestressSet_NbarsX = x.InnerText
                    Case "PrestressSet_NbarsY" : Me.PrestressSet_NbarsY = x.InnerText
                    Case "StrengthPercentAtJacking" : Me.StrengthPercentAtJacking = x.InnerText
                    Case "jackAtStressLimit" : Me.jackAtStressLimit = x.InnerText
                    Case "jackPercentage" : Me.jackPercentage = x.InnerText
                    Case "ti" : Me.ti = x.InnerText
                    Case "td" : Me.td = x.InnerText
                    Case "tf" : Me.tf = x.InnerText
                    Case "CE" : Me.CE = x.InnerText
                    Case "H" : Me.H = x.InnerText

                    Case "ReinforcementLayer"
                        'reinforcement layer
                        Me.PrestressStrands.Add(New ReinforcementLayer)
                        ' A new empty layer is appended first and then filled in place by indexing
                        ' the last element. Repeated ReinforcementLayer nodes therefore keep their
                        ' file order, and they add to any layers already in the list, which is not
                        ' cleared here.
                        ReadReinforcementLayerXML(x, Me.PrestressStrands(Me.PrestressStrands.Count - 1))


                End Select
            Next
        End Sub


        ''' <summary>
        ''' Copies into the caller's instance S2 instead of returning a new one; scalars are
        ''' assigned one by one.
        ''' </summary>
        Public Sub Copy(ByRef S2 As PrestressParameters)
            S2.PrestressType = Me.PrestressType
            S2.PrestressMatType = Me.PrestressMatType
            S2.PrestressBarIndex = Me.PrestressBarIndex
            S2.PrestressBarLayout = Me.PrestressBarLayout
            S2.PrestressBar_cToOuter = Me.PrestressBar_cToOuter

            S2.PrestressBar_D = Me.PrestressBar_D
            S2.PrestressBar_B = Me.PrestressBar_B
            S2.PrestressSet_NbarsX = Me.PrestressSet_NbarsX
            S2.PrestressSet_NbarsY = Me.PrestressSet_NbarsY
            S2.StrengthPercentAtJacking = Me.StrengthPercentAtJacking
            S2.jackAtStressLimit = Me.jackAtStressLimit
            S2.jackPercentage = Me.jackPercentage
            S2.ti = Me.ti
            S2.tf = Me.tf
            S2.td = Me.td
            S2.CE = Me.CE
            S2.H = Me.H


            ' Each strand layer is duplicated through copyReinforcmentLayer and appended to
            ' S2.PrestressStrands, which is not cleared first, so S2's existing layers stay ahead
            ' of the copied ones.
            If Not (Me.PrestressStrands Is Nothing) Then
                For i = 0 To Me.PrestressStrands.Count - 1
                    Dim mrl As New ReinforcementLayer
                    mrl = copyReinforcmentLayer(Me.PrestressStrands(i))
                    S2.PrestressStrands.Add(mrl)
                Next
            End If

        End Sub

        'PRS:
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            ' Only the length fields are scaled by the length factor U.D; percentages, bar counts
            ' and the ti, td, tf, CE and H values keep their stored numbers.
            Me.PrestressBar_cToOuter *= U.D

            Me.PrestressBar_D *= U.D
            Me.PrestressBar_B *= U.D

            ' With DoRound set, each converted length is rounded to U.rD decimal places. For
            ' example, 2.54 × 0.3937 = 0.99999… rounds to 1 when U.rD is 2.
            If DoRound Then
                Me.PrestressBar_cToOuter = Math.Round(Me.PrestressBar_cToOuter, U.rD)
                Me.PrestressBar_D = Math.Round(Me.PrestressBar_D, U.rD)
                Me.PrestressBar_B = Math.Round(Me.PrestressBar_B, U.rD)
            End If

            For Each SP In Me.PrestressStrands
                ModifyUnits_Rebar(SP.R, U, DoRound)
                SP.RA *= U.D
                SP.c *= U.D
                ' The boolean converts to -1 or 0, is multiplied by U.D and compared with zero. A
                ' true flag therefore stays true for any nonzero factor, and a false flag stays
                ' false.
                SP.cIsToOuter = CDbl(SP.cIsToOuter) * U.D <> 0
                SP.X1 *= U.D
                SP.X2 *= U.D
                SP.Y1 *= U.D
                SP.Y2 *= U.D
            Next
        End Sub

        ''' <summary>
        ''' Gives every strand layer the bar definition held in rb.R, overriding whatever bar each
        ''' layer had.
        ''' </summary>
        Public Sub ResetUserBars(ByRef rb As PrestressedReinforcement)
            For Each m In PrestressStrands
                m.R = rb.R
            Next
        End Sub

        ''' <summary>
        ''' Writes one value per line, each ended by vbCrLf; FromString reads them back in the same
        ''' order. PrestressMatType and StrengthPercentAtJacking are not written.
        ''' </summary>
        Public Overloads Function ToString(ByRef MyVER As Double,
                                           ByRef DIVS As String) As String
            Dim s As String = ""

            s &= CStr(Me.PrestressType) & vbCrLf
            s &= CStr(Me.PrestressBarIndex) & vbCrLf
            s &= CStr(Me.PrestressBarLayout) & vbCrLf
            s &= CStr(Me.PrestressBar_cToOuter) & vbCrLf

            s &= CStr(Me.PrestressBar_D) & vbCrLf
            s &= CStr(Me.PrestressBar_B) & vbCrLf
            s &= CStr(Me.PrestressSet_NbarsX) & vbCrLf
            s &= CStr(Me.PrestressSet_NbarsY) & vbCrLf
            s &= CStr(Me.jackAtStressLimit) & vbCrLf
            s &= CStr(Me.jackPercentage) & vbCrLf
            s &= CStr(Me.ti) & vbCrLf
            s &= CStr(Me.td) & vbCrLf
            s &= CStr(Me.tf) & vbCrLf
            s &= CStr(Me.CE) & vbCrLf
            s &= CStr(Me.H) & vbCrLf

            ' The stored value is the last index, not the count. Three layers write 2 and an empty
            ' list writes -1; FromString loops from 0 to that value, so both cases restore the
            ' same number of layers.
            Dim Nsl = Me.PrestressStrands.Count - 1
            s &= CStr(Nsl) & vbCrLf

            For Each sl In Me.PrestressStrands
                s &= sl.ToString(MyVER, DIVS)
            Next

            Return s
        End Function

        ''' <summary>
        ''' n is the read position shared across every GetTextToCharNew call and every layer's
        ''' FromString, so a caller can go on reading after this block ends. The field order below
        ''' has to match ToString line for line.
        ''' </summary>
        Public Overloads Sub FromString(ByRef s As String,
                                        ByRef MyVER As Double,
                                        ByRef DIVS As String,
                                        ByRef n As Integer)

            Dim i As Integer
            ' Existing strand layers are discarded first, so a repeated read replaces the list
            ' rather than extending it.
            Me.PrestressStrands.Clear()

            Me.PrestressType = GetTextToCharNew(s, n, ControlChars.Cr)
            Me.PrestressBarIndex = GetTextToCharNew(s, n, ControlChars.Cr)
            Me.PrestressBarLayout = GetTextToCharNew(s, n, ControlChars.Cr)
            Me.PrestressBar_cToOuter = GetTextToCharNew(s, n, ControlChars.Cr)

            Me.PrestressBar_D = GetTextToCharNew(s, n, ControlChars.Cr)
            Me.PrestressBar_B = GetTextToCharNew(s, n, ControlChars.Cr)
            Me.PrestressSet_NbarsX = GetTextToCharNew(s, n, ControlChars.Cr)
            Me.PrestressSet_NbarsY = GetTextToCharNew(s, n, ControlChars.Cr)

            ' The text format has no material-type line, so the material type is derived from the
            ' bar index just read; this step has to follow the read of PrestressBarIndex.
            Me.PrestressMatType = ReturnPrestressMatOnBarIndex(Me.PrestressBarIndex)

            Me.jackAtStressLimit = GetTextToCharNew(s, n, ControlChars.Cr)
            Me.jackPercentage = GetTextToCharNew(s, n, ControlChars.Cr)
            Me.ti = GetTextToCharNew(s, n, ControlChars.Cr)
            Me.td = GetTextToCharNew(s, n, ControlChars.Cr)
            Me.tf = GetTextToCharNew(s, n, ControlChars.Cr)
            Me.CE = GetTextToCharNew(s, n, ControlChars.Cr)
            Me.H = GetTextToCharNew(s, n, ControlChars.Cr)

            ' A value of -1 means no strand layers. Any value k ≥ 0 reads k + 1 layers.
            Dim nsl = CInt(GetTextToCharNew(s, n, ControlChars.Cr))

            If nsl >= 0 Then
                For i = 0 To nsl
                    Dim mrl As New ReinforcementLayer
                    mrl.FromString(s, n, MyVER, DIVS)
                    Me.PrestressStrands.Add(mrl)
                Next
            End If

        End Sub

    End Class

    Partial Public Class ConcreteSection

        ''' <summary>
        ''' Both flags are public state with no logic in this class.
        ''' </summary>
        Public Section_close_to_edge As Boolean   ' to convert all reinforcement bars to stirrups
        Public Section_At_top_of_column As Boolean   ' to convert longitudinal bars top and bottom as stirrups

        Public MyColor As Color
        ' Attention we are working in MPa, kN and meters



        ' Reinforcement 
        ' 1. top reinforcement 
        ' 2. bottom reinforcement 
        ' 3. left reinforcement 
        ' 4. right reinforcement 


        Public NbarsColumnRequired As Integer


        ''' <summary>
        ''' Set to 0 by the constructor; the value has no use within this class.
        ''' </summary>
        Public omega As Double

        ' End Reinforcement

        ' Materials

        Public TimberMatIndex As Integer
        'usefull for displaying of envelopes

        ' SHEAR RESISTANCE CAPACITY:

        ' one element is considered as slab only for notice for check punching 
        Public UseUserRebars As Boolean
        ''' <summary>
        ''' Starts as an empty list on every instance, so callers can add to it without a null
        ''' check.
        ''' </summary>
        Public UserRebars As New List(Of ReinforcementLayer)


        '############################Particular proprieties of T beam ############################
        'matrerialmente l'utente può definire barre di spigolo. Queste laddove presenti,
        '(quindi per geometrie in cui coincidano con solo un vertice dello sbalzo, sostituirebbero
        'se attivo, la generazione automatica della gabbia di base)
        Public Tsection_DefineSideBars As Boolean
        ' the following functions are activated only if here the user defines explicitly reinforcement layers.
        ' The reinforcement assigned to the top flange,
        'therfore will be automatically considered as component of the first top reinforcement set and also the 
        'assigned reinforcement to bottom of web will be added automatically to main reinforcement set
        Public Tsection_HasInnerFlangeReinf As Boolean 'if there is reinforcment distributed in proximity of flange junction
        ''' <summary>
        ''' Created with the section so it is never Nothing, even while Tsection_HasInnerFlangeReinf
        ''' is False; the same holds for Tsection_Web2ndLayer.
        ''' </summary>
        Public Tsection_InnerFlange As New ReinforcementLayer
        Public Tsection_UseWeb2ndLayer As Boolean 'if there is reinforcement at bottom of the web (when vertical loads are upward in a beam with lower reinforcement)
        Public Tsection_Web2ndLayer As New ReinforcementLayer
        '##########################  END   ##############################################

        ' ------------------- STEEL BEAM SUPPORT  ---------------------
        Public HasSteelBeams As Boolean 'element has real steel beams
        ''' <summary>
        ''' Starts empty; HasSteelBeams is a separate flag and is not derived from this list's
        ''' count.
        ''' </summary>
        Public SteelBMS As New List(Of PositionedSteelBeam) 'save all the steel inclusions inside the concrete element
        Public SteelSecHasConc As Boolean
        '--------------------------------------------------------------------------------------------------------
        '----------------------------FIBER REINFORCE--------------------------------------------------------------------
        Public UseGFRP As Boolean
        Public GFRPmatIndex As Integer

        ''' <summary>
        ''' Integer codes for the section shape stored in Type; the constructor always sets the
        ''' rectangular code whatever Element_Type is passed.
        ''' </summary>
        Public Const Section_Type_Rectangular As Integer = 0
        Public Const Section_Type_T_beam As Integer = 1
        Public Const Section_Type_Reversed_T_beam As Integer = 2
        Public Const Section_Type_G_beam As Integer = 3
        Public Const Section_Type_Circular As Integer = 4
        Public Const Section_Type_Custom As Integer = 5
        Public Const Section_Type_Reversed_G_beam As Integer = 6
        Public Const Section_Type_CircularHollow As Integer = 7
        Public Const Section_Type_Octagon As Integer = 8
        Public Const Section_Type_Steel As Integer = 9
        Public Const Section_Type_Timber As Integer = 10
        Public Const Section_Type_SprayInRectangular As Integer = 11

        '-----------------------------F3-----------------------
        Public UseSingleLayer As Boolean = False
        ''' <summary>
        ''' Fiber reinforcement is off by default, with a default fiber share of 0.1 and Fe3 of 0.
        ''' </summary>
        Public UseFiberReinforcement As Boolean = False
        Public fiberReinfPercent As Double = 0.1
        Public Fe3 As Double = 0

        ''' <summary>
        ''' The rectangular code (the default) gives beam defaults, and any other value gives column
        ''' defaults. In both cases the shape stays rectangular and A is computed as Tw × H.
        ''' </summary>
        Public Sub New(Optional ByRef Element_Type As Integer = Section_Type_Rectangular)

            Me.Name = "Concrete Section"
            If Element_Type = ConcreteSection.Section_Type_Rectangular Then

                Me.Type = Section_Type_Rectangular
                Me.IsBeam = True
                Me.IsColumn = False
                Me.E = 0
                Me.Ixx = 0
                Me.Iyy = 0
                Me.Tf = 20
                Me.Tw = 25
                Me.Bf = 100
                Me.H = 65
                Me.H = 60
                ' H is assigned twice and the second value, 60, is the one kept, so A = 25 × 60 =
                ' 1500.
                Me.A = Me.Tw * Me.H
                Me.N_stirrup_legs = 2

            Else

                Me.Type = Section_Type_Rectangular
                Me.IsBeam = False
                Me.IsColumn = True
                Me.E = 0
                Me.Ixx = 0
                Me.Iyy = 0
                Me.Tf = 0
                Me.Tw = 60
                Me.Bf = 0
                Me.H = 65
                Me.H = 6
                ' With Tw = 60 and the last assignment H = 6, A = 60 × 6 = 360.
                Me.A = Me.Tw * Me.H
                Me.N_stirrup_legs = 4

            End If

            Me.omega = 0

            ' Each side gets a one-element array holding a fresh ReinforcementSet with cover C = 5
            ' and the first entry of Rebars, so later code can index element 0 without a null
            ' check.
            ReDim RStop(0)
            ReDim RSbot(0)
            ReDim RSleft(0)
            ReDim RSright(0)
            Me.RStop(0) = New ReinforcementSet
            Me.RSbot(0) = New ReinforcementSet
            Me.RSleft(0) = New ReinforcementSet
            Me.RSright(0) = New ReinforcementSet
            Me.RStop(0).C = 5
            Me.RSbot(0).C = 5
            Me.RSleft(0).C = 5
            Me.RSright(0).C = 5

            Me.Shear_Spacing = 0
            Me.Shear_Spacing_Critical = 0

            ' Rebars must already hold at least one entry when a section is constructed; otherwise
            ' indexing element 0 fails.
            Me.RStop(0).R = Rebars(0)
            Me.RSbot(0).R = Rebars(0)
            Me.RSleft(0).R = Rebars(0)
            Me.RSright(0).R = Rebars(0)

            Me.Theta = 21.8
            Me.Alpha = 90
            Me.Position = 0
            Me.reinf_pos = 0
            Me.ReinforcementIsDefined = False
            Me.UseMultipleLayers = False
            Me.nLtop = 0
            Me.nLbot = 0

            Me.W = 0
            ' Material values start at fixed defaults (Fc = 3, Fy = 60) with both material indices
            ' at 0. The design values Fcd and Fyd start at 0.
            Me.Fc = 3
            Me.Fcd = 0
            Me.Fy = 60
            Me.Fyd = 0
            Me.Fall = 0
            Me.Fmax = 0
            Me.Mmax = 0
            Me.Rv = Rebars(0)
            Me.Sv = 0
            Me.Sh = 0
            Me.Sv_crit = 0
            Me.Sh_crit = 0
            Me.IsSpiral = False

            Me.ConcMatIndex = 0
            Me.RebarMatIndex = 0

            Me.TreatAsSlab = False

        End Sub


        ''' <summary>
        ''' Reads through to the owned PRS instance, so the value changes whenever PRS is changed or
        ''' replaced.
        ''' </summary>
        Public Function PrestressMatIndex() As Integer
            Return Me.PRS.PrestressMatIndex
        End Function

        Public Function PrestressType() As Integer
            Return Me.PRS.PrestressType
        End Function
        '
        ' Prestress:
        '
        Public PRS As New PrestressParameters

        ''' <summary>
        ''' Codes compared with PRS.PrestressType, which PrestressType() returns.
        ''' </summary>
        Public Const PrestressType_NonPrestressed As Integer = 0
        Public Const PrestressType_PrestressedOnly As Integer = 1
        Public Const PrestressType_Mixed As Integer = 2

        ''' <summary>
        ''' Codes for the PrestressBarLayout field of PrestressParameters.
        ''' </summary>
        Public Const PrestressBarLayout_Circular As Integer = 0
        Public Const PrestressBarLayout_Square As Integer = 1
        Public Const PrestressBarLayout_Rectangular As Integer = 2
        Public Const PrestressBarLayout_User As Integer = 3

        Public IsDrilledPile As Boolean ' if true it is drilled not driven.... 	

        ' ------------------- Additional Functions  ---------------------


        ' writes an array of concrete sections into an XML file
        Public Overloads Shared Sub WriteArrayToXML(ByRef x As Xml.XmlWriter, ByRef C() As ConcreteSection, ByRef GENNAME As String)
            ' The array is wrapped in one element named by GENNAME and tagged with id "array".
            x.WriteStartElement(GENNAME)
            x.WriteAttributeString("id", "array")

            ' A Nothing array writes -1 as its Number, and so does an empty one. Otherwise Number
            ' is the upper bound, so three sections write 2.
            Dim NCS As Integer = -1
            If Not (C Is Nothing) Then
                NCS = C.GetUpperBound(0)
            End If
            x.WriteElementString("Number", NCS)

            If NCS >= 0 Then
                For i = 0 To NCS
                    ' Empty slots are filled in the caller's array with a default rectangular
                    ' section before writing, so every index in 0..NCS gets an entry and the
                    ' written count matches Number + 1.
                    If C(i) Is Nothing Then
                        C(i) = New ConcreteSection(ConcreteSection.Section_Type_Rectangular)
                    End If
                    ' Each section is written with its array index as its ID, under the element
                    ' name "Concrete_Section".
                    C(i).WriteConcreteSectionToXML(x, i, "Concrete_Section")
                Next
            End If

            x.WriteEndElement()
        End Sub


    End Class
End Module
End Namespace
