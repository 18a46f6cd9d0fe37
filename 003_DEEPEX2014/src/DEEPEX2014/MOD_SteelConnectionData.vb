' Holds the geometry, options and check results of a steel strut-to-waler connection.
' SteelConnection owns the two beams, the base plate, the stiffeners and the weld lines.
' ModifyUnits passes each unit change down to those parts, scaling lengths, forces, moments and
' stresses by their own factors. SteelConnectionResults saves and restores itself through
' reflection: every numeric, flag and enum field is written as an element, and nested summaries
' carry name prefixes. Weld and SteelStiffener lists are written and read by their own routines,
' which share WritePath and ReadPath for node coordinates. The Clone methods rebuild every node so
' that copies never share geometry.
Imports DEEPEX2014.MOD_RC_Slab

Namespace DEEPEX2014
''' <summary>
''' Data of a strut-to-waler steel connection (end plate, welds, stiffeners, base plate) and of
''' its check results, as SteelConnectionCalculator designs them and SteelConnectionInstance keeps
''' them in the project.
''' </summary>
Public Module MOD_SteelConnectionData

    ''' <summary>Base (end) plate of the connection with its bolts and weld.</summary>
    Public Class SteelBasePlate
        ''' <summary>
        ''' ModifyUnits scales the plate sizes, the weld sizes, the bolt diameter and the bolt
        ''' offsets by U.D, and Fy and Fu by U.fc. The integer mode fields below are codes and stay
        ''' unscaled.
        ''' </summary>
        Public B As Double
        Public W As Double
        Public T As Double
        Public Fy As Double
        Public Fu As Double
        Public Weld As Double
        Public WeldSize As Double
        ''' <summary>1 welded, 2 bolted, 3 bolted and welded.</summary>
        Public Connection As Integer
        Public DesignMode As Integer
        Public BoltType As Integer
        Public BoltD As Double
        Public BoltOffsetXX As Double
        Public BoltOffsetYY As Double
        Public Bolt8TSpace As Double
        ''' <summary>
        ''' These pass flags live on the plate itself, not in SteelConnectionResults. WriteToXML
        ''' therefore does not save them.
        ''' </summary>
        Public OK As Boolean
        Public ShearOK As Boolean
        Public WeldsOK As Boolean
    End Class

    ''' <summary>One check of the connection: the strut, the waler beam(s), the plates and welds.</summary>
    Public Class SteelConnection
        ''' <summary>
        ''' Beam and Strut are created with the connection. ModifyUnits converts them through
        ''' ModifyUnits_SteelBeam.
        ''' </summary>
        Public Beam As New MOD_SteelBeams.SteelBeam
        Public Strut As New MOD_SteelBeams.SteelBeam
        Public BasePlate As New SteelBasePlate
        Public BasePlateExists As Boolean
        Public Stiffener As New SteelStiffener
        Public DiagStiffener As New SteelStiffener
        Public StiffenerPlates As New List(Of SteelStiffener)
        Public Welds As New List(Of Weld)
        Public Nplates As Integer
        ''' <summary>
        ''' nBeams starts at 1, so a new connection counts a single waler beam until a caller
        ''' changes it.
        ''' </summary>
        Public nBeams As Integer = 1
        Public UseMultipleBeams As Boolean
        Public ClearBetweenBeams As Double
        Public PaBeam As Double
        Public Mbeam As Double
        Public Vy As Double
        Public Lunbraced As Double
        ''' <summary>
        ''' ModifyUnits does not scale ASDPbfMult, the strut angles, the counts or the option codes.
        ''' They keep their values through a unit change.
        ''' </summary>
        Public ASDPbfMult As Double = 1
        Public BearingMode As Integer
        Public ConsiderPanelDeformation As Boolean
        Public FlangeRestrained As Boolean
        Public IgnoreWeb As Boolean
        Public StiffenerDesignMode As Integer
        Public UseDiagonalStiffeners As Boolean
        Public UseDoubleWebAngles As Boolean
        ''' <summary>Length and leg width of the double web angles along the waler beam.</summary>
        Public WebAnglesLtoBeam As Double
        Public WebAnglesWtoBeam As Double
        Public UseMomentAngles As Boolean
        Public StrutAlignment As Integer
        Public StrutLocationOption As Integer
        Public XstrutLocation As Double
        Public UseStrutAngleAA As Boolean
        Public StrutAngleAA As Double
        Public UseStrutAngleBB As Boolean
        Public StrutAngleBB As Double
        Public tWelds As Double
        ''' <summary>
        ''' WeldType is plain text that starts as "Fillet". It is separate from Weld.enumType, so
        ''' setting one does not change the other.
        ''' </summary>
        Public WeldType As String = "Fillet"
        Public WeldDesignation As Integer
        Public WeldLengthMode As Integer
        Public WeldsAreUsed As Boolean
        ''' <summary>Which of the weld lines around the strut section are used, by line number.</summary>
        Private mUseWelds(16) As Boolean

        Public ReadOnly Property UseWelds(ByVal i As Integer) As Boolean
            Get
                ' An index outside the array reads as an unused line instead of throwing. Callers
                ' can therefore ask about any line number.
                If i < 0 Or i > mUseWelds.GetUpperBound(0) Then Return False
                Return mUseWelds(i)
            End Get
        End Property
        ''' <summary>1 when weld line i is used, 0 otherwise: a factor on that line's length.</summary>
        Public Function UseWeldsInteger(ByVal i As Integer) As Integer
            Return If(UseWelds(i), 1, 0)
        End Function
        Public Sub SetUseWelds(ByVal i As Integer, ByVal value As Boolean)
            ' ReDim Preserve grows the array to index i and keeps the earlier flags. A negative i
            ' is not handled here and raises an index error.
            If i > mUseWelds.GetUpperBound(0) Then ReDim Preserve mUseWelds(i)
            mUseWelds(i) = value
            WeldsAreUsed = False
            For Each b As Boolean In mUseWelds
                If b Then WeldsAreUsed = True
            Next
        End Sub

        ''' <summary>
        ''' Multiplies every stored quantity once by the factor for its kind, so calling it twice
        ''' converts twice. DoRound is only passed on to the beam, stiffener and weld routines.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByVal DoRound As Boolean)
            ModifyUnits_SteelBeam(Beam, U, DoRound)
            ModifyUnits_SteelBeam(Strut, U, DoRound)
            With BasePlate
                .B *= U.D : .W *= U.D : .T *= U.D
                .Weld *= U.D : .WeldSize *= U.D : .BoltD *= U.D
                .BoltOffsetXX *= U.D : .BoltOffsetYY *= U.D : .Bolt8TSpace *= U.D
                .Fy *= U.fc : .Fu *= U.fc
            End With
            Stiffener.ModifyUnits(U, DoRound)
            DiagStiffener.ModifyUnits(U, DoRound)
            For Each s As SteelStiffener In StiffenerPlates
                s.ModifyUnits(U, DoRound)
            Next
            For Each w As Weld In Welds
                w.ModifyUnits(U, DoRound)
            Next
            ' Lunbraced uses the member-length factor U.L. The other lengths here use the
            ' section-dimension factor U.D.
            ClearBetweenBeams *= U.D
            WebAnglesLtoBeam *= U.D : WebAnglesWtoBeam *= U.D
            XstrutLocation *= U.D
            Lunbraced *= U.L
            tWelds *= U.D
            PaBeam *= U.F
            Vy *= U.F
            Mbeam *= U.M
        End Sub
    End Class

    ''' <summary>One design equation (AISC K1-x and the like) checked for the need of stiffeners.</summary>
    Public Class StiffenerEquationResult
        Public Equation As Integer
        Public EquationName As String = ""
        Public ResistanceProvided As Double
        Public StiffenerForceReqC As Double
        Public StiffenerForceReqT As Double
        ''' <summary>
        ''' StiffenersRequired starts at NA, which keeps an equation that was never evaluated apart
        ''' from one that found no need for stiffeners.
        ''' </summary>
        Public StiffenersRequired As SteelConnectionResults.enumTrueFalseOrNA = SteelConnectionResults.enumTrueFalseOrNA.NA
        Public Sub New()
        End Sub
        Public Sub New(ByVal Equation As Integer)
            Me.Equation = Equation
        End Sub
    End Class

    Public Class SteelConnectionResults
        Public Enum enumTrueFalseOrNA
            ''' <summary>
            ''' The fixed numbers matter because WriteFields stores enums as these integers and
            ''' ReadField rebuilds them from the same integers. Renumbering the members would change
            ''' how saved files read back.
            ''' </summary>
            [False] = 0
            [True] = 1
            NA = 2
        End Enum

        Public Class BasePlateResults
            Public Trequired As Double
            Public Shear As Double
            Public ShearMax As Double
            Public BendingStress As Double
            Public BendingStressMax As Double
            Public BoltTensionStress As Double
            Public BoltTensionStressMax As Double
            Public BoltShearStress As Double
            Public BoltShearStressMax As Double
            Public BoltBearing As Double
            Public BoltBearingMax As Double
            Public WeldStress As Double
            Public WeldsStressMax As Double
            Public WeldStressRatio As Double
        End Class
        Public Class StiffenerResults
            Public OK As Boolean = True
            Public Wmin As Double
        End Class
        Public Class StiffenerSummary
            Public OK As Boolean = True
            Public StiffenersRequired As enumTrueFalseOrNA = enumTrueFalseOrNA.NA
        End Class
        Public Class StiffenerStageSummary
            Public AstMin As Double
            Public Hstiff As Double
            Public Tstiff As Double
            Public Twelds As Double
            Public ForceCprovided As Double
            Public ForceTprovided As Double
            Public StressCheck As Double
            Public StressCheckPlates As Double
        End Class
        ''' <summary>Allowable weld stresses: along the weld (L) and across it, fa allowable, fy yield based.</summary>
        Public Class WeldStrengths
            Public faWelds As Double
            Public faWeldsL As Double
            Public fyWelds As Double
            Public fyWeldsL As Double
        End Class

        ' loads of the check
        Public FS_LOADS As Double = 1
        Public F_Normal As Double
        Public P_axial As Double
        Public Vx As Double
        Public Vy As Double
        Public Myy As Double
        ' strut and flange forces
        Public Pbf As Double
        Public PbfTension As Double
        ''' <summary>
        ''' Pflange has five entries, 0 to 4. ModifyUnits scales each one. WriteFields saves only
        ''' Double, Boolean, Integer and enum fields, so this array and the lists below are not
        ''' saved.
        ''' </summary>
        Public Pflange(4) As Double
        Public Nbear As Double
        Public fasd As Double
        Public StrutAef As Double
        Public StrutIefX As Double
        Public StrutIefZ As Double
        Public StrutCx As Double
        Public StrutCz As Double
        ' welds
        Public Twelds As Double
        Public TweldsMin As Double
        Public WeldsLength As Double
        Public LweldFlange As Double
        Public LweldWeb As Double
        Public Ixwelds As Double
        Public Iywelds As Double
        Public Sxwelds As Double
        Public Sywelds As Double
        Public WeldsStress As Double
        Public WeldsStressMax As Double
        Public WeldsStressRatio As Double
        Public WeldsOK As Boolean
        ''' <summary>
        ''' The two weld strength sets are kept apart so that each can be reported and converted on
        ''' its own.
        ''' </summary>
        Public WeldStrength As New WeldStrengths
        Public WeldStrengthStrut As New WeldStrengths
        ' stub (connector) checks
        Public Stub_AxialMemberStrength As Double
        Public Stub_AxialMemberStressCheck As Double
        Public Stub_AxialShearStrength As Double
        Public Stub_AxialShearStrengthCheck As Double
        Public Stub_WeldResistanceProvided As Double
        Public Stub_WeldResistanceStressCheck As Double
        ' stiffeners and base plate
        Public UseStiffeners As Boolean
        ''' <summary>
        ''' STIFFEQ entries are converted by ModifyUnits but are not part of the XML output.
        ''' </summary>
        Public STIFFEQ As New List(Of StiffenerEquationResult)
        Public StiffenerRes As New StiffenerResults
        Public StiffSummary As New StiffenerSummary
        Public StiffStageSummary As New StiffenerStageSummary
        Public HasBasePlateResults As Boolean
        Public BasePlateRes As New BasePlateResults
        Public TextWarnings As New List(Of String)

        ''' <summary>Drops the results of an earlier run: every value back to its start.</summary>
        Public Sub Clear()
            ' Copies each public field from a newly built instance. The lists and nested result
            ' objects are replaced by the new instance's objects, not emptied in place, so code
            ' still holding the old STIFFEQ or TextWarnings keeps the old entries.
            Dim fresh As New SteelConnectionResults
            For Each f As Reflection.FieldInfo In GetType(SteelConnectionResults).GetFields()
                f.SetValue(Me, f.GetValue(fresh))
            Next
        End Sub

        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByVal DoRound As Boolean)
            F_Normal *= U.F : P_axial *= U.F : Vx *= U.F : Vy *= U.F : Myy *= U.M
            Pbf *= U.F : PbfTension *= U.F
            For i As Integer = 0 To Pflange.GetUpperBound(0)
                Pflange(i) *= U.F
            Next
            Nbear *= U.D
            StrutAef *= U.A : StrutIefX *= U.I : StrutIefZ *= U.I
            StrutCx *= U.D : StrutCz *= U.D
            Twelds *= U.D : TweldsMin *= U.D : WeldsLength *= U.D : LweldFlange *= U.D : LweldWeb *= U.D
            ' A section modulus scales with length cubed. For example, with U.D = 25.4 the factor
            ' for Sxwelds is 25.4^3 = 16387.064.
            Ixwelds *= U.I : Iywelds *= U.I : Sxwelds *= U.D ^ 3 : Sywelds *= U.D ^ 3
            WeldsStress *= U.fc : WeldsStressMax *= U.fc
            ' WeldStrengths is a class, so ws is the same object as the field and the scaling
            ' stays on WeldStrength and WeldStrengthStrut.
            For Each ws As WeldStrengths In {WeldStrength, WeldStrengthStrut}
                ws.faWelds *= U.fc : ws.faWeldsL *= U.fc : ws.fyWelds *= U.fc : ws.fyWeldsL *= U.fc
            Next
            Stub_AxialMemberStrength *= U.F : Stub_AxialShearStrength *= U.F : Stub_WeldResistanceProvided *= U.F
            For Each e As StiffenerEquationResult In STIFFEQ
                e.ResistanceProvided *= U.F : e.StiffenerForceReqC *= U.F : e.StiffenerForceReqT *= U.F
            Next
            StiffenerRes.Wmin *= U.D
            With StiffStageSummary
                .AstMin *= U.A : .Hstiff *= U.D : .Tstiff *= U.D : .Twelds *= U.D
                .ForceCprovided *= U.F : .ForceTprovided *= U.F
            End With
            With BasePlateRes
                .Trequired *= U.D
                .Shear *= U.fc : .ShearMax *= U.fc : .BendingStress *= U.fc : .BendingStressMax *= U.fc
                .BoltTensionStress *= U.fc : .BoltTensionStressMax *= U.fc : .BoltShearStress *= U.fc
                .BoltShearStressMax *= U.fc : .BoltBearing *= U.fc : .BoltBearingMax *= U.fc
                .WeldStress *= U.fc : .WeldsStressMax *= U.fc
            End With
        End Sub

        ''' <summary>Writes the scalar results, the warnings and the summaries under element Name.</summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByVal ID As String, ByVal Name As String)
            w.WriteStartElement(Name)
            w.WriteAttributeString("ID", ID)
            ' Called on Me, this writes only the scalar fields of the results. The nested
            ' summaries are written next with their own prefixes, so their field names cannot
            ' clash with the top-level ones.
            WriteFields(w, Me)
            WriteFields(w, StiffSummary, "SS_")
            WriteFields(w, StiffStageSummary, "SSS_")
            WriteFields(w, StiffenerRes, "SR_")
            WriteFields(w, BasePlateRes, "BP_")
            For Each t As String In TextWarnings
                w.WriteElementString("TextWarning", t)
            Next
            w.WriteEndElement()
        End Sub
        Public Sub readxml(ByRef xl As Xml.XmlNodeList)
            ' Only the warnings are reset here. A field with no element in the file keeps its
            ' current value, so call Clear first when loading into a used instance.
            TextWarnings.Clear()
            For Each x As Xml.XmlNode In xl
                If x.LocalName = "TextWarning" Then
                    TextWarnings.Add(x.InnerText)
                ElseIf x.LocalName.StartsWith("SSS_") Then
                    ' Substring drops the prefix, 4 characters for SSS_ and 3 for the others,
                    ' leaving the field name that the nested object holds.
                    ReadField(StiffStageSummary, x.LocalName.Substring(4), x.InnerText)
                ElseIf x.LocalName.StartsWith("SS_") Then
                    ReadField(StiffSummary, x.LocalName.Substring(3), x.InnerText)
                ElseIf x.LocalName.StartsWith("SR_") Then
                    ReadField(StiffenerRes, x.LocalName.Substring(3), x.InnerText)
                ElseIf x.LocalName.StartsWith("BP_") Then
                    ReadField(BasePlateRes, x.LocalName.Substring(3), x.InnerText)
                Else
                    ' Names without a known prefix go to the top-level fields. ReadField skips any
                    ' name that matches no field.
                    ReadField(Me, x.LocalName, x.InnerText)
                End If
            Next
        End Sub
        ' Only numbers, flags and enums are stored; lists and nested objects are written above.
        Private Shared Sub WriteFields(ByRef w As Xml.XmlWriter, ByVal o As Object, Optional ByVal prefix As String = "")
            For Each f As Reflection.FieldInfo In o.GetType().GetFields()
                Dim t As Type = f.FieldType
                If t Is GetType(Double) OrElse t Is GetType(Boolean) OrElse t Is GetType(Integer) OrElse t.IsEnum Then
                    ' Enums are written as their integers. InvariantCulture keeps numbers such as
                    ' 0.5 from being written as 0,5, so ReadField parses them the same way on any
                    ' machine.
                    w.WriteElementString(prefix & f.Name, Convert.ToString(If(t.IsEnum, CInt(f.GetValue(o)), f.GetValue(o)), Globalization.CultureInfo.InvariantCulture))
                End If
            Next
        End Sub
        Private Shared Sub ReadField(ByVal o As Object, ByVal name As String, ByVal text As String)
            Dim f As Reflection.FieldInfo = o.GetType().GetField(name)
            ' Skipping unknown names lets files with fields this class no longer has still load.
            If f Is Nothing Then Exit Sub
            If f.FieldType.IsEnum Then
                ' The text must be an integer. Text that is not a number makes CInt throw.
                f.SetValue(o, [Enum].ToObject(f.FieldType, CInt(text)))
            Else
                ' ChangeType with InvariantCulture reverses the writer. Doubles parse with a dot,
                ' and Booleans parse from the words True and False.
                f.SetValue(o, Convert.ChangeType(text, f.FieldType, Globalization.CultureInfo.InvariantCulture))
            End If
        End Sub
    End Class

    ''' <summary>A weld line: size t, length L, on side SideIndex, drawn along Path.</summary>
    Public Class Weld
        ''' <summary>
        ''' The numbers are what WriteList stores and ReadList converts back to a Type.
        ''' </summary>
        Public Enum enumType
            Fillet = 0
            CornerWeld = 1
            Groove = 2
        End Enum
        Public Type As enumType = enumType.Fillet
        Public Use As Boolean
        Public t As Double
        Public L As Double
        Public SideIndex As Integer
        Public Path As New List(Of Node3D)

        ''' <summary>Names of the sides that SideIndex counts around the section: 0 top flange, 1 bottom flange, 2 web...</summary>
        Public Shared Function LocationDescription(ByVal SideIndex As Integer) As String
            ' Sides 0 to 4 have names. Any other index falls back to its number; for example, 7
            ' gives "Side 7".
            Select Case SideIndex
                Case 0 : Return "Top flange"
                Case 1 : Return "Bottom flange"
                Case 2 : Return "Web left"
                Case 3 : Return "Web right"
                Case 4 : Return "Flange tips"
                Case Else : Return "Side " & SideIndex
            End Select
        End Function

        Public Function Clone() As Weld
            ' MemberwiseClone copies the scalars but would leave Path shared, so the list is
            ' rebuilt. Each node is recreated from its X, Y and Z.
            Dim w As Weld = CType(MemberwiseClone(), Weld)
            w.Path = New List(Of Node3D)
            For Each n As Node3D In Path
                w.Path.Add(New Node3D With {.X = n.X, .Y = n.Y, .Z = n.Z})
            Next
            Return w
        End Function
        ''' <summary>
        ''' A Nothing list yields an empty list rather than Nothing.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of Weld)) As List(Of Weld)
            Dim R As New List(Of Weld)
            If L IsNot Nothing Then
                For Each w As Weld In L
                    R.Add(w.Clone)
                Next
            End If
            Return R
        End Function
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByVal DoRound As Boolean)
            t *= U.D
            L *= U.D
            For Each n As Node3D In Path
                n.X *= U.D : n.Y *= U.D : n.Z *= U.D
            Next
        End Sub

        Public Shared Sub WriteList(ByRef w As Xml.XmlWriter, ByRef L As List(Of Weld), ByVal Name As String, ByVal ID As String)
            w.WriteStartElement(Name)
            w.WriteAttributeString("ID", ID)
            For Each wd As Weld In L
                w.WriteStartElement("Weld")
                ' These numbers and flags are turned into text by Visual Basic's implicit
                ' conversion, which follows the current culture. The coordinates go through
                ' WritePath in InvariantCulture. ReadList parses with CDbl and CBool, which also
                ' follow the current culture.
                w.WriteElementString("Type", CInt(wd.Type))
                w.WriteElementString("Use", wd.Use)
                w.WriteElementString("t", wd.t)
                w.WriteElementString("L", wd.L)
                w.WriteElementString("SideIndex", wd.SideIndex)
                WritePath(w, wd.Path)
                w.WriteEndElement()
            Next
            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadList(ByRef xl As Xml.XmlNodeList, ByRef L As List(Of Weld))
            ' The target list is cleared first. Child elements that are missing leave the defaults
            ' of a new Weld.
            L.Clear()
            For Each x As Xml.XmlNode In xl
                ' Only elements named Weld become welds. Any other node in the list is passed
                ' over.
                If x.LocalName <> "Weld" Then Continue For
                Dim wd As New Weld
                For Each xf As Xml.XmlNode In x.ChildNodes
                    Select Case xf.LocalName
                        Case "Type" : wd.Type = CInt(xf.InnerText)
                        Case "Use" : wd.Use = CBool(xf.InnerText)
                        Case "t" : wd.t = CDbl(xf.InnerText)
                        Case "L" : wd.L = CDbl(xf.InnerText)
                        Case "SideIndex" : wd.SideIndex = CInt(xf.InnerText)
                        Case "Path" : wd.Path = ReadPath(xf.ChildNodes)
                    End Select
                Next
                L.Add(wd)
            Next
        End Sub
    End Class

    ''' <summary>A stiffener plate T thick, Width by Height, welded with fillet Weld, from N1 to N2.</summary>
    Public Class SteelStiffener
        ''' <summary>
        ''' The fixed values are what WriteList stores and ReadList converts back.
        ''' </summary>
        Public Enum EnumStiffenerLocationType
            OnWeb = 0
            OnWelds = 1
        End Enum
        Public Name As String = ""
        Public T As Double
        Public Width As Double
        Public Height As Double
        Public Weld As Double
        Public THETA As Double
        Public LocationType As EnumStiffenerLocationType = EnumStiffenerLocationType.OnWeb
        Public N1 As New Node3D
        Public N2 As New Node3D
        ''' <summary>Outline of the plate for drawing: the segment N1-N2 offset by half the thickness.</summary>
        Public Path As New List(Of Node3D)

        ''' <summary>
        ''' Builds the plate outline from N1 to N2: a rectangle T wide about the line in plan,
        ''' closed on the first point; T is scaled by ConvDX when it is given in section units.
        ''' </summary>
        Public Sub SetPath(ByRef MyI As MODprojectInfo.ProjectInformation)
            ' Example: N1 = (0,0), N2 = (10,0), T = 2 and ConvDX = 0 give L = 10, h = 1, an offset
            ' of (0,1) and THETA = 0. The path is then (0,1), (10,1), (10,-1), (0,-1), (0,1).
            Path.Clear()
            Dim dx As Double = N2.X - N1.X, dy As Double = N2.Y - N1.Y
            Dim L As Double = Math.Sqrt(dx * dx + dy * dy)
            Dim h As Double = T / 2
            ' A nonzero ConvDX divides the thickness first. For example, T = 20 with ConvDX = 1000
            ' gives h = 0.01.
            If MyI.ConvDX <> 0 Then h = T / MyI.ConvDX / 2
            Dim nx As Double = 0, ny As Double = 0
            ' When N1 and N2 coincide in plan, L is 0 and the offset stays zero, which avoids a
            ' division by zero. The outline then collapses onto the points. Both assignments
            ' belong to the If.
            If L > 0 Then nx = -dy / L * h : ny = dx / L * h
            ' THETA is overwritten on every call with the plan direction from N1 to N2, in degrees
            ' from -180 to 180. Coincident nodes give 0.
            THETA = Math.Atan2(dy, dx) * 180 / Math.PI
            Path.Add(New Node3D With {.X = N1.X + nx, .Y = N1.Y + ny, .Z = N1.Z})
            Path.Add(New Node3D With {.X = N2.X + nx, .Y = N2.Y + ny, .Z = N2.Z})
            Path.Add(New Node3D With {.X = N2.X - nx, .Y = N2.Y - ny, .Z = N2.Z})
            Path.Add(New Node3D With {.X = N1.X - nx, .Y = N1.Y - ny, .Z = N1.Z})
            Path.Add(New Node3D With {.X = N1.X + nx, .Y = N1.Y + ny, .Z = N1.Z})
        End Sub

        Public Function Clone() As SteelStiffener
            ' N1, N2 and the outline are rebuilt from their coordinates so that the copy and the
            ' original never move together.
            Dim s As SteelStiffener = CType(MemberwiseClone(), SteelStiffener)
            s.N1 = New Node3D With {.X = N1.X, .Y = N1.Y, .Z = N1.Z}
            s.N2 = New Node3D With {.X = N2.X, .Y = N2.Y, .Z = N2.Z}
            s.Path = New List(Of Node3D)
            For Each n As Node3D In Path
                s.Path.Add(New Node3D With {.X = n.X, .Y = n.Y, .Z = n.Z})
            Next
            Return s
        End Function
        Public Shared Function CloneList(ByRef L As List(Of SteelStiffener)) As List(Of SteelStiffener)
            Dim R As New List(Of SteelStiffener)
            If L IsNot Nothing Then
                For Each s As SteelStiffener In L
                    R.Add(s.Clone)
                Next
            End If
            Return R
        End Function
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByVal DoRound As Boolean)
            T *= U.D : Width *= U.D : Height *= U.D : Weld *= U.D
            For Each n As Node3D In {N1, N2}
                n.X *= U.D : n.Y *= U.D : n.Z *= U.D
            Next
            For Each n As Node3D In Path
                n.X *= U.D : n.Y *= U.D : n.Z *= U.D
            Next
        End Sub

        Public Shared Sub WriteList(ByRef w As Xml.XmlWriter, ByRef L As List(Of SteelStiffener), ByVal Name As String, ByVal ID As String)
            w.WriteStartElement(Name)
            w.WriteAttributeString("ID", ID)
            For Each s As SteelStiffener In L
                w.WriteStartElement("Stiffener")
                w.WriteElementString("Name", s.Name)
                w.WriteElementString("T", s.T)
                w.WriteElementString("Width", s.Width)
                w.WriteElementString("Height", s.Height)
                w.WriteElementString("Weld", s.Weld)
                w.WriteElementString("THETA", s.THETA)
                w.WriteElementString("LocationType", CInt(s.LocationType))
                ' N1 and N2 are saved as a two-point path under the element N. The outline goes
                ' under Path.
                WritePath(w, New List(Of Node3D) From {s.N1, s.N2}, "N")
                WritePath(w, s.Path)
                w.WriteEndElement()
            Next
            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadList(ByRef xl As Xml.XmlNodeList, ByRef L As List(Of SteelStiffener))
            L.Clear()
            For Each x As Xml.XmlNode In xl
                If x.LocalName <> "Stiffener" Then Continue For
                Dim s As New SteelStiffener
                For Each xf As Xml.XmlNode In x.ChildNodes
                    Select Case xf.LocalName
                        Case "Name" : s.Name = xf.InnerText
                        Case "T" : s.T = CDbl(xf.InnerText)
                        Case "Width" : s.Width = CDbl(xf.InnerText)
                        Case "Height" : s.Height = CDbl(xf.InnerText)
                        Case "Weld" : s.Weld = CDbl(xf.InnerText)
                        Case "THETA" : s.THETA = CDbl(xf.InnerText)
                        Case "LocationType" : s.LocationType = CInt(xf.InnerText)
                        Case "N"
                            Dim nn As List(Of Node3D) = ReadPath(xf.ChildNodes)
                            ' The end nodes are taken only when exactly two points come back. Any
                            ' other count leaves the new default nodes.
                            If nn.Count = 2 Then s.N1 = nn(0) : s.N2 = nn(1)
                        Case "Path" : s.Path = ReadPath(xf.ChildNodes)
                    End Select
                Next
                L.Add(s)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Each node becomes a P element with X, Y and Z attributes in InvariantCulture. ReadPath reads
    ''' them back in the same culture.
    ''' </summary>
    Private Sub WritePath(ByRef w As Xml.XmlWriter, ByVal P As List(Of Node3D), Optional ByVal Name As String = "Path")
        w.WriteStartElement(Name)
        For Each n As Node3D In P
            w.WriteStartElement("P")
            w.WriteAttributeString("X", n.X.ToString(Globalization.CultureInfo.InvariantCulture))
            w.WriteAttributeString("Y", n.Y.ToString(Globalization.CultureInfo.InvariantCulture))
            w.WriteAttributeString("Z", n.Z.ToString(Globalization.CultureInfo.InvariantCulture))
            w.WriteEndElement()
        Next
        w.WriteEndElement()
    End Sub
    Private Function ReadPath(ByRef xl As Xml.XmlNodeList) As List(Of Node3D)
        Dim P As New List(Of Node3D)
        For Each x As Xml.XmlNode In xl
            Dim ic As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
            ' Every child node is read as a point whatever its name. A child without all three
            ' attributes makes the read fail.
            P.Add(New Node3D With {.X = Double.Parse(x.Attributes("X").Value, ic), .Y = Double.Parse(x.Attributes("Y").Value, ic), .Z = Double.Parse(x.Attributes("Z").Value, ic)})
        Next
        Return P
    End Function

End Module
End Namespace
