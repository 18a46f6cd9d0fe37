' Models a rectangular reinforced-concrete section, optionally with steel beams placed in it and
' user-placed rebar layers, and supplies its stiffness, area, size, mass, drawings, XML
' persistence and design checks. Geometry and reinforcement live in the public fields,
' ParametrizationConcreteSection copies them into SectionConcreteSection, and
' ParametrizationFromConcreteSection copies them back, so the two must be synchronised again after
' either side changes. Design checks need ParametrizationConcreteDetailedSection, which turns
' SectionConcreteSection into DetailedSection and DetailedSectionYY with their interaction
' envelopes, and GetChecks builds these on demand. The stiffness and area methods use the concrete
' modulus as the reference, add steel beams scaled by E_steel/E_concrete, and store their last
' result in Ieq and Aeq.
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_ConcreteDetailSection
Imports DEEPEX2014.MOD_Section_Functions
Imports System.Xml
Namespace DEEPEX2014
Friend Class ConcreteRecSec
    Inherits ParentSection
    ''' <summary>
    ''' Written to XML, but ReadFromXML has no case for it, so a loaded section keeps this default
    ''' of 1.
    ''' </summary>
    Public SectionType As Integer = 1
    Public W As Single
    Public H As Single
    ''' <summary>
    ''' Passed to SectionConcreteSection as the cover C of both the top and the bottom rebar layers.
    ''' </summary>
    Public hcH As Single
    ''' <summary>
    ''' Only set by WizardInput, by ParametrizationFromConcreteSection (from the bottom layer cover)
    ''' and by XML, and drawn by SectionGraphics; ParametrizationConcreteSection does not pass it
    ''' on.
    ''' </summary>
    Public hcW As Single
    Public NlongTop As Single
    Public NlongBottom As Single
    Public NameLongTop As String
    Public NameLongBottom As String
    Public NlongLeft As Single
    Public NlongRight As Single
    Public DlongTop As Single
    Public DlongBottom As Single
    Public DlongRight As Single
    Public DlongLeft As Single
    Public Atrans As Single
    Public Strans As Single
    Private NameTrans As String
    Public Nstirrups As Integer
    Public Ieq As Single ' equivalent moment of inertia
    ''' <summary>
    ''' Overwritten by each call to getA or getAbearing, so it holds whichever of the two ran last.
    ''' </summary>
    Public Aeq As Single
    Public ConcreteId As Integer
    Public SteelRebarId As Integer
    Public ShearSpace As Single 'stirrup spacing 
    ''' <summary>
    ''' Rebuilt from the fields by each call to ParametrizationConcreteSection; it is the input to
    ''' both detailed sections and to unit conversion.
    ''' </summary>
    Friend SectionConcreteSection As ConcreteSection
    ''' <summary>
    ''' Stays Nothing until ParametrizationConcreteDetailedSection runs; GetChecks creates it when
    ''' needed.
    ''' </summary>
    Friend DetailedSection As ConcreteDetailedSection

    ''' <summary>
    ''' Copy of SectionConcreteSection used to build DetailedSectionYY at an angle of π/2;
    ''' GetChecksYY needs DetailedSectionYY to exist already.
    ''' </summary>
    Friend SectionConcreteSectionYY As ConcreteSection
    Friend DetailedSectionYY As ConcreteDetailedSection

    ''' <summary>
    ''' When True, UserRebars is used instead of the top/bottom bar counts, both in drawing and in
    ''' SectionConcreteSection.
    ''' </summary>
    Public hasUserDefinedReinforcement As Boolean
    Friend UserRebars As New List(Of ReinforcementLayer)

    ''' <summary>
    ''' Gates every loop over PositionedBeams, so beams left in the list count for nothing while
    ''' this is False.
    ''' </summary>
    Public hasSteelBeams As Boolean
    Friend PositionedBeams As New List(Of PositionedSteelBeam)

    Public SectionGraphics As New GraphicsConcreteRec
    Public SideGraphics As New GraphicsConcreteRecSide
    Public PRS As New PrestressParameters

    ''' <summary>
    ''' Sets a 20 × 30 section with four bars top and bottom, taking bar names and the stirrup area
    ''' from entries of the Rebars catalogue. The final ParametrizationConcreteSection call means
    ''' SectionConcreteSection is never Nothing after construction.
    ''' </summary>
    Public Sub New(ByVal name As Object)
        Me.Name = name
        Me.ConcreteId = 0
        Me.SteelRebarId = 0
        Me.W = 20
        Me.H = 30
        Me.hcH = 1
        Me.hcW = 1
        Me.NlongTop = 4
        Me.NlongBottom = 4
        Me.NlongLeft = 0
        Me.NlongRight = 0
        Me.DlongTop = 0.5
        Me.DlongBottom = 0.5
        Me.DlongRight = 0
        Me.DlongLeft = 0
        Me.NameLongTop = Rebars(5).Name
        Me.NameLongBottom = Rebars(5).Name
        Me.NameTrans = Rebars(2).Name

        ' Stirrup area comes from the same catalogue entry as NameTrans, so the two agree at the
        ' start.
        Me.Atrans = Rebars(2).Ast
        Me.Strans = 10
        Me.Nstirrups = 1
        Me.ShearSpace = 6
        ParametrizationConcreteSection()
    End Sub

    Public Overrides Function getE()
        Return Project3D.Concrete(Me.ConcreteId).E
    End Function
    Public Overrides Function getI(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)

        Dim a As Single
        Dim B As Single
        Dim C As Single
        Dim d As Single
        ' Strong-axis inertia of the bare rectangle; with the defaults W = 20 and H = 30 this
        ' gives 20 · 27000 / 12 = 45000.
        Me.Ieq = Me.W * Me.H ^ 3 / 12
        ' Steel beams are added as transformed sections, each multiplied by E_steel/E_concrete, so
        ' the total is in concrete units. Every beam counts here, internal or not, unlike in getA.
        If Me.hasSteelBeams Then
            Dim E1 As Single = CSng(Project3D.Concrete(Me.ConcreteId).E) 'concrete modulus of elasticity
            Dim E2 As Single
            For i = 1 To Me.PositionedBeams.Count
                E2 = CSng(Me.PositionedBeams.Item(i - 1).BM.E) 'steel modulus of elasticity
                a = CSng(Me.PositionedBeams.Item(i - 1).BM.Ixx)
                B = CSng(Me.PositionedBeams.Item(i - 1).BM.Iyy)
                ' Beam rotation in degrees becomes radians: 90° gives π/2.
                d = CSng(Me.PositionedBeams.Item(i - 1).BM.Rotation / 360 * Math.PI * 2)
                C = CSng(Me.PositionedBeams.Item(i - 1).BM.A)
                ' Rotated-axis inertia (Ixx+Iyy)/2 + (Ixx−Iyy)/2·cos 2θ, plus the parallel-axis
                ' term A·y². At θ = 0 the bracket is Ixx and at 90° it is Iyy, because cos π = −1.
                Me.Ieq = Me.Ieq + E2 / E1 * ((a + B) / 2 + (a - B) / 2 * System.Math.Cos(2 * d) + C * Me.PositionedBeams.Item(i - 1).y ^ 2)
            Next
        End If

        Return Me.Ieq
    End Function

    Public Function getIz(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)

        Dim a As Single
        Dim B As Single
        Dim C As Single
        Dim d As Single
        ' Weak-axis inertia of the bare rectangle, with the width cubed; the defaults give 8000 ·
        ' 30 / 12 = 20000. It shares the Ieq field with getI, so the last of the two calls decides
        ' what Ieq holds.
        Me.Ieq = Me.W ^ 3 * Me.H / 12
        If Me.hasSteelBeams Then
            Dim E1 As Single = CSng(Project3D.Concrete(Me.ConcreteId).E) 'concrete modulus of elasticity
            Dim E2 As Single
            For i = 1 To Me.PositionedBeams.Count
                E2 = CSng(Me.PositionedBeams.Item(i - 1).BM.E) 'steel modulus of elasticity
                a = CSng(Me.PositionedBeams.Item(i - 1).BM.Ixx)
                B = CSng(Me.PositionedBeams.Item(i - 1).BM.Iyy)
                ' The extra π/2 turns the beam axes by a quarter turn relative to getI, so an
                ' unrotated beam contributes its Iyy about this axis. The parallel-axis term below
                ' uses the x offset instead of y.
                d = CSng(Math.PI / 2 + Me.PositionedBeams.Item(i - 1).BM.Rotation / 360 * Math.PI * 2)
                C = CSng(Me.PositionedBeams.Item(i - 1).BM.A)
                Me.Ieq = Me.Ieq + E2 / E1 * ((a + B) / 2 + (a - B) / 2 * System.Math.Cos(2 * d) + C * Me.PositionedBeams.Item(i - 1).x ^ 2)
            Next
        End If

        Return Me.Ieq
    End Function
    Public Overrides Function getOmega(Optional ByRef tampered As Object = False, Optional ByRef previousSectionid As Object = 0, Optional ByRef Li As Object = 0)
        Return 0
    End Function

    Public Overrides Function getA(Optional ByVal Isplugged As Boolean = False, Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        ' Transformed axial area. Only beams not flagged IsInternal add E_steel/E_concrete times
        ' their area; for example 600 + 7 · 10 = 670 for one external beam of area 10 with a
        ' modular ratio of 7.
        Me.Aeq = Me.W * Me.H
        Dim E1 As Single
        Dim E2 As Single
        If Me.hasSteelBeams Then
            E1 = CSng(Project3D.Concrete(Me.ConcreteId).E)
            For i = 1 To Me.PositionedBeams.Count
                If Me.PositionedBeams.Item(i - 1).IsInternal = False Then
                    E2 = CSng(Me.PositionedBeams.Item(i - 1).BM.E)
                    Me.Aeq = Me.Aeq + E2 / E1 * Me.PositionedBeams.Item(i - 1).BM.A
                End If
            Next


        End If
     
        Return Me.Aeq
    End Function
    Public Overrides Function getAbearing(Optional ByVal Isplugged As Boolean = False, Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        ' Same gross-plus-beam area as getA but without the modular ratio, so external beam areas
        ' add at face value. It also overwrites Aeq.
        Me.Aeq = Me.W * Me.H
        Dim E1 As Single

        If Me.hasSteelBeams Then
            E1 = CSng(Project3D.Concrete(Me.ConcreteId).E)
            For i = 1 To Me.PositionedBeams.Count
                If Me.PositionedBeams.Item(i - 1).IsInternal = False Then
                    Me.Aeq = Me.Aeq + Me.PositionedBeams.Item(i - 1).BM.A
                End If


            Next


        End If
 
        Return Me.Aeq
    End Function
    Public Overrides Function getElasticSection(ByVal id As Object, ByVal scaleA As Object, ByVal scaleX As Object, ByVal scaleE As Object, ByVal scaleI As Object, Optional ByVal istapered As Object = False, Optional ByRef previoussectionid As Object = 0, Optional ByRef percentage As Object = 1) As Object

        ' Each property is multiplied by its scale factor. VB evaluates the arguments left to
        ' right, so getIz runs after getI and Ieq ends up holding the weak-axis value.
        Dim e As New ElasticSection
        e.inputElastic(id, scaleA * Me.getA, scaleE * Me.getE, scaleI * Me.getI, scaleI * Me.getIz, Me.getMass, scaleX * Me.getD, scaleX * Me.getDside)
        Return e
    End Function
    Public Function getVolume(ByRef isPlugged)

        ' The section area is returned as volume per unit length; isPlugged is not used.
        Return Me.getA
    End Function
    Public Overrides Function getD(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        ' d = external diameter
        Dim d As Object = Me.W
        If (Me.hasSteelBeams) Then
            For i = 1 To Me.PositionedBeams.Count
                If Me.PositionedBeams.Item(i - 1).IsInternal = False Then
                    If Me.PositionedBeams.Item(i - 1).BM.Type <> 0 Then
                        d = System.Math.Max(CDbl(d), Me.PositionedBeams.Item(i - 1).BM.D)
                    End If
                End If
            Next
        End If
        Return d
    End Function
    Public Overrides Function getDside(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal tampered As Boolean = False)
        ' Same rule as getD but measured from H, giving the outer size in the other direction.
        Dim d As Object = Me.H
        If (Me.hasSteelBeams) Then

            For i = 1 To Me.PositionedBeams.Count
                If Me.PositionedBeams.Item(i - 1).IsInternal = False Then
                    If Me.PositionedBeams.Item(i - 1).BM.Type <> 0 Then
                        d = System.Math.Max(CDbl(d), Me.PositionedBeams.Item(i - 1).BM.D)
                    End If
                End If
            Next
        End If
        Return d
    End Function
    Public Overrides Function getPerimeter(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        ' Takes the larger of the rectangle perimeter (2·20 + 2·30 = 100 for the defaults) and
        ' each external non-zero-type beam's perimeter; the two are never summed.
        Dim p As Single = 2 * Me.W + 2 * Me.H
        If (Me.hasSteelBeams) Then
            For i = 1 To Me.PositionedBeams.Count
                If Me.PositionedBeams.Item(i - 1).IsInternal = False Then
                    If Me.PositionedBeams.Item(i - 1).BM.Type <> 0 Then p = System.Math.Max(p, steelBeamPerimeter(Me.PositionedBeams.Item(i - 1).BM))
                End If
            Next
        End If
        Return p
    End Function
    Public Overrides Function getExternalMaterial()
        ' Returns 0 as soon as any non-internal beam exists, so the outer face is then taken as
        ' steel; otherwise it returns 1.
        If (Me.hasSteelBeams) Then
            For i = 1 To Me.PositionedBeams.Count
                If Me.PositionedBeams.Item(i - 1).IsInternal = False Then
                    Return 0
                End If
            Next
            Return 1
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' The constructor fills defaults and builds a section first; the field copies then overwrite
    ''' them, and the final ParametrizationConcreteSection rebuilds SectionConcreteSection from the
    ''' copied values. DetailedSection and DetailedSectionYY are not copied, so the clone starts
    ''' with none.
    ''' </summary>
    Public Overridable Function cloneMe()
        Dim Zsez As New ConcreteRecSec(Me.Name)
        Zsez.SectionType = Me.SectionType
        Zsez.W = Me.W
        Zsez.hcW = Me.hcW
        Zsez.H = Me.H
        Zsez.hcH = Me.hcH
        Zsez.NlongTop = Me.NlongTop
        Zsez.NlongBottom = Me.NlongBottom
        Zsez.NlongRight = Me.NlongRight
        Zsez.NlongLeft = Me.NlongLeft
        Zsez.DlongTop = Me.DlongTop
        Zsez.DlongBottom = Me.DlongBottom
        Zsez.DlongRight = Me.DlongRight
        Zsez.DlongLeft = Me.DlongLeft

        Zsez.Atrans = Me.Atrans
        Zsez.Strans = Me.Strans
        Zsez.Nstirrups = Me.Nstirrups
        Zsez.ShearSpace = Me.ShearSpace
        Zsez.Ieq = Me.Ieq
        Zsez.Aeq = Me.Aeq
        Zsez.ConcreteId = Me.ConcreteId
        Zsez.SteelRebarId = Me.SteelRebarId
        Zsez.NameLongTop = Me.NameLongTop
        Zsez.NameLongBottom = Me.NameLongBottom
        Zsez.NameTrans = Me.NameTrans

        Zsez.hasUserDefinedReinforcement = Me.hasUserDefinedReinforcement
        If Me.hasUserDefinedReinforcement Then
            For i = 1 To Me.UserRebars.Count

                ' Each layer and each beam goes through a copy helper, so that editing the clone's
                ' lists does not touch this section's lists.
                Zsez.UserRebars.Add(MOD_ConcreteSections.copyReinforcmentLayer(Me.UserRebars(i - 1)))
            Next
        End If

        Zsez.hasSteelBeams = Me.hasSteelBeams
        If Me.hasSteelBeams Then
            For i = 1 To Me.PositionedBeams.Count

                Zsez.PositionedBeams.Add(copyPositionedSteelBeam(Me.PositionedBeams(i - 1)))
            Next

        End If


        ' The direction is source.Copy(target): this section's prestress parameters are written
        ' into the clone's PRS.
        Me.PRS.Copy(Zsez.PRS)
        Zsez.ParametrizationConcreteSection()
        Return Zsez


    End Function
    Public Overrides Sub DrawSection(ByRef illustration As PictureBox, ByRef graphics As Graphics, Optional percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        ' The drawing object is bound to the picture box before data is given, then rendered onto
        ' the supplied Graphics.
        SectionGraphics.define(illustration, illustration.BackColor)
        SectionGraphics.inputDrawdata(Me.W, Me.H, Me.hcW, Me.hcH, Me.DlongTop, Me.DlongBottom, Me.DlongLeft, Me.DlongRight, Me.NlongTop, Me.NlongBottom, Me.NlongLeft, Me.NlongRight, Me.Nstirrups, Me.PositionedBeams, Me.hasSteelBeams, Me.hasUserDefinedReinforcement, Me.UserRebars)
        SectionGraphics.rendering(graphics)
    End Sub
    Public Overrides Sub DrawSide(ByRef illustration As PictureBox, ByRef graphics As Graphics, ByRef mybuffer As BufferedGraphics, ByVal Lall As Single, ByVal DL As Single, ByVal Li As Single, ByVal scaleX As Single, ByVal scaleY As Single, ByVal pointofAxis As Single, Optional ByVal isNonPrismatic As Boolean = False, Optional ByVal previousSectionId As Integer = 0)
        SideGraphics.define(illustration, illustration.BackColor, True, mybuffer)
        ' The section depth is scaled by ConvDX before being drawn along the member length.
        SideGraphics.inputDrawdata(Me.H * Project3D.GeneralInfo.ConvDX, Lall, DL, pointofAxis, Li, scaleX, scaleY)
        SideGraphics.draw()
    End Sub
    Public Sub WriteToXML(ByRef x As XmlWriter, ByRef ID As String)
        ' The element names below must stay identical to the Case labels in ReadFromXML for a
        ' saved section to load again. Numbers and Booleans are written through VB's implicit
        ' string conversion.
        x.WriteStartElement("NonHelicalSection")
        x.WriteAttributeString("ID", ID)
        x.WriteElementString("SectionType", Me.SectionType)
        x.WriteElementString("UnitSystem", MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)
        x.WriteElementString("Name", Me.Name)
        x.WriteElementString("W", Me.W)
        x.WriteElementString("hcW", Me.hcW)
        x.WriteElementString("H", Me.H)
        x.WriteElementString("hcH", Me.hcH)
        x.WriteElementString("NlongTop", Me.NlongTop)
        x.WriteElementString("NlongBottom", Me.NlongBottom)
        x.WriteElementString("NlongLeft", Me.NlongLeft)
        x.WriteElementString("NlongRight", Me.NlongRight)
        x.WriteElementString("DlongTop", Me.DlongTop)
        x.WriteElementString("DlongBottom", Me.DlongBottom)
        x.WriteElementString("DlongLeft", Me.DlongLeft)
        x.WriteElementString("DlongRight", Me.DlongRight)
        x.WriteElementString("Nstirrups", Me.Nstirrups)
        x.WriteElementString("Atrans", Me.Atrans)
        x.WriteElementString("Strans", Me.Strans)
        x.WriteElementString("NameTrans", Me.NameTrans)

        x.WriteElementString("Ieq", Me.Ieq)
        x.WriteElementString("Aeq", Me.Aeq)
        x.WriteElementString("ConcreteId", Me.ConcreteId)
        x.WriteElementString("SteelRebarId", Me.SteelRebarId)
        x.WriteElementString("ShearSpace", Me.ShearSpace)
        x.WriteElementString("hasUserDefinedReinforcement", Me.hasUserDefinedReinforcement)
        ' Layers and beams are written after their flag, and only when the flag is True, so a
        ' False flag saves no list items.
        If Me.hasUserDefinedReinforcement Then
            For i = 1 To Me.UserRebars.Count

                WriteReinforcementLayerXML(x, ID, Me.UserRebars(i - 1))
            Next
        End If

        x.WriteElementString("hasSteelBeams", Me.hasSteelBeams)
        If Me.hasSteelBeams Then
            For i = 1 To Me.PositionedBeams.Count

                WritePositionedSteelBeamXML(Me.PositionedBeams(i - 1), x, ID)

            Next
        End If
        Me.PRS.WriteXML(x, "PRS")
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Each child element is matched by name, and any other name is skipped. InnerText goes through
    ''' VB's implicit conversion to Single, Integer or Boolean.
    ''' </summary>
    Public Sub ReadFromXML(ByRef xL As XmlNode)
        For Each k As XmlNode In xL.ChildNodes

            Select Case k.LocalName
                Case Is = "Name"
                    Me.Name = k.InnerText
                Case Is = "H"
                    Me.H = k.InnerText
                Case Is = "hcH"
                    Me.hcH = k.InnerText
                Case Is = "W"
                    Me.W = k.InnerText
                Case Is = "hcW"
                    Me.hcW = k.InnerText
                Case Is = "NlongTop"
                    Me.NlongTop = k.InnerText
                Case Is = "NlongBottom"
                    Me.NlongBottom = k.InnerText
                Case Is = "NlongLeft"
                    Me.NlongLeft = k.InnerText
                Case Is = "NlongRight"
                    Me.NlongRight = k.InnerText
                Case Is = "DlongTop"
                    Me.DlongTop = k.InnerText
                Case Is = "DlongBottom"
                    Me.DlongBottom = k.InnerText
                Case Is = "DlongLeft"
                    Me.DlongLeft = k.InnerText
                Case Is = "DlongRight"
                    Me.DlongRight = k.InnerText
                Case Is = "Nstirrups"
                    Me.Nstirrups = k.InnerText
                Case Is = "Atrans"
                    Me.Atrans = k.InnerText
                Case Is = "Strans"
                    Me.Strans = k.InnerText
                Case Is = "NameTrans"
                    Me.NameTrans = k.InnerText

                Case Is = "Ieq"
                    Me.Ieq = k.InnerText
                Case Is = "Aeq"
                    Me.Aeq = k.InnerText
                Case Is = "ConcreteId"
                    Me.ConcreteId = k.InnerText
                Case Is = "SteelRebarId"
                    Me.SteelRebarId = k.InnerText

                Case Is = "ShearSpace"
                    Me.ShearSpace = k.InnerText


                Case Is = "hasSteelBeams"
                    Me.hasSteelBeams = k.InnerText
                Case Is = "PositionedSteelBeam"

                    ' Beams and rebar layers are appended rather than replacing the lists, so this
                    ' expects a freshly built instance whose lists are empty.
                    Me.PositionedBeams.Add(New PositionedSteelBeam)
                    ReadPositionedSteelBeamXML(Me.PositionedBeams(Me.PositionedBeams.Count - 1), k)

                Case Is = "hasUserDefinedReinforcement"
                    Me.hasUserDefinedReinforcement = k.InnerText
                Case Is = "ReinforcementLayer"
                    Me.UserRebars.Add(New ReinforcementLayer)
                    ReadReinforcementLayerXML(k, Me.UserRebars(Me.UserRebars.Count - 1))
                Case "PrestressParameters"
                    PRS.ReadXML(k.ChildNodes)
            End Select
        Next
        'retrieve materials only via codes.
        Dim tAstrans As Double
        ' The stirrup area is taken again from the rebar catalogue by NameTrans. It replaces the
        ' stored Atrans only when the catalogue gives a positive value that differs from it.
        tAstrans = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, Me.NameTrans).Ast
        If tAstrans > 0 And tAstrans <> Me.Atrans Then Me.Atrans = tAstrans

        ' The final rebuild makes SectionConcreteSection match the loaded fields.
        Me.ParametrizationConcreteSection()
    End Sub

    Public Sub ParametrizationConcreteSection()
        ' A new ConcreteSection is created on each call, so DetailedSection and DetailedSectionYY
        ' built earlier still refer to the old one until ParametrizationConcreteDetailedSection
        ' runs again.
        Me.SectionConcreteSection = New ConcreteSection(1)
        Me.SectionConcreteSection.Name = Me.Name
        Me.SectionConcreteSection.Type = 0
        Me.SectionConcreteSection.ConcMatIndex = Me.ConcreteId
        Me.SectionConcreteSection.RebarMatIndex = Me.SteelRebarId

        Me.SectionConcreteSection.H = Me.H
        ' A rectangle is written as a section whose flange width equals its web width, both W.
        Me.SectionConcreteSection.Bf = Me.W
        Me.SectionConcreteSection.Tw = Me.W
        Me.SectionConcreteSection.RStop(0).R.D = Me.DlongTop
        Me.SectionConcreteSection.RStop(0).R.Name = Me.NameLongTop
        ' Bar area is derived from the diameter as π·D²/4; the default DlongTop of 0.5 gives about
        ' 0.196.
        Me.SectionConcreteSection.RStop(0).R.Ast = Me.DlongTop ^ 2 * Math.PI / 4
        Me.SectionConcreteSection.RStop(0).N = Me.NlongTop
        Me.SectionConcreteSection.RStop(0).C = Me.hcH
        Me.SectionConcreteSection.RSbot(0).R.D = Me.DlongBottom
        Me.SectionConcreteSection.RSbot(0).R.Name = Me.NameLongBottom
        Me.SectionConcreteSection.RSbot(0).R.Ast = Me.DlongBottom ^ 2 * Math.PI / 4
        Me.SectionConcreteSection.RSbot(0).N = Me.NlongBottom
        Me.SectionConcreteSection.RSbot(0).C = Me.hcH
        Me.SectionConcreteSection.Sv = Me.ShearSpace

        Me.SectionConcreteSection.Rv.Ast = Me.Atrans
        Me.SectionConcreteSection.Rv.Name = Me.NameTrans
        ' The stirrup diameter is recovered from its area as sqrt(4·A/π), the inverse of the
        ' bar-area formula above.
        Me.SectionConcreteSection.Rv.D = Math.Sqrt(4 * Me.Atrans / Math.PI)
        Me.SectionConcreteSection.N_stirrup_legs = Me.Nstirrups

        Me.SectionConcreteSection.Sv = Me.ShearSpace
        Me.SectionConcreteSection.UseUserRebars = Me.hasUserDefinedReinforcement
        If Me.hasUserDefinedReinforcement Then
            ' The target list is cleared first, so repeated calls do not duplicate layers.
            Me.SectionConcreteSection.UserRebars.Clear()
            For i = 1 To Me.UserRebars.Count
                Me.SectionConcreteSection.UserRebars.Add(New ReinforcementLayer)
                Me.SectionConcreteSection.UserRebars(i - 1) = copyReinforcmentLayer(Me.UserRebars(i - 1))
            Next
        End If
        Me.SectionConcreteSection.HasSteelBeams = Me.hasSteelBeams
        If Me.hasSteelBeams Then

            For i = 1 To Me.PositionedBeams.Count

                Me.SectionConcreteSection.SteelBMS.Add(copyPositionedSteelBeam(Me.PositionedBeams(i - 1)))
            Next

        End If
        Me.PRS.Copy(Me.SectionConcreteSection.PRS)
    End Sub
    ''' <summary>
    ''' Fills the fields from a ConcreteSection, the reverse of ParametrizationConcreteSection, then
    ''' copies the source into SectionConcreteSection so both hold the same data. Both lists are
    ''' cleared before refilling, so calling it twice does not duplicate entries.
    ''' </summary>
    Friend Sub ParametrizationFromConcreteSection(ByRef concretesection As ConcreteSection)
        Me.H = concretesection.H
        Me.W = concretesection.Bf
        Me.Name = concretesection.Name
        Me.DlongTop = concretesection.RStop(0).R.D
        Me.NameLongTop = concretesection.RStop(0).R.Name
        ' DlongTop ends as the equivalent diameter sqrt(4·Ast/π) of the layer area; for example
        ' Ast 0.196 gives about 0.5.
        Me.DlongTop = Math.Sqrt(4 * concretesection.RStop(0).R.Ast / Math.PI)
        Me.NlongTop = concretesection.RStop(0).N
        Me.hcH = concretesection.RStop(0).C
        Me.DlongBottom = concretesection.RSbot(0).R.D
        Me.NameLongBottom = concretesection.RSbot(0).R.Name
        Me.DlongBottom = Math.Sqrt(4 * concretesection.RSbot(0).R.Ast / Math.PI)
        Me.NlongBottom = concretesection.RSbot(0).N
        Me.hcW = concretesection.RSbot(0).C

        Me.Atrans = concretesection.Rv.Ast
        Me.NameTrans = concretesection.Rv.Name
        Me.Nstirrups = concretesection.N_stirrup_legs
        Me.ConcreteId = concretesection.ConcMatIndex
        Me.SteelRebarId = concretesection.RebarMatIndex


        Me.ShearSpace = concretesection.Sv
        ' source.Copy(target) convention: the given section's data overwrites
        ' SectionConcreteSection.
        concretesection.Copy(Me.SectionConcreteSection)

        Me.UserRebars.Clear()
        Me.hasUserDefinedReinforcement = concretesection.UseUserRebars
        If Me.hasUserDefinedReinforcement Then
            ' Null lists are tolerated and simply leave the fields with empty lists.
            If Not concretesection.UserRebars Is Nothing Then
                For i = 1 To concretesection.UserRebars.Count

                    Me.UserRebars.Add(copyReinforcmentLayer(concretesection.UserRebars(i - 1)))
                Next
            End If
        End If

        Me.PositionedBeams.Clear()
        Me.hasSteelBeams = concretesection.HasSteelBeams
        If Me.hasSteelBeams Then
            If concretesection.SteelBMS IsNot Nothing Then
                For i = 1 To concretesection.SteelBMS.Count

                    Me.PositionedBeams.Add(copyPositionedSteelBeam(concretesection.SteelBMS(i - 1)))

                Next
            End If
        End If
        concretesection.PRS.Copy(Me.PRS)
    End Sub
    ''' <summary>
    ''' Builds a square H × H section with the same cover both ways and identical top and bottom
    ''' bars. The stirrup is taken from the first Rebars entry. SectionConcreteSection is not
    ''' rebuilt here, so ParametrizationConcreteSection must be called afterwards.
    ''' </summary>
    Friend Sub WizardInput(ByVal H, ByVal hc, ByVal Dlong, ByVal Nlong, ByVal namelong, ByVal concreteId, ByVal steelrebarId)
        Me.W = H
        Me.H = H
        Me.hcH = hc
        Me.hcW = hc
        Me.DlongTop = Dlong
        Me.DlongBottom = Dlong
        Me.NlongTop = Nlong
        Me.NlongBottom = Nlong
        Me.NameLongTop = namelong
        Me.NameLongBottom = namelong


        Me.Atrans = Rebars(0).Ast
        Me.NameTrans = Rebars(0).Name

        Me.ConcreteId = concreteId
        Me.SteelRebarId = steelrebarId

        ' A single bar becomes one user-defined layer at the origin with area π·D²/4. Any other
        ' count uses the standard top/bottom layout.
        If Nlong = 1 Then
            Me.hasUserDefinedReinforcement = True
            Me.UserRebars.Clear()
            Dim dd As New ReinforcementLayer
            dd.X1 = 0
            dd.Y1 = 0

            dd.nBars = 1
            dd.R.D = Dlong
            dd.R.Name = namelong
            dd.R.Ast = Math.PI * Dlong ^ 2 / 4
            Me.UserRebars.Add(dd)
        Else
            Me.hasUserDefinedReinforcement = False

        End If

        Nstirrups = 2
        Me.hasSteelBeams = False
    End Sub

    ''' <summary>
    ''' Order matters: material strengths are set, then design values for the chosen code, then the
    ''' detailed section at angle 0, then its N–M envelope. SectionConcreteSection must already
    ''' reflect the current fields.
    ''' </summary>
    Public Sub ParametrizationConcreteDetailedSection(ByVal ConcCodeIndex)

        Me.DetailedSection = New ConcreteDetailedSection
        Call Me.SectionConcreteSection.SetFcFy(Project3D.Concrete, Project3D.RebarSteel)

        Call Me.SectionConcreteSection.Pass_Fcd_Fyd(MOD_Concrete.ConcreteCodes(ConcCodeIndex))
        Me.DetailedSection.SetFromConcreteSection(Me.SectionConcreteSection, 0, True, True, True, 0, True, 2, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)

        ' The same resistance factor is used for both directions' envelopes.
        Dim phi As Double = MOD_GRPD_Design_Codes.GFRP_DesignCode.Return_PHI_MAT(True, True)
        Me.DetailedSection.GenerateEnvelope(Project3D.RebarSteel, Project3D.Concrete, Me.SectionConcreteSection, MOD_Concrete.ConcreteCodes(ConcCodeIndex), phi, Project3D.GeneralInfo, False, False, 0)
        '-----For 3D elements, also prepare the section in the YY direction
        Me.SectionConcreteSectionYY = New ConcreteSection(1)
        ' The YY section is a separate copy, so setting its strengths and angle leaves the main
        ' section as it is.
        Me.SectionConcreteSection.Copy(Me.SectionConcreteSectionYY)
        Call Me.SectionConcreteSectionYY.SetFcFy(Project3D.Concrete, Project3D.RebarSteel)

        Call Me.SectionConcreteSectionYY.Pass_Fcd_Fyd(MOD_Concrete.ConcreteCodes(ConcCodeIndex))
        Me.DetailedSectionYY = New ConcreteDetailedSection
        ' Same settings as the main detailed section except for the π/2 angle, which analyses
        ' bending about the other axis.
        Me.DetailedSectionYY.SetFromConcreteSection(Me.SectionConcreteSectionYY, Math.PI / 2, True, True, True, 0, True, 2, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)

        Dim Composite As Boolean = False
        If Me.SectionConcreteSection.SteelBMS.Count > 0 Then
            If Me.SectionConcreteSection.HasSteelBeams Then
                For Each beam As PositionedSteelBeam In Me.SectionConcreteSection.SteelBMS

                    If beam.BM.Type <> 1 And beam.BM.Type <> 5 Then
                        Composite = False
                        Exit For
                    End If
                Next
            End If
        End If

        If Composite Then
            Array_Copy(Me.DetailedSection.Menv, Me.DetailedSectionYY.Menv)
            Array_Copy(Me.DetailedSection.Nenv, Me.DetailedSectionYY.Nenv)
        Else
            ' The YY envelope gets its own computation at angle π/2 from the copied section.
            Call Me.DetailedSectionYY.GenerateEnvelope(Project3D.RebarSteel, Project3D.Concrete, Me.SectionConcreteSectionYY, MOD_Concrete.ConcreteCodes(ConcCodeIndex), phi, Project3D.GeneralInfo, False, True, Math.PI / 2)
        End If

    End Sub
    ''' <summary>
    ''' Creates the detailed sections on first use with the code index of the first design section.
    ''' The checks are written into a one-element array, and that array is returned.
    ''' </summary>
    Public Function GetChecks(ByVal Myl, ByVal Fstr1)
        Dim kk(0 To 0) As Concrete_Check
        If Me.DetailedSection Is Nothing Then Call Me.ParametrizationConcreteDetailedSection(Project3D.DesignSections(0).ConcCodeIndex)
        Call Me.DetailedSection.Calculate_CombinedSTRChecks(Myl, kk, Fstr1, True)
        Return (kk)
    End Function
    ''' <summary>
    ''' Unlike GetChecks this does not build anything, so GetChecks or
    ''' ParametrizationConcreteDetailedSection must have run first, or DetailedSectionYY is Nothing.
    ''' </summary>
    Public Function GetChecksYY(ByVal Myl, ByVal Fstr1)
        Dim kk(0 To 0) As Concrete_Check
        Call Me.DetailedSectionYY.Calculate_CombinedSTRChecks(Myl, kk, Fstr1, True)
        Return (kk)
    End Function


    Public Function getConcreteSection()
        ' Strengths are refreshed from the project materials, and the stored instance itself is
        ' returned, so changes made by the caller affect this section.
        Call Me.SectionConcreteSection.SetFcFy(Project3D.Concrete, Project3D.RebarSteel)
        Return Me.SectionConcreteSection
    End Function
    Public Function getDetailedSection()
        Return Me.DetailedSection
    End Function
    Public Function getDetailedSectionYY()
        Return Me.DetailedSectionYY
    End Function


    ''' <summary>
    ''' Units are converted on SectionConcreteSection, and the fields are then read back from it.
    ''' Any field that ParametrizationFromConcreteSection does not read keeps its old units.
    ''' </summary>
    Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean)
        Me.SectionConcreteSection.ModifyUnits(U, DoRound)
        Me.ParametrizationFromConcreteSection(Me.SectionConcreteSection)
    End Sub
    ''' <summary>
    ''' Type 0 to 3 give the label or value text; any other Type returns Nothing.
    ''' </summary>
    Public Function quickSummary(ByVal Type As Integer)
        If Type = 0 Then Return " Section "
        If Type = 1 Then
            If (Me.hasSteelBeams And Me.PositionedBeams.Count > 0) Then
                Dim des As String = ""
                For i = 1 To Me.PositionedBeams.Count
                    des = des & ", " & Me.PositionedBeams.Item(i - 1).BM.DES
                Next

                Return "Composite Rectangular Concrete"
            Else
                Return " Rectangular Concrete"
            End If
        End If
        If Type = 2 Then Return "Section Dimensions"
        If Type = 3 Then Return "B=" & W & Project3D.GeneralInfo.UnitD & ", H=" & Me.H & Project3D.GeneralInfo.UnitD
    End Function
    Public Overrides Function getSectionDescription(Optional ByVal istampered As Boolean = False, Optional ByRef D2 As Single = 0, Optional ByRef Tp2 As Single = 0) As Object

        ' Builds a three-row table of label/value pairs: shape, dimensions and reinforcement. A
        ' beam's description is appended to the shape text only when beams are both enabled and
        ' present.
        Dim Prop(0 To 2, 0 To 1) As String
        Prop(0, 0) = "Section Shape"
        If (Me.hasSteelBeams And Me.PositionedBeams.Count > 0) Then
            Dim des As String = ""
            For i = 1 To Me.PositionedBeams.Count
                des = des & ", " & Me.PositionedBeams.Item(i - 1).BM.DES
            Next
            Prop(0, 1) = "Composite Rectangu Concrete  with" & des
        Else
            Prop(0, 1) = " Rectangular Concrete"
        End If
        Prop(1, 0) = "Section Dimensions"
        Prop(1, 1) = "B=" & W & Project3D.GeneralInfo.UnitD & ", H=" & Me.H & Project3D.GeneralInfo.UnitD
        Prop(2, 0) = "Section Reinforcement"
        If Not Me.hasUserDefinedReinforcement Then
            Prop(2, 1) = "Top: " & Me.NlongTop & " " & Me.NameLongTop & ",Bottom: " & Me.NlongBottom & " " & Me.NameLongBottom

        Else
            Prop(2, 1) = "User Defined"

        End If
        Return Prop


    End Function
    Public Function getMass()
        Dim gtot As Double

        ' Weight per unit length is the gross area times the concrete unit weight plus each beam
        ' area times the first steel's unit weight. Beam areas are not subtracted from the
        ' concrete.
        gtot = Me.W * Me.H * Project3D.Concrete(Me.ConcreteId).g
        If Me.hasSteelBeams Then
            For i = 1 To Me.PositionedBeams.Count
                gtot = gtot + Project3D.Steel(0).g * Me.PositionedBeams.Item(i - 1).BM.A

            Next
        End If

        ' The total is divided by the water unit weight of the first design section times ConvG.
        Return gtot / (Project3D.DesignSections(0).Water(0).g * Project3D.DesignSections(0).ProjectInfo.ConvG)
    End Function


End Class
End Namespace
