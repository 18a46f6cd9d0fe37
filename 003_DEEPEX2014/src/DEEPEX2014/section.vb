Namespace DEEPEX2014
''' <summary>
''' Base section whose input routines have empty bodies and whose property getters return 0; a
''' derived section that doesn't override a routine therefore ignores that call.
''' </summary>
Public Class Section
    ''' <summary>
    ''' Largest outer dimension of the section, set by each derived input routine and returned by
    ''' diameter.
    ''' </summary>
    Friend d As Single
    Friend d_x As Single
    Friend d_y As Single
    Friend EI As Double
    Friend SteelSections As New List(Of MOD_SteelBeams.SteelBeam)
    Friend hassteelbeams As Boolean
    Sub New()
    End Sub
    ''' <summary>
    ''' Declared Overridable Shadows, so derived classes use Overrides to give each input routine a
    ''' body.
    ''' </summary>
    Overridable Shadows Sub inputElastic(ID, Area, youngmodulus, Iy, Iz, mass, D, Optional Dy = 0)

    End Sub
    Overridable Shadows Sub inputSteelPipe(steelid, ConfconcId, ConcId, Din, Dout, Es, Optional Dgrout = 0, Optional Ec = 0, Optional Dexternal = 0, Optional hexternal = 0)

    End Sub
    Overridable Shadows Sub inputSteelIbeam(steelid, ConfconcId, concId, bf, tf, H, tw, Es, J, Optional Dgrout = 0, Optional Ec = 0)

    End Sub
    Overridable Shadows Sub inputSteelHollowSquare(steelid, ConfconcId, concId, b, t, Es, Optional Dgrout = 0, Optional Ec = 0, Optional Dexternal = 0, Optional hexternal = 0)

    End Sub
    Overridable Shadows Sub inputSteelSolidSquare(steelid, concId, b, Es, Optional Dgrout = 0, Optional Ec = 0, Optional Dexternal = 0, Optional hexternal = 0)

    End Sub
    Overridable Shadows Sub inputConcreteCircular(ConfinedConcreteID, UnconfinedConcreteID, steelId, D, hc, numbars, bararea, Ec)

    End Sub
    Overridable Shadows Sub inputConcreteRectangular(ConfinedConcreteID, UnconfinedConcreteID, steelId, h, b, hc, numbarsx, numbarsy, barArea, Ec)

    End Sub
    Overridable Shadows Sub inputConcreteCircularHollow(ConfinedConcreteID, UnconfinedConcreteID, steelId, Di, Dout, hc, numbars, bararea, Ec)

    End Sub

    Overridable Sub InputIbeam(mattag, Bf, H, tw, tf, Es, J)

    End Sub

    Overridable Sub InputHS(mattag, B, H, t, Es)

    End Sub

    Overridable Sub InputPipe(mattag, Dpipe, tpipe, Es)

    End Sub
    Overridable Sub elementRecorder(id, nodei, nodej)

    End Sub
    Overridable Sub elementRecorder3D(id, nodei, nodej, geotrid)

    End Sub

    Overridable Sub SectionRecorder(id)


    End Sub

    Function diameter()
        Return d
    End Function
    ''' <summary>
    ''' getIy, getIz, getA and getE all return 0 unless a derived class overrides them.
    ''' </summary>
    Overridable Function getIy()
        Return 0
    End Function
    Overridable Function getIz()
        Return 0
    End Function
    Overridable Function getA()
        Return 0
    End Function
    Overridable Function getE()
        Return 0
    End Function

End Class

End Namespace 
Namespace DEEPEX2014
Public Class steelIbeam
    Inherits InelasticSection
    ''' <summary>
    ''' Torsional stiffness built up in inputSteelIbeam and written by SectionRecorder; if
    ''' SectionRecorder runs first, it writes the Single default of 0.
    ''' </summary>
    Private GJ As Single

    Sub New()

    End Sub
    Overrides Sub inputSteelIbeam(steelid, ConfconcId, concId, bf, tf, H, tw, Es, J, Optional Dgrout = 0, Optional Ec = 0)

        ' The grout diameter counts as the outer size only when it exceeds the flange width.
        d = Math.Max(bf, Dgrout)

        GJ = Es / 1.6 * J

        ' The top flange spans H/2-tf to H/2 and the bottom flange mirrors it, both across the
        ' full width bf; the web fills the gap between them with width tw. For example, with H=0.4
        ' and tf=0.02, the flanges cover 0.18..0.2 and -0.2..-0.18 and the web covers -0.18..0.18,
        ' so no patches overlap.
        InputSqPatch(steelid, 10, 20, H / 2 - tf, -bf / 2, H / 2, bf / 2)
        InputSqPatch(steelid, 10, 20, -H / 2, -bf / 2, -H / 2 + tf, bf / 2)
        InputSqPatch(steelid, 20, 10, -H / 2 + tf, -tw / 2, H / 2 - tf, tw / 2)
        ' The grout disk is centered on the origin and uses concId. Its full circle term pi*D^4/64
        ' is added to GJ, scaled by Ec/1.4.
        If Dgrout > 0 Then
            InputCirPatch(concId, 15, 10, 0, 0, 0, Dgrout / 2)
            GJ = GJ + Ec / 1.4 * (Math.PI * Dgrout ^ 4 / 64)
        End If

    End Sub

    Overrides Sub SectionRecorder(id)
        PrintSection(id, GJ)
    End Sub

    ''' <summary>
    ''' Same line as elementRecorder except that geotrid replaces the literal 1 at the end;
    ''' sectionid comes from the inherited class.
    ''' </summary>
    Public Overrides Sub elementRecorder3D(id, nodei, nodej, geotrid)
        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " " & geotrid)
    End Sub
    Public Overrides Sub elementRecorder(id, nodei, nodej)
        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " 1")
    End Sub
End Class
End Namespace 
Namespace DEEPEX2014
Public Class SteelPipe
    Inherits InelasticSection
    Private GJ As Single

    Sub New()

    End Sub
    Overrides Sub inputSteelPipe(steelid, ConfconcId, concid, Din, Dout, Es, Optional Dgrout = 0, Optional Ec = 0, Optional Dexternal = 0, Optional hexternal = 0)
        ' Example: Dout=0.4, Dgrout=0.5 and no casing give d=0.5.
        d = Math.Max(Math.Max(Dout, Dgrout), Dexternal)
        ' The steel wall is a ring between radii Din/2 and Dout/2.
        InputCirPatch(steelid, 20, 10, 0, 0, Din / 2, Dout / 2)
        GJ = Es / 1.6 * (Math.PI * Dout ^ 4 / 64 - Math.PI * Din ^ 4 / 64)

        ' Grout no wider than the pipe becomes a solid confined disk of radius Dgrout/2.
        If Dgrout > 0 Then
            If Dgrout <= Dout Then
                InputCirPatch(ConfconcId, 15, 10, 0, 0, 0, Dgrout / 2)
            End If
            ' Wider grout is split: a confined core inside Din/2 and an unconfined ring from
            ' Dout/2 to Dgrout/2, with the steel wall between them.
            If Dgrout > Dout Then
                InputCirPatch(ConfconcId, 20, 20, 0, 0, 0, Din / 2)
                InputCirPatch(concid, 20, 10, 0, 0, Dout / 2, Dgrout / 2)
            End If
            ' In both grout cases GJ gains the full disk term for Dgrout, not just the patches
            ' actually placed.
            GJ = GJ + Ec / 1.4 * (Math.PI * Dgrout ^ 4 / 64)
        End If

        ' The external casing is a steel ring of thickness hexternal at the outer radius. Example:
        ' Dexternal=0.6 and hexternal=0.01 give a ring from radius 0.29 to 0.3, and GJ uses an
        ' inner diameter of 0.58.
        If Dexternal > 0 Then
            InputCirPatch(steelid, 15, 3, 0, 0, Dexternal / 2 - hexternal, Dexternal / 2)
            GJ = GJ + Es / 1.6 * (Math.PI * Dexternal ^ 4 / 64 - Math.PI * (Dexternal - 2 * hexternal) ^ 4 / 64)
        End If
    End Sub

    Overrides Sub SectionRecorder(id)
        PrintSection(id, GJ)
    End Sub

    Public Overrides Sub elementRecorder3D(id, nodei, nodej, geotrid)
        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " " & geotrid)
    End Sub
    Public Overrides Sub elementRecorder(id, nodei, nodej)
        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " 1")
    End Sub
End Class
End Namespace 
Namespace DEEPEX2014
Public Class SteelSolidSquare
    Inherits InelasticSection
    Private GJ As Single

    Sub New()

    End Sub
    Overrides Sub inputSteelSolidSquare(steelid, concid, b, Es, Optional Dgrout = 0, Optional Ec = 0, Optional Dexternal = 0, Optional hexternal = 0)
        d = Math.Max(Math.Max(b, Dgrout), Dexternal)
        InputSqPatch(steelid, 20, 20, -b / 2, -b / 2, b / 2, b / 2)
        ' 2.25*(b/2)^4 equals about 0.1406*b^4.
        GJ = Es / 1.6 * (2.25 * (b / 2) ^ 4)
        If Dgrout > 0 Then
            ' Grout of diameter up to sqrt(2)*b, the square's diagonal, adds no patch and no
            ' stiffness. Above that, a ring runs from half the diagonal to Dgrout/2. Example:
            ' b=0.1 and Dgrout=0.3 give a ring from radius 0.0707 to 0.15, and GJ uses
            ' (0.3-0.1414)^4.
            If Dgrout <= b Then
            ElseIf Dgrout > Math.Sqrt(2) * b Then
                InputCirPatch(concid, 20, 10, 0, 0, Math.Sqrt(2) * b / 2, Dgrout / 2)
                GJ = GJ + Ec / 1.4 * (Math.PI * (Dgrout - Math.Sqrt(2) * b) ^ 4 / 64)
            End If
        End If
        If Dexternal > 0 Then
            InputCirPatch(steelid, 15, 10, 0, 0, Dexternal / 2 - hexternal, Dexternal / 2)
            GJ = GJ + Es / 1.6 * (Math.PI * Dexternal ^ 4 / 64 - Math.PI * (Dexternal - 2 * hexternal) ^ 4 / 64)
        End If
    End Sub

    Overrides Sub SectionRecorder(id)
        PrintSection(id, GJ)
    End Sub

    Public Overrides Sub elementRecorder3D(id, nodei, nodej, geotrid)
        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " " & geotrid)
    End Sub
    Public Overrides Sub elementRecorder(id, nodei, nodej)
        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " 1")
    End Sub
End Class
End Namespace 
Namespace DEEPEX2014
Class elementResults
    'Element results class
    Public Sub New()

    End Sub
End Class
End Namespace 
Namespace DEEPEX2014
''' <summary>
''' The fields have no declared type, so each is Object and holds whatever is assigned to it.
''' </summary>
Class nodeResults
    'Node results class
    Public x, z, id, ux, uz, ry, PYspringForce, QZspringforce
    Public Sub New()

    End Sub
End Class
End Namespace 
