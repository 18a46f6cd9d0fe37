Namespace DEEPEX2014
''' <summary>
''' The structural steel design codes: their names and the factors that the beam, wale, support,
''' tieback and bolt checks read. SteelCodes holds them by index; the index is what the design
''' sections store and what Analyze_SteelBeamComb dispatches on.
''' </summary>
Public Module MOD_SteelCodes

    Public SteelCodes() As Steel_Code

    Public Class Steel_Code
        Public Name As String
        ''' <summary>Position of the code in SteelCodes.</summary>
        Public Index As Integer
        ''' <summary>Allowable-stress (service) code: loads enter unfactored.</summary>
        Public IsService As Boolean
        ''' <summary>An Eurocode 3 variant: checked with the EC3 routines under its own partial factors.</summary>
        Public IsEC3code As Boolean
        ''' <summary>Axial factor: allowable ratio (ASD) or resistance factor (LRFD) on Fy.</summary>
        Public Ra As Double
        ''' <summary>Bending factors about the strong and weak axes.</summary>
        Public RbX As Double
        Public RbY As Double
        ''' <summary>Shear factor: shear capacity = web area * Rv * Fy.</summary>
        Public Rv As Double
        ''' <summary>Tieback tendon factor on the ultimate (or yield) strength.</summary>
        Public Rtb As Double
        ''' <summary>Tieback factor for high-strength tendons (Fy above 120 MPa), on their full strength.</summary>
        Public RtbFULT As Double
        ''' <summary>The code checks steel-concrete composite (filled) wall sections.</summary>
        Public HasCompositeCheck As Boolean
        ''' <summary>Load factor on dead loads (1 for allowable-stress codes).</summary>
        Public LF_DL As Double = 1
        ''' <summary>Partial factors of EC3-like codes: cross-section, member stability, net section and bolts.</summary>
        Public GammaM0 As Double = 1
        Public GammaM1 As Double = 1
        Public GammaM2 As Double = 1.25
        ''' <summary>EC3 annex interaction: 0 both methods (worse governs), 1 method 1, 2 method 2.</summary>
        Public InteractionMethod As Integer = 0
        ''' <summary>Sheet piles are checked by the SteelWorld program rather than by this code.</summary>
        Public UsesSteelWorld As Boolean
        Public HasAllowableTiebackProfile As Boolean
        Public TiebackAllTensionProfile As Steel_AllowableTensionProfile

        ''' <summary>Load and resistance factor code (factored loads), the opposite of IsService.</summary>
        Public ReadOnly Property IsLRFD As Boolean
            Get
                Return Not IsService
            End Get
        End Property

        Public Sub New()
        End Sub
        Public Sub New(ByVal Name As String, ByVal Index As Integer)
            Me.Name = Name
            Me.Index = Index
        End Sub

        ''' <summary>Allowable-stress factors (AISC ASD: 0.6Fy tension, 0.66Fy/0.75Fy bending, 0.4Fy shear).</summary>
        Friend Sub SetAllowable(Optional ByVal pRa As Double = 0.6, Optional ByVal pRbx As Double = 0.66, Optional ByVal pRby As Double = 0.75, Optional ByVal pRv As Double = 0.4, Optional ByVal pRtb As Double = 0.6)
            IsService = True
            Ra = pRa : RbX = pRbx : RbY = pRby : Rv = pRv : Rtb = pRtb : RtbFULT = pRtb
            LF_DL = 1
        End Sub
        ''' <summary>Load and resistance factor design: phi factors, factored dead load.</summary>
        Friend Sub SetLRFD(ByVal phi As Double, ByVal phiB As Double, ByVal pRv As Double, ByVal pRtb As Double, ByVal lfDL As Double)
            IsService = False
            Ra = phi : RbX = phiB : RbY = phiB : Rv = pRv : Rtb = pRtb : RtbFULT = pRtb
            LF_DL = lfDL
        End Sub
        ''' <summary>Eurocode 3 partial factors: resistances divided by gammaM, shear fy/(sqrt3 gammaM0).</summary>
        Friend Sub SetEC3(ByVal gM0 As Double, ByVal gM1 As Double, ByVal gM2 As Double, ByVal gTieback As Double, Optional ByVal lfDL As Double = 1.35)
            IsService = False
            IsEC3code = True
            GammaM0 = gM0 : GammaM1 = gM1 : GammaM2 = gM2
            Ra = 1 / gM0 : RbX = 1 / gM0 : RbY = 1 / gM0
            Rv = 1 / (Math.Sqrt(3) * gM0)
            Rtb = 1 / gTieback
            RtbFULT = Rtb
            HasCompositeCheck = True
            LF_DL = lfDL
        End Sub
    End Class

    ''' <summary>
    ''' Fills C with every code, index by index, in the order that the design sections store and
    ''' Analyze_SteelBeamComb dispatches on.
    ''' </summary>
    Public Sub Set_SteelDesign_Codes(ByRef C() As Steel_Code)
        ReDim C(37)
        For i As Integer = 0 To 37
            C(i) = New Steel_Code("", i)
        Next
        C(0).Name = "ASD 1989" : C(0).SetAllowable()
        C(1).Name = "LRFD 2nd Edition 1997" : C(1).SetLRFD(0.9, 0.9, 0.54, 0.9, 1.2)
        C(2).Name = "LRFD 3rd Edition 2003" : C(2).SetLRFD(0.9, 0.9, 0.54, 0.9, 1.2)
        C(3).Name = "AASHTO 2000 Service Design" : C(3).SetAllowable(0.55, 0.55, 0.55, 0.33, 0.6)
        C(4).Name = "AASHTO 2000 Strength Design" : C(4).SetLRFD(0.9, 1.0, 0.58, 0.9, 1.25)
        C(5).Name = "EC3 2005" : C(5).SetEC3(1.0, 1.0, 1.25, 1.15)
        C(6).Name = "LRFD 13th Edition 2005" : C(6).SetLRFD(0.9, 0.9, 0.54, 0.9, 1.2)
        ' 7 to 11: Eurocode 3 with the partial factors of national annexes
        C(7).Name = "EC3 2005 (gM0=1.10)" : C(7).SetEC3(1.1, 1.1, 1.25, 1.15)
        C(8).Name = "EC3 2005 (gM0=1.05)" : C(8).SetEC3(1.05, 1.05, 1.25, 1.15)
        C(9).Name = "EC3 2005 (gM1=1.10)" : C(9).SetEC3(1.0, 1.1, 1.25, 1.15)
        C(10).Name = "EC3 2005 (gM2=1.30)" : C(10).SetEC3(1.0, 1.0, 1.3, 1.15)
        C(11).Name = "EC3 2005 (Service)" : C(11).SetEC3(1.0, 1.0, 1.0, 1.0, 1.0)
        C(11).IsService = True
        C(12).Name = "EC3 NTC 2008 (Italy)" : C(12).SetEC3(1.05, 1.05, 1.25, 1.15)
        C(13).Name = "EC3 NTC 2018 (Italy)" : C(13).SetEC3(1.05, 1.05, 1.25, 1.15)
        C(14).Name = "EC3 EN 1993-1-1 (Greece)" : C(14).SetEC3(1.0, 1.0, 1.25, 1.15)
        C(15).Name = "EC3 EN 1993-1-1 (United Kingdom)" : C(15).SetEC3(1.0, 1.0, 1.1, 1.15)
        C(16).Name = "EC3 EN 1993-1-1 (France)" : C(16).SetEC3(1.0, 1.0, 1.25, 1.15)
        C(17).Name = "EC3 EN 1993-1-1 (Spain)" : C(17).SetEC3(1.05, 1.05, 1.25, 1.15)
        C(18).Name = "EC3 EN 1993-1-1 (Netherlands)" : C(18).SetEC3(1.0, 1.0, 1.25, 1.15)
        C(19).Name = "EC3 EN 1993-1-1 (Belgium)" : C(19).SetEC3(1.0, 1.0, 1.25, 1.15)
        C(20).Name = "EC3 EN 1993-1-1 (Poland)" : C(20).SetEC3(1.0, 1.0, 1.25, 1.15)
        C(21).Name = "EC3 EN 1993-1-1 (Germany)" : C(21).SetEC3(1.0, 1.1, 1.25, 1.15)
        C(22).Name = "EC3 EN 1993-5 (Sheet piles)" : C(22).SetEC3(1.0, 1.1, 1.25, 1.15)
        C(23).Name = "EC3 EN 1993-1-1 (Cyprus)" : C(23).SetEC3(1.0, 1.0, 1.25, 1.15)
        C(24).Name = "ANSI/AISC 360-10" : C(24).SetLRFD(0.9, 0.9, 0.6, 0.9, 1.2)
        C(25).Name = "AISC 360-10 ALL." : C(25).SetAllowable(1 / 1.67, 1 / 1.67, 1 / 1.67, 0.6 / 1.5, 0.6)
        C(26).Name = "BS5950" : C(26).SetLRFD(1.0, 1.0, 0.6, 0.87, 1.4)
        C(26).GammaM0 = 1.0 : C(26).GammaM1 = 1.0
        C(27).Name = "AS/NZS 4100" : C(27).SetLRFD(0.9, 0.9, 0.54, 0.9, 1.2)
        ' Chinese code: tieback tendons take the allowable tension profile of the code
        C(28).Name = "GB 50017 (China)" : C(28).SetLRFD(1 / 1.087, 1 / 1.087, 0.58 / 1.087, 1 / 1.4, 1.3)
        C(28).HasAllowableTiebackProfile = True
        C(28).TiebackAllTensionProfile = New Steel_AllowableTensionProfile
        C(28).TiebackAllTensionProfile.SetCNprofile()
        C(29).Name = "ANSI/AISC 360-16" : C(29).SetLRFD(0.9, 0.9, 0.6, 0.9, 1.2)
        C(30).Name = "AISC 360-16 ALL." : C(30).SetAllowable(1 / 1.67, 1 / 1.67, 1 / 1.67, 0.6 / 1.5, 0.6)
        C(31).Name = "AASHTO 9th LRFD" : C(31).SetLRFD(0.95, 1.0, 0.6, 0.9, 1.25)
        C(32).Name = "HK2021" : C(32).SetEC3(1.0, 1.0, 1.1, 1.15, 1.4)
        C(32).IsEC3code = False
        C(33).Name = "CSA S16-19" : C(33).SetLRFD(0.9, 0.9, 0.6, 0.9, 1.25)
        C(34).Name = "IS800: 2007" : C(34).SetEC3(1.1, 1.1, 1.25, 1.15, 1.5)
        C(34).IsEC3code = False
        C(35).Name = "AREMA 2021 ALL" : C(35).SetAllowable(0.55, 0.55, 0.55, 0.35, 0.6)
        C(36).Name = "AISC 360-22" : C(36).SetLRFD(0.9, 0.9, 0.6, 0.9, 1.2)
        C(37).Name = "AISC 360-22 ALL." : C(37).SetAllowable(1 / 1.67, 1 / 1.67, 1 / 1.67, 0.6 / 1.5, 0.6)
        ' AISC 360 chapter I and EN 1994 (with the EC3 codes) check filled composite sections
        For Each i As Integer In {24, 25, 29, 30, 36, 37}
            C(i).HasCompositeCheck = True
        Next
    End Sub

End Module
End Namespace
