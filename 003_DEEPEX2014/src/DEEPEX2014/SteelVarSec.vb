Namespace DEEPEX2014
Friend Class SteelVarSec
    Inherits ParentSection

    ''' <summary>
    ''' Written to XML as the SectionType element and copied by cloneMe.
    ''' </summary>
    Public SectionType As Integer = 3
    ''' <summary>
    ''' Grout diameter, 50 by default from the constructor. It matters only when HasConcrete is
    ''' True, where it is compared against the steel's outer size in most getters. ModifyUnits
    ''' scales it and ParametrizationConcreteSection copies it into the concrete section's H.
    ''' </summary>
    Public D As Single
    ''' <summary>
    ''' Index into Project3D.Concrete for the grout's E and g. CheckMaterialIndexes pulls it down
    ''' when the material list has shrunk.
    ''' </summary>
    Public ConcreteId As Integer
    Public HasConcrete As Boolean
    ''' <summary>
    ''' Replaced by a new object on every ParametrizationConcreteSection call. References obtained
    ''' earlier from getConcreteSection therefore stop following later changes.
    ''' </summary>
    Friend SectionConcreteSection As MOD_ConcreteSections.ConcreteSection
    Friend DetailedSection As MOD_ConcreteDetailSection.ConcreteDetailedSection
    Friend steelbeam As MOD_SteelBeams.SteelBeam = New MOD_SteelBeams.SteelBeam
    Public SectionGraphics As GraphicsSteel = New GraphicsSteel
    Public SideGraphics As GraphicsSteelSide = New GraphicsSteelSide

    Public numVertex As Integer = 36
    Public numIndices As Integer = 16
    Public numSideNdices As Integer = 32
    Public numWireIndices As Integer = 16
    Public numWireSideIndices As Integer = 16

    ''' <summary>
    ''' Starts with ConcreteId 0, D 50 and HasConcrete False, then builds the concrete mirror so
    ''' SectionConcreteSection is set before any other call.
    ''' </summary>
    Public Sub New(name)
        Me.Name = name
        Me.ConcreteId = 0
        D = 50
        ParametrizationConcreteSection()
    End Sub

    ''' <summary>
    ''' Clamps ConcreteId to the last index of Project3D.Concrete. For example, ConcreteId 5 with an
    ''' upper bound of 2 becomes 2. Values already in range are left unchanged.
    ''' </summary>
    Public Overrides Function CheckMaterialIndexes()
        Me.ConcreteId = Math.Min(Me.ConcreteId, Project3D.Concrete.GetUpperBound(0))

    End Function

    Public Overrides Function getE()
        Return steelbeam.E
    End Function

    ''' <summary>
    ''' Bending inertia about the local axis. Prismatic sections rotate the principal inertias by
    ''' steelbeam.Rotation in degrees. Tapered sections treat the steel as a circular ring with
    ''' interpolated D and tp, whatever the Type, and ignore the grout.
    ''' </summary>
    Public Overrides Function getI(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        Dim teta As Single
        teta = steelbeam.Rotation * 2 * Math.PI / 360
        If isNonPrismatic = True Then
            Dim D As Single
            Dim TP As Single
            ' Linear interpolation from the previous section's steel. With previous D=1.0, this
            ' D=0.8 and percentage 0.25, D = 0.25*(0.8-1.0)+1.0 = 0.95.
            D = percentage * (steelbeam.D - Project3D.NonHelicalSections(previousSectionId).getSteelSection().D) + Project3D.NonHelicalSections(previousSectionId).getSteelSection.D
            TP = percentage * (-Project3D.NonHelicalSections(previousSectionId).getSteelSection().tp + steelbeam.tP) + Project3D.NonHelicalSections(previousSectionId).getSteelSection.tp
            ' Inertia of a ring, π(D⁴-(D-2tp)⁴)/64.
            Return (Math.PI * D ^ 4) / 64 - (Math.PI * (D - TP * 2) ^ 4) / 64

        Else
            ' Mohr rotation of Ixx and Iyy. With Ixx=100 and Iyy=40, a rotation of 0 gives
            ' 70+30*cos0 = 100, and a rotation of 90 gives 70+30*cos180 = 40.
            Return (steelbeam.Ixx + steelbeam.Iyy) / 2 + ((steelbeam.Ixx - steelbeam.Iyy) / 2) * Math.Cos(2 * teta)
        End If


    End Function
    ''' <summary>
    ''' Companion of getI for the other axis. The angle is shifted by 90°, so Ixx=100, Iyy=40 and
    ''' rotation 0 give 40. The tapered branch returns the same ring value as getI, because a ring
    ''' has equal inertia about both axes.
    ''' </summary>
    Public Overrides Function getIz(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        Dim teta As Single
        teta = (90 + steelbeam.Rotation) * 2 * Math.PI / 360
        If isNonPrismatic = True Then
            Dim D As Single
            Dim TP As Single
            D = percentage * (steelbeam.D - Project3D.NonHelicalSections(previousSectionId).getSteelSection().D) + Project3D.NonHelicalSections(previousSectionId).getSteelSection.D
            TP = percentage * (-Project3D.NonHelicalSections(previousSectionId).getSteelSection().tp + steelbeam.tP) + Project3D.NonHelicalSections(previousSectionId).getSteelSection.tp
            Return (Math.PI * D ^ 4) / 64 - (Math.PI * (D - TP * 2) ^ 4) / 64
        Else
            Return (steelbeam.Ixx + steelbeam.Iyy) / 2 + ((steelbeam.Ixx - steelbeam.Iyy) / 2) * Math.Cos(2 * teta)
        End If

    End Function

    ''' <summary>
    ''' Axial area expressed in steel terms. Grout area is transformed by the modular ratio
    ''' Concrete(ConcreteId).E / steelbeam.E, so a zero steel E would make that ratio undefined.
    ''' </summary>
    Public Overrides Function getA(Optional ByVal Isplugged As Boolean = False, Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        Dim output As Single
        output = 0

        If isNonPrismatic = True Then
            Dim D, TP As Single
            Dim D2 As Single
            D = percentage * (steelbeam.D - Project3D.NonHelicalSections(previousSectionId).getSteelSection().D) + Project3D.NonHelicalSections(previousSectionId).getSteelSection.D
            TP = percentage * (-Project3D.NonHelicalSections(previousSectionId).getSteelSection().tp + steelbeam.tP) + Project3D.NonHelicalSections(previousSectionId).getSteelSection.tp
            ' D2 interpolates the grout diameters of the previous section and this one. Only this
            ' section's HasConcrete decides whether D2 is zeroed.
            D2 = percentage * (-Project3D.NonHelicalSections(previousSectionId).D + Me.D) + Project3D.NonHelicalSections(previousSectionId).D
            If Me.HasConcrete = False Then D2 = 0
            output = (Math.PI * D ^ 2) / 4 - (Math.PI * (D - TP * 2) ^ 2) / 4
            ' When the grout is at least as wide as the steel, the concrete area is the grout disc
            ' minus the steel ring, scaled by concrete E over steel E and added. Narrower positive
            ' grout sits inside the pipe, so its whole disc is scaled and added. Zero or negative
            ' grout adds nothing.
            If D2 >= D Then
                output = output + (Project3D.Concrete(ConcreteId).E / steelbeam.E) * ((Math.PI * D2 ^ 2) / 4 - output)
            ElseIf D2 < D And D2 > 0 Then
                output = output + (Project3D.Concrete(ConcreteId).E / steelbeam.E) * ((Math.PI * D2 ^ 2) / 4)
            End If
        Else
            ' Prismatic example: steel A=0.01, grout D=0.5, concrete E=30 and steel E=200 give
            ' 0.01 + 0.15*(0.19635-0.01) ≈ 0.0380.
            output = steelbeam.A
            If HasConcrete Then
                If Me.D >= steelbeam.D Then
                    output = output + (Project3D.Concrete(ConcreteId).E / steelbeam.E) * ((Math.PI * Me.D ^ 2) / 4 - output)
                ElseIf Me.D < steelbeam.D And Me.D > 0 Then
                    output = output + (Project3D.Concrete(ConcreteId).E / steelbeam.E) * ((Math.PI * Me.D ^ 2) / 4)
                End If
            End If
        End If

        Return output
    End Function
    ''' <summary>
    ''' Bearing area at the member end. Unplugged, it is the steel area. Plugged, the steel outline
    ''' is treated as closed. Grout at least as wide as the steel replaces the whole result with the
    ''' grout disc.
    ''' </summary>
    Public Overrides Function getAbearing(Optional ByVal Isplugged As Boolean = False, Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        Dim output As Single
        If isNonPrismatic Then
            Dim D As Single
            Dim TP As Single
            D = percentage * (steelbeam.D - Project3D.NonHelicalSections(previousSectionId).getSteelSection().D) + Project3D.NonHelicalSections(previousSectionId).getSteelSection.D
            ' This taper reads getSteelSection.tp, the same as getA, so both interpolate the same
            ' thickness.
            TP = percentage * (-Project3D.NonHelicalSections(previousSectionId).getSteelSection.tp + steelbeam.tP) + Project3D.NonHelicalSections(previousSectionId).getSteelSection.tp

            Dim D2 As Single
            D2 = percentage * (-Project3D.NonHelicalSections(previousSectionId).D + Me.D) + Project3D.NonHelicalSections(previousSectionId).D
            If Me.HasConcrete = False Then D2 = 0
            output = (Math.PI * D ^ 2) / 4 - (Math.PI * (D - TP * 2) ^ 2) / 4
            If Isplugged = True Then
                ' A plugged tapered section counts the full disc of the interpolated outer
                ' diameter.
                output = (Math.PI * D ^ 2) / 4
            End If

            ' Example: D=0.6 and D2=0.8 give π*0.64/4 ≈ 0.503, whatever the plug state.
            If D2 >= D Then
                output = (Math.PI * D2 ^ 2) / 4
            ElseIf D2 < D And D2 > 0 Then
                ' When plugged, the narrower grout already lies inside the closed disc, so nothing
                ' is added.
                If Isplugged = True Then
                Else
                    output = output + (Math.PI * D2 ^ 2) / 4
                End If
            End If

        Else
            output = steelbeam.A
            ' Outline areas when plugged: pipe (Type 1) πD²/4, square (Type 2) D², Types 0 and 3
            ' D*bf. Any other Type keeps steelbeam.A.
            If Isplugged = True And steelbeam.Type = 1 Then
                output = (Math.PI * steelbeam.D ^ 2) / 4
            End If
            If Isplugged = True And steelbeam.Type = 2 Then
                output = steelbeam.D ^ 2
            End If
            If Isplugged = True And steelbeam.Type = 0 Then
                output = steelbeam.D * steelbeam.bf
            End If
            If Isplugged = True And steelbeam.Type = 3 Then
                output = steelbeam.D * steelbeam.bf
            End If

            If HasConcrete Then
                If Me.D >= steelbeam.D Then
                    output = (Math.PI * Me.D ^ 2) / 4
                ElseIf Me.D < steelbeam.D And Me.D > 0 Then
                    ' Narrower grout is added unless plugged. Type 0 adds it even when plugged.
                    If Isplugged = False Or steelbeam.Type = 0 Then
                        output = output + (Math.PI * Me.D ^ 2) / 4
                    End If
                End If
            End If
        End If
        Return output
    End Function

    ''' <summary>
    ''' Builds an ElasticSection from this section's properties, each multiplied by its scale
    ''' factor. The tapered branch forwards percentage and previoussectionid to the geometric
    ''' getters, while getE and getMass are called without them in both branches. istapered is an
    ''' Object converted with CBool.
    ''' </summary>
    Public Overrides Function getElasticSection(id, scaleA, scaleX, scaleE, scaleI, Optional istapered = False, Optional ByRef previoussectionid = 0, Optional ByRef percentage = 1)
        Dim elasticSection As ElasticSection
        elasticSection = New ElasticSection
        If CBool(istapered) Then

            elasticSection.inputElastic(id, scaleA * Me.getA(False, percentage,
                                                             previoussectionid,
                                                             istapered), scaleE * getE,
                                        scaleI * Me.getI(percentage,
                                                         previoussectionid,
                                                         istapered), scaleI * Me.getIz(percentage,
                                                                                       previoussectionid,
                                                                                       istapered), scaleA * getMass, scaleX * Me.getD(percentage,
                                                                                                                                      previoussectionid,
                                                                                                                                      istapered), scaleX * Me.getDside(percentage,
                                                                                                                                                                       previoussectionid,
                                                                                                                                                                       istapered))

        Else
            elasticSection.inputElastic(id, scaleA * Me.getA, scaleE * getE, scaleI * Me.getI, scaleI * Me.getIz, scaleA * getMass, scaleX * Me.getD, scaleX * Me.getDside)

        End If
        Return elasticSection
    End Function
    Public Overrides Function getExternalMaterial()
        If HasConcrete Then
            Dim Db As Single
            If steelbeam.Type = 0 Then
                Db = steelbeam.bf
            Else
                Db = steelbeam.D
            End If
            If D > Db Then
                Return 1
            Else
                Return 0
            End If
        Else
            Return 0
        End If

    End Function
    Public Function getTp()
        Return steelbeam.tP
    End Function

    ''' <summary>
    ''' Overall width of the section in the local direction that uses bf at zero rotation.
    ''' </summary>
    Public Overrides Function getD(Optional ByVal percentage As Single = 1,
                                          Optional ByVal previousSectionId As Integer = 0,
                                          Optional ByVal isNonPrismatic As Boolean = False)

        If isNonPrismatic = True Then
            Dim D As Single
            D = percentage *
                (steelbeam.D - Project3D.NonHelicalSections(previousSectionId).getSteelSection().D) +
                Project3D.NonHelicalSections(previousSectionId).getSteelSection.D

            ' The tapered width is whichever is larger of the interpolated steel D and this
            ' section's grout diameter Me.D, when grouted.
            Return Math.Max(D,
                            If(HasConcrete, Me.D, 0))
        Else

            Dim SteelD As Single

            ' Rotated rectangular outlines project onto the axis. For bf=0.3 and D=0.5, rotation 0
            ' gives 0.3 and rotation 90 gives 0.5. A pipe is the same in every direction, so it
            ' keeps D.
            If steelbeam.Type = 0 Or steelbeam.Type = 3 Or steelbeam.Type = 2 Then
                Dim teta As Single
                teta = steelbeam.Rotation * Math.PI / 180

                SteelD = steelbeam.bf * Math.Abs(Math.Cos(teta)) + steelbeam.D * Math.Abs(Math.Sin(teta))
            Else
                SteelD = steelbeam.D
            End If
            If HasConcrete Then
                ' Grout wider than the steel sets the width. Narrower grout lies inside and
                ' changes nothing.
                Return Math.Max(Me.D, SteelD)
            Else
                Return SteelD
            End If
        End If

    End Function

    ''' <summary>
    ''' Taper angle in degrees for a pipe (Type 1) when tampered is True, else 0. It is the
    ''' arctangent of half the diameter drop over the member length Li*ConvLD. For example, previous
    ''' D=1.2, this D=1.0, Li=10 and ConvLD=1 give atan(0.01) ≈ 0.573°. The angle is positive when
    ''' the previous section is wider.
    ''' </summary>
    Public Overrides Function getOmega(Optional ByRef tampered = False, Optional ByRef previousSectionid = 0, Optional ByRef Li = 0)

        If steelbeam.Type = 1 And tampered Then
            Return 180 / Math.PI * Math.Atan((Project3D.NonHelicalSections(previousSectionid).getSteelSection.D - steelbeam.D) / 2 / (Project3D.GeneralInfo.ConvLD * Li))
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Width in the direction crossing getD's. D and bf swap roles in the projection, so bf=0.3,
    ''' D=0.5 and rotation 0 give 0.5. The tapered branch returns only the interpolated steel D,
    ''' without grout.
    ''' </summary>
    Public Overrides Function getDside(Optional ByVal percentage As Single = 1,
                                       Optional ByVal previousSectionId As Integer = 0,
                                       Optional ByVal isNonPrismatic As Boolean = False)

        Dim SteelD As Single
        Dim LocalD As Single
        If isNonPrismatic = True Then

            LocalD = percentage * (steelbeam.D - Project3D.NonHelicalSections(previousSectionId).getSteelSection().D) + Project3D.NonHelicalSections(previousSectionId).getSteelSection.D

            Return LocalD
        Else
            If steelbeam.Type = 0 Or steelbeam.Type = 3 Or steelbeam.Type = 2 Then
                Dim teta As Single
                teta = steelbeam.Rotation * Math.PI / 180

                SteelD = Math.Abs(Math.Cos(teta)) * steelbeam.D + Math.Abs(Math.Sin(teta)) * steelbeam.bf
            Else
                SteelD = steelbeam.D
            End If
            If HasConcrete Then
                Return Math.Max(Me.D, SteelD)
            Else
                Return SteelD
            End If
        End If
    End Function
    Function getSteelbeam() As MOD_SteelBeams.SteelBeam
        Return steelbeam
    End Function
    ''' <summary>
    ''' Same as getDside, but the previous section comes from the list passed in instead of
    ''' Project3D, and rotation is not applied. Both branches of the Type test give steelbeam.D, and
    ''' grout widens only the prismatic result.
    ''' </summary>
    Function getDsideWiz(ByRef nonhelicalsections As List(Of Object),
                         Optional ByVal percentage As Single = 1,
                         Optional ByVal previousSectionId As Integer = 0,
                         Optional ByVal isNonPrismatic As Boolean = False)

        Dim SteelD As Single
        Dim LocalD As Single
        If isNonPrismatic = True Then

            LocalD = percentage *
                     (steelbeam.D -
                      nonhelicalsections(previousSectionId).getSteelSection.D) +
                     nonhelicalsections(previousSectionId).getSteelSection.D

            Return LocalD
        Else
            If steelbeam.Type = 0 Then
                SteelD = steelbeam.D
            Else
                SteelD = steelbeam.D
            End If
            If HasConcrete Then

                Return Math.Max(Me.D, SteelD
                                )
            Else
                Return SteelD
            End If
        End If
    End Function

    ''' <summary>
    ''' Larger of the grout circumference, which is zero when ungrouted, and the steel perimeter
    ''' from steelBeamPerimeter. For example, D=0.5 gives π*0.5 ≈ 1.571 unless the steel perimeter
    ''' is longer. The taper arguments do not change the result.
    ''' </summary>
    Public Overrides Function getPerimeter(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        Dim output As Single
        output = Math.PI * Me.D
        If HasConcrete = False Then output = 0
        output = Math.Max(output, steelBeamPerimeter(steelbeam))
        Return output
    End Function
    ''' <summary>
    ''' Returns a cross-sectional area under the plugged and grout rules of getAbearing. The tapered
    ''' branch recomputes them here.
    ''' </summary>
    Public Function getVolume(ByVal isplugged As Boolean, Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        If isNonPrismatic = True Then
            Dim SteelSectionZ As MOD_SteelBeams.SteelBeam
            SteelSectionZ = steelbeam
            Dim output As Single
            output = 0
            Dim D, TP As Single
            ' This taper reads the previous section's steel D from getSteelSection and its
            ' getTp. It then applies the same plugged and grout rules as getAbearing.
            D = percentage * (steelbeam.D - Project3D.NonHelicalSections(previousSectionId).getSteelSection().D) + Project3D.NonHelicalSections(previousSectionId).getSteelSection.D
            TP = percentage * (-Project3D.NonHelicalSections(previousSectionId).getTp + steelbeam.tP) + Project3D.NonHelicalSections(previousSectionId).getTp
            Dim D2 As Single
            D2 = percentage * (-Project3D.NonHelicalSections(previousSectionId).D + Me.D) + Project3D.NonHelicalSections(previousSectionId).D
            If Me.HasConcrete = False Then D2 = 0

            output = (Math.PI * D ^ 2) / 4 - (Math.PI * (D - TP * 2) ^ 2) / 4
            If isplugged = True Then
                output = (Math.PI * D ^ 2) / 4
            End If

            If D2 >= D Then
                output = (Math.PI * D2 ^ 2) / 4
            ElseIf D2 < D And D2 > 0 Then
                If isplugged = True Then
                Else
                    output = output + (Math.PI * D2 ^ 2) / 4
                End If
            End If
            Return output
        Else
            ' Prismatic sections reuse getAbearing with its default taper arguments.
            Return getAbearing(isplugged)
        End If
    End Function
    ''' <summary>
    ''' Creates a copy through the constructor, then copies the stored fields over the constructor
    ''' defaults. The concrete mirror is rebuilt last, so it reflects the copied D, grout flag and
    ''' steel beam rather than the defaults.
    ''' </summary>
    Public Overrides Function cloneMe()
        Dim SV As SteelVarSec
        SV = New SteelVarSec(Me.Name)
        SV.SectionType = Me.SectionType
        SV.D = Me.D
        SV.ConcreteId = Me.ConcreteId
        SV.HasConcrete = Me.HasConcrete
        SV.steelbeam = Me.steelbeam
        SV.ParametrizationConcreteSection()
        Return SV
    End Function

    ''' <summary>
    ''' Draws the cross-section. The calls must run in this order: define sets the canvas,
    ''' inputDrawdata sets the geometry, and rendering paints it.
    ''' </summary>
    Public Overrides Sub DrawSection(ByRef illustration As PictureBox,
                                     ByRef graphics As Graphics,
                                     Optional ByVal percentage As Single = 1,
                                     Optional ByVal previousSectionId As Integer = 0,
                                     Optional ByVal isNonPrismatic As Boolean = False)
        SectionGraphics.define(illustration,
                               illustration.BackColor, False, 0)
        If isNonPrismatic = True Then
            Dim D As Single
            Dim SherlockHolmesz As MOD_SteelBeams.SteelBeam
            ' Grout diameter interpolated between the previous section and this one, in the same
            ' way as the area getters.
            D = Project3D.NonHelicalSections(previousSectionId).D + (Me.D - Project3D.NonHelicalSections(previousSectionId).D) * percentage
            ' With isNonPrismatic True, getSteelSection returns a pipe rebuilt with the
            ' interpolated D and tp.
            SherlockHolmesz = getSteelSection(percentage, previousSectionId, True)
            SectionGraphics.inputDrawdata(D, SherlockHolmesz, HasConcrete)
        Else


            SectionGraphics.inputDrawdata(Me.D, steelbeam, HasConcrete)
        End If
        SectionGraphics.rendering(graphics)
    End Sub
    ''' <summary>
    ''' Draws the side elevation over the member length. Grout diameters are converted by ConvDX
    ''' before drawing.
    ''' </summary>
    Public Overrides Sub DrawSide(ByRef illustration As PictureBox,
                                  ByRef graphics As Graphics,
                                  ByRef mybuffer As BufferedGraphics,
                                  ByVal Lall As Single,
                                  ByVal DL As Single,
                                  ByVal Li As Single,
                                  ByVal scaleX As Single,
                                  ByVal scaleY As Single,
                                  ByVal pointofAxis As Single,
                                  Optional ByVal isNonPrismatic As Boolean = False,
                                  Optional ByVal previousSectionId As Integer = 0)

        SideGraphics.define(illustration, illustration.BackColor, True, mybuffer)
        If isNonPrismatic = True Then
            ' Tapered sections pass the previous section's steel and grout diameter so the drawing
            ' can show the transition to this section.
            SideGraphics.inputDrawdata(Lall, DL, Li, Me.D * Project3D.GeneralInfo.ConvDX, steelbeam, Project3D.NonHelicalSections(previousSectionId).getSteelSection(),
                                       pointofAxis,
                                       scaleX,
                                       scaleY,
                                       Project3D.GeneralInfo.ConvDX,
                                       isNonPrismatic,
                                       Project3D.NonHelicalSections(previousSectionId).D * Project3D.GeneralInfo.ConvDX)

        Else
            ' Prismatic sections pass this steel as both ends, with a zero previous grout
            ' diameter.
            SideGraphics.inputDrawdata(Lall, DL, Li, Me.D * Project3D.GeneralInfo.ConvDX, steelbeam, steelbeam,
                                       pointofAxis,
                                       scaleX,
                                       scaleY,
                                       Project3D.GeneralInfo.ConvDX,
                                       False,
                                       0)
        End If

        SideGraphics.draw()

    End Sub
    ''' <summary>
    ''' Writes one NonHelicalSection element with the given ID attribute. ReadFromXML matches
    ''' children by name, so the order of the child elements does not matter to it.
    ''' </summary>
    Public Sub WriteToXML(ByRef x As System.Xml.XmlWriter, ByRef ID As String)

        x.WriteStartElement("NonHelicalSection")
        '    ID of the string
        x.WriteAttributeString("ID", ID)
        '    Section Type
        x.WriteElementString("SectionType", CStr(SectionType))
        x.WriteElementString("UnitSystem", CStr(Project3D.GeneralInfo.UnitSystem))
        '    Name
        x.WriteElementString("Name", Me.Name)
        x.WriteElementString("D", CStr(Me.D))
        '	Concrete material index
        x.WriteElementString("ConcreteId", CStr(Me.ConcreteId))
        ' CStr of a Boolean produces text that ReadFromXML converts back to the flag.
        x.WriteElementString("HasConcrete", CStr(Me.HasConcrete))
        '	Steel Beam
        Call SteelBeamToXML(x, "SteelBeam", Me.steelbeam, "SteelBeamSection")
        '    Write end element
        x.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Reads the known child elements by name and ignores the others. Fields without an element
    ''' keep their current values. Text is converted implicitly into Single, Integer and Boolean.
    ''' The concrete mirror is rebuilt last, from the values that were read.
    ''' </summary>
    Public Sub ReadFromXML(ByRef xL As System.Xml.XmlNode)
        For Each k As System.Xml.XmlNode In xL.ChildNodes
            Select Case k.LocalName
                Case "Name"
                    Me.Name = k.InnerText
                Case "D"
                    Me.D = k.InnerText
                Case "ConcreteId"
                    Me.ConcreteId = k.InnerText
                Case "HasConcrete"
                    Me.HasConcrete = k.InnerText
                Case "SteelBeamSection"
                    Call SteelBeamFromXML(k, "SteelBeam", Me.steelbeam)
            End Select
        Next
        ParametrizationConcreteSection()
    End Sub
    ''' <summary>
    ''' Builds a fresh single-beam ConcreteSection of Type 9 from the current fields, with H taken
    ''' from the grout diameter. ParametrizationFromConcreteSection later reads the beam back from
    ''' SteelBMS(0), so this section's beam must be the only entry.
    ''' </summary>
    Public Sub ParametrizationConcreteSection()
        SectionConcreteSection = New MOD_ConcreteSections.ConcreteSection(1)
        SectionConcreteSection.Name = Me.Name
        SectionConcreteSection.Type = 9
        SectionConcreteSection.ConcMatIndex = Me.ConcreteId
        SectionConcreteSection.H = Me.D
        SectionConcreteSection.HasSteelBeams = True
        SectionConcreteSection.SteelSecHasConc = Me.HasConcrete
        SectionConcreteSection.SteelBMS.Clear()
        Dim positionedSteelbeam As MOD_ConcreteSections.PositionedSteelBeam

        positionedSteelbeam = New MOD_ConcreteSections.PositionedSteelBeam()
        positionedSteelbeam.BM = Me.steelbeam

        SectionConcreteSection.SteelBMS.Add(positionedSteelbeam)

    End Sub

    ''' <summary>
    ''' Reverse of ParametrizationConcreteSection: it loads the fields from a concrete section,
    ''' copies that section into SectionConcreteSection and takes its first steel beam.
    ''' SectionConcreteSection must already exist, which the constructor ensures.
    ''' </summary>
    Friend Sub ParametrizationFromConcreteSection(ByRef concretesection As MOD_ConcreteSections.ConcreteSection)
        Me.Name = concretesection.Name
        Me.D = concretesection.H
        Me.HasConcrete = concretesection.SteelSecHasConc
        Me.ConcreteId = concretesection.ConcMatIndex
        concretesection.Copy(Me.SectionConcreteSection)
        steelbeam = concretesection.SteelBMS(0).BM
        ' Sets the concrete section's material strengths from the project's concrete and rebar
        ' lists.
        SectionConcreteSection.SetFcFy(Project3D.Concrete, Project3D.RebarSteel)
        ' A zero steel E falls back to the first project steel, so the E ratios in getA stay
        ' defined.
        If steelbeam.E = 0 Then steelbeam.E = Project3D.Steel(0).E
    End Sub
    ''' <summary>
    ''' Sets the fields directly from a wizard, with the same fallback for a zero E.
    ''' SectionConcreteSection is left as it was, so ParametrizationConcreteSection has to run
    ''' afterwards for it to match these values.
    ''' </summary>
    Friend Sub WizardInput(H, ConcMatindex, BM, HasConcB)
        Me.D = H
        Me.ConcreteId = ConcMatindex
        Me.HasConcrete = HasConcB
        Me.steelbeam = BM
        If steelbeam.E = 0 Then steelbeam.E = Project3D.Steel(0).E
    End Sub
    ''' <summary>
    ''' When tapered, returns a rescaled copy, leaving the stored mirror unchanged. Otherwise it
    ''' returns the stored object itself, so changes made by the caller affect this section.
    ''' </summary>
    Public Function getConcreteSection(Optional istappered = False,
                                       Optional ByVal percentage = 1)
        If CBool(istappered) Then

            Dim scSection As New MOD_ConcreteSections.ConcreteSection(1)

            Me.SectionConcreteSection.Copy(scSection)
            scSection = scSection.RescaleSection(percentage, False)

            Return scSection
        Else
            Return Me.SectionConcreteSection
        End If

    End Function

    ''' <summary>
    ''' Returns this steel beam, or a pipe rebuilt from interpolated D and tp. A percentage other
    ''' than 1 alone selects the rebuild, using section 0 as the previous section by default. The
    ''' formula -p*(prev-this)+prev equals the interpolation used by the other getters.
    ''' </summary>
    Public Function getSteelSection(Optional ByVal percentage As Single = 1,
                                      Optional ByVal previousSectionId As Integer = 0,
                                      Optional ByVal isNonPrismatic As Boolean = False)
        If isNonPrismatic = True Or percentage <> 1 Then
            Dim SherlockHolmesz As MOD_SteelBeams.SteelBeam
            SherlockHolmesz = steelbeam

            Dim D As Single
            Dim TP As Single
            D = -percentage * (Project3D.NonHelicalSections(previousSectionId).getSteelSection.D - steelbeam.D) + Project3D.NonHelicalSections(previousSectionId).getSteelSection.D
            TP = -percentage * (Project3D.NonHelicalSections(previousSectionId).getSteelSection.tp - steelbeam.tP) + Project3D.NonHelicalSections(previousSectionId).getSteelSection.tp
            InterfaceAdditionalFunctions.CalculateSteelbeamPipe(SherlockHolmesz, D, TP)
            Return SherlockHolmesz
        Else
            Return steelbeam
        End If

    End Function

    Function isInternal()
        If HasConcrete Then
            If steelbeam.Type = 0 Then
                If D > steelbeam.D And D > steelbeam.bf Then
                    Return True
                Else
                    Return False
                End If
            Else
                If D > steelbeam.D Then
                    Return True
                Else
                    Return False
                End If
            End If
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Converts the steel dimensions and the grout diameter. The concrete mirror is rebuilt
    ''' afterwards because its H copies D.
    ''' </summary>
    Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean)
        ModMain.ModifyUnits_SteelBeam(steelbeam, U, DoRound)
        D *= U.Dx
        ParametrizationConcreteSection()
    End Sub

    Function getSteelBeamType()
        Return steelbeam.Type
    End Function

    ''' <summary>
    ''' Returns one text cell chosen by Type: 0 is the label, 1 the shape name, 2 the dimension
    ''' header and 3 the dimension string. Any other Type leaves output unassigned. Steel types
    ''' other than 0 and 2 are described as pipes. D2 and Tp2 appear only for the tampered pipe.
    ''' </summary>
    Public Function quickSummary(Type As Integer,
                                 Optional ByVal istampered As Boolean = False,
                                 Optional ByRef D2 As Single = 0,
                                 Optional ByRef Tp2 As Single = 0)
        Dim oUnitD As String
        oUnitD = Project3D.GeneralInfo.UnitD
        Dim output As String
        If Type = 0 Then
            output = " Section "
        ElseIf Type = 1 Then
            If Me.steelbeam.Type = 0 Then
                output = " Steel I beam"
            ElseIf Me.steelbeam.Type = 2 Then
                output = " Steel Hollow Square"
            Else

                If istampered = True Then
                    output = " Tampered Steel Pipe"
                Else
                    output = " Steel Pipe"
                End If

            End If


        ElseIf Type = 2 Then

            output = "Section Dimensions"
        ElseIf Type = 3 Then
            If Me.steelbeam.Type = 0 Then
                output = "H=" + CStr(Me.steelbeam.D) + oUnitD + ", " +
                         "bf=" + CStr(Me.steelbeam.bf) + oUnitD + "," +
                         "tf=" + CStr(Me.steelbeam.tf) + oUnitD + "," +
                         "tw=" + CStr(Me.steelbeam.tw) + oUnitD
            ElseIf Me.steelbeam.Type = 2 Then

                output = "D=" + CStr(Me.steelbeam.D) + oUnitD + ", " +
                         "tp=" + CStr(Me.steelbeam.tP) + oUnitD

            Else
                If istampered = True Then
                    output = "Dp1=" + CStr(Me.steelbeam.D) + oUnitD + ", " + "tp1=" + CStr(Me.steelbeam.tP) + oUnitD + "Dp2=" + CStr(D2) + oUnitD + ", " + "tp2=" + CStr(Tp2) + oUnitD

                Else
                    output = "Dp=" + CStr(Me.steelbeam.D) + oUnitD + ", " + "tp=" + CStr(Me.steelbeam.tP) + oUnitD

                End If

            End If
        End If
        Return output
    End Function
    ''' <summary>
    ''' Returns a 3x2 array of label and value rows: shape, dimensions and grouting. Steel types
    ''' follow the same mapping as quickSummary.
    ''' </summary>
    Public Overrides Function getSectionDescription(Optional ByVal istampered As Boolean = False,
                                                    Optional ByRef D2 As Single = 0,
                                                     Optional ByRef Tp2 As Single = 0)
        Dim output(2, 1) As String
        Dim oUnitD As String
        output(0, 0) = " Section Shape"
        oUnitD = Project3D.GeneralInfo.UnitD


        If Me.steelbeam.Type = 0 Then
            output(0, 1) = " Steel I beam section"
            output(1, 0) = "Section Dimensions"
            output(1, 1) = "H=" + CStr(Me.steelbeam.D) + oUnitD + ", " +
                         "bf=" + CStr(Me.steelbeam.bf) + oUnitD + "," +
                         "tf=" + CStr(Me.steelbeam.tf) + oUnitD + "," +
                         "tw=" + CStr(Me.steelbeam.tw) + oUnitD
        ElseIf Me.steelbeam.Type = 2 Then
            output(0, 1) = " Steel Hollow Square section"
            output(1, 0) = "Section Dimensions"
            output(1, 1) = "D=" + CStr(Me.steelbeam.D) + oUnitD + ", " +
                         "tp=" + CStr(Me.steelbeam.tP) + oUnitD

        Else
            If istampered = True Then
                output(0, 1) = " Tampered Steel Pipe Section"
                output(1, 0) = "Section Dimensions"
                output(1, 1) = "Dp1=" + CStr(Me.steelbeam.D) + oUnitD + ", " + "tp1=" + CStr(Me.steelbeam.tP) + oUnitD + "Dp2=" + CStr(D2) + oUnitD + ", " + "tp2=" + CStr(Tp2) + oUnitD

            Else
                output(0, 1) = " Steel Pipe Section"
                output(1, 0) = "Section Dimensions"
                output(1, 1) = "Dp=" + CStr(Me.steelbeam.D) + oUnitD + ", " + "tp=" + CStr(Me.steelbeam.tP) + oUnitD

            End If

        End If
        output(2, 0) = "Section Grouting"
        ' Grout is reported only when HasConcrete is True and D is positive.
        If Me.HasConcrete And Me.D > 0 Then
            output(2, 1) = "Dgrout=" + CStr(Me.D) + oUnitD
        Else
            output(2, 1) = "No grouting"
        End If

        Return output
    End Function

    Public Sub rotatePoint(ByRef x As Object, ByRef y As Object, ByRef z As Object, xc As Object, yc As Object, zc As Object, thetax As Object, thetay As Object, thetaz As Object)
        'returns global coordinates of a point in global coordinat system the input
        'x,y,z are  coordinates of a point in a cylindrical system coinciding with
        'the global cartesian coordinate system of the point xc,yc,zc. the ration
        'of the cylindrical system is thetay,thetaz, and theta x is equal to zero
        'if xc,yc,zc=0,0,0 then the point is referred in the input coordinate system
        Dim dummy, dummy2 As Single

        ' Rotations are applied about the centre point in radians, in the order z, then x, then y,
        ' and each is skipped when its angle is 0. For example, x=1, y=0, z=0 at the origin with
        ' thetaz=π/2 ends at x≈0, y=1.
        x -= xc
        y -= yc
        z -= zc

        If (thetaz) <> 0 Then
            dummy = x * Math.Cos(thetaz) - y * Math.Sin(thetaz)
            dummy2 = x * Math.Sin(thetaz) + y * Math.Cos(thetaz)
            x = dummy
            y = dummy2
        End If

        If (thetax) <> 0 Then
            dummy2 = y * Math.Cos(thetax) - z * Math.Sin(thetax)
            dummy = y * Math.Sin(thetax) + z * Math.Cos(thetax)
            z = dummy
            y = dummy2
        End If

        If (thetay) <> 0 Then
            dummy = z * Math.Cos(thetay) - x * Math.Sin(thetay)
            dummy2 = z * Math.Sin(thetay) + x * Math.Cos(thetay)
            x = dummy2
            z = dummy
        End If
        x = x + xc
        y = y + yc
        z = z + zc
    End Sub
    Public Function getMass()
        Dim output As Double
        ' Weight of the grout disc, when grouted, plus the steel area, divided by water unit weight
        ' times ConvG. Example: D=0.5, concrete g=24, steel A=0.01, steel g=78.5, water g=10 and
        ' ConvG=1 give (4.712+0.785)/10 ≈ 0.55.
        If HasConcrete Then output = (Math.PI * (Me.D ^ 2) / 4) * Project3D.Concrete(ConcreteId).g
        ' The steel unit weight always comes from Project3D.Steel(0), whatever this section's beam
        ' is.
        output = output + Project3D.Steel(0).g * steelbeam.A
        Return output / (Project3D.DesignSections(0).Water(0).g * Project3D.DesignSections(0).ProjectInfo.ConvG)
    End Function
End Class
End Namespace
