Option Explicit On
Option Strict On

Imports System.Math
Imports MathNet.Numerics
Imports Newtonsoft.Json.Linq

Namespace DEEPEX2014
Partial Module MOD_Helical



    ''' <summary>
    ''' Appends four anchors after any existing entries and never removes any. Values are written in
    ''' inches, kips and ksi and are converted only when MyU is not 1.
    ''' </summary>
    Public Sub ImportRamJack_HelicalAnchors(ByRef H() As Helical_Anchor, ByVal MyU As Integer)

        ' Import Helical Pile Data from Ramjack
        ' Data Modified to give Ty as the maximum reaction that can be achieved given pile strength
        ' Then K is modified to match T and Ty' to yield that load
        ' This is now only to confirm preliminary values of allowable bearing (Tn = 2fs.Ahelix-eff)

        Dim i As Integer, sz As Integer = -1

        ' A Nothing array gives -1 here, so the first new entry lands at index 0.
        If (H Is Nothing) Then sz = -1 Else sz = H.GetUpperBound(0)

        sz = sz + 1

        ' Copy Original Pales And Pile Types into larger arrays
        Dim i0 As Integer = sz
        ' Preserve keeps the existing entries. The grown slot is Nothing until it is assigned
        ' below.
        ReDim Preserve H(sz)

        ' The slot must get a new object before any field is set, or the field writes fail on
        ' Nothing.
        H(sz) = New Helical_Anchor
        H(sz).Name = "Shaft 2-3/8 x 12 inch helix"
        H(sz).MAN = "RAM JACK"
        H(sz).WEB = "www.ramjack.com"
        H(sz).TEL = "Not specified"

        H(sz).Dp = 2.375 '(in)
        H(sz).Tp = 0.19 '(in)
        H(sz).A = 1.304 '(in^2)
        H(sz).Fy = 60 '(ksi)
        H(sz).Fu = 80 '(ksi)
        H(sz).I = 0.784 '(in^4)
        H(sz).Sxx = 0.66 '(in^3)
        H(sz).Zxx = 0.909 '(in^3)
        H(sz).r = 0.755 '(in)
        H(sz).J = 1.568 '(in^4)

        H(sz).Ty = 4.13 '(kip) Ty' for this profile --->> SQRT(T/kT)
        H(sz).Tplastic = 4.47 '(kip)  "Tplastic" modified Jan 23rd 2018 
        H(sz).Qshaft = 43.5 '(kips)


        H(sz).MyPlates.Add(New Helical_Plate)
        H(sz).MyPlates(0) = New Helical_Plate
        H(sz).UseDifferentPlates = False 'For F end Plate and Helix

        H(sz).MyPlates(0).Dh = 12 '(in)
        H(sz).MyPlates(0).Th = 0.375 '(in)
        H(sz).MyPlates(0).AhelixEffective = 0.755 '(in2)
        H(sz).MyPlates(0).Qs = 87 'Shear area (kips) If Ahelix = Ahelix-effective
        H(sz).MyPlates(0).QsAll = 43.5 '(kips)

        ' This Section Below was added Jan 23rd 2018
        H(sz).MyPlates(0).S = 3.0 * H(sz).MyPlates(0).Dh / 12.0

        H(sz).kT = 10 ' = T/Ty'^2 (perhaps simply k'
        H(sz).TorqueRating = 4.0  '(kip.ft) -based on standard Ramjack quoted Torque ratings


        ' Add for a shaft with 2-7/8" diameter and 3/16" thickness
        sz = sz + 1

        'Copy Original Pales And Pile Types into larger arrays
        ReDim Preserve H(sz)

        H(sz) = New Helical_Anchor
        H(sz).Name = "Shaft 2-7/8 x 12 inch helix"
        H(sz).MAN = "RAM JACK"
        H(sz).WEB = "www.ramjack.com"
        H(sz).TEL = "Not specified"

        H(sz).Dp = 2.875 '(in)
        H(sz).Tp = 0.217 '(in)
        H(sz).A = 1.812 '(in^2)
        H(sz).Fy = 60 '(ksi)
        H(sz).Fu = 80 '(ksi)
        H(sz).I = 1.611 '(in^4)
        H(sz).Sxx = 1.121 '(in^3)
        H(sz).Zxx = 1.536 '(in^3)
        H(sz).r = 0.923 '(in)
        H(sz).J = 3.222 '(in^4)

        H(sz).Ty = 7.8 '(kip) Ty' for this profile  --->> SQRT(T/kT)
        H(sz).Tplastic = 8.5 '(kip)  "Tplastic" modified Jan 23rd 2018
        H(sz).Qshaft = 43.5 '(kips)


        ' Fields below are written to MyPlates(0), which is the plate just added only if the new
        ' anchor's list starts empty.
        H(sz).MyPlates.Add(New Helical_Plate)
        H(sz).UseDifferentPlates = False 'For F end Plate and Helix

        H(sz).MyPlates(0).Dh = 12 '(in)
        H(sz).MyPlates(0).Th = 0.5 '(in)
        H(sz).MyPlates(0).AhelixEffective = 0.74
        '(in2) - Conservative - 0.945 (in2) a06_Helical Screw Anchor Systems page A-6_H50000-12-2-7-8.pdf
        H(sz).MyPlates(0).Qs = 128 'Shear area (kips)
        H(sz).MyPlates(0).QsAll = 64 '(kips)

        ' This Section Below was added Jan 23rd 2018
        H(sz).MyPlates(0).S = 3.0 * H(sz).MyPlates(0).Dh / 12.0

        H(sz).kT = 9.0 ' = T/Ty'^2 (perhaps simply k' -More conservative based on real Kh, Kp of extension, rotation and delta lateral when installing
        H(sz).TorqueRating = 4.0  '(kip.ft) -based on standard Ramjack quoted Torque ratings

        ' Add for a shaft with 3-1/2" diameter and 1/4" thickness
        sz = sz + 1

        'Copy Original Pales And Pile Types into larger arrays
        ReDim Preserve H(sz)

        H(sz) = New Helical_Anchor
        H(sz).Name = "Shaft 3-1/2 x 12 inch helix"
        H(sz).MAN = "RAM JACK"
        H(sz).WEB = "www.ramjack.com"
        H(sz).TEL = "Not specified"

        H(sz).Dp = 3.5 '(in)
        H(sz).Tp = 0.254 '(in)
        H(sz).A = 2.59 '(in^2)
        H(sz).Fy = 60 '(ksi)
        H(sz).Fu = 80 '(ksi)
        H(sz).I = 3.432 '(in^4)
        H(sz).Sxx = 1.961 '(in^3)
        H(sz).Zxx = 2.682 '(in^3)
        H(sz).r = 1.151 '(in)
        H(sz).J = 6.865 '(in^4)

        H(sz).Ty = 12.1 '(kip) Ty' for this profile  --->> SQRT(T/kT)
        H(sz).Tplastic = 13 '(kip) "Tplastic" - modified Jan 23rd 2018 - Based on Ta=Fy.A --> 74kN for steelA500
        H(sz).Qshaft = 43.5 '(kips)

        H(sz).MyPlates.Add(New Helical_Plate)
        H(sz).UseDifferentPlates = False 'For F end Plate and Helix

        H(sz).MyPlates(0).Dh = 12 '(in)
        H(sz).MyPlates(0).Th = 0.5 '(in)
        H(sz).MyPlates(0).AhelixEffective = 0.719
        '(in2) - Conservative - 0.952 (in2) a06_Helical Screw Anchor Systems page A-6_H65000-12-3-1-2.pdf
        H(sz).MyPlates(0).Qs = 161 'Shear area (kips)
        H(sz).MyPlates(0).QsAll = 80.5 '(kips)

        ' This Section Below was added Jan 23rd 2018
        H(sz).MyPlates(0).S = 3.0 * H(sz).MyPlates(0).Dh / 12.0

        H(sz).kT = 8.0 ' = T/Ty'^2 (perhaps simply k' -More conservative based on real Kh, Kp of extension, rotation and delta lateral when installing
        H(sz).TorqueRating = 12.0  '(kip.ft) -based on standard Ramjack quoted Torque ratings 12 kip-ft


        ' Add for a shaft with 4-1/2" diameter and 1/2" thickness
        sz = sz + 1

        'Copy Original Pales And Pile Types into larger arrays
        ReDim Preserve H(sz)

        H(sz) = New Helical_Anchor
        H(sz).Name = "Shaft 4-1/2 x 12 inch helix"
        H(sz).MAN = "RAM JACK"
        H(sz).WEB = "www.ramjack.com"
        H(sz).TEL = "Not specified"

        H(sz).Dp = 4.5 '(in)
        H(sz).Tp = 0.438 '(in)
        H(sz).A = 5.589 '(in^2)
        H(sz).Fy = 60 '(ksi)
        H(sz).Fu = 80 '(ksi)
        H(sz).I = 11.66 '(in^4)
        H(sz).Sxx = 5.183 '(in^3)
        H(sz).Zxx = 7.255 '(in^3)
        H(sz).r = 1.445 '(in)
        H(sz).J = 23.32 '(in^4)

        H(sz).Ty = 23.0 '(kip) Ty' for this profile - modified Jan 23rd 2018 - Based on Ta=Fy.A --> 160kN with 48mm plate A500
        H(sz).Tplastic = 25.2 '(kip) 160 kN * 0.7257 kip/kN -- 

        H(sz).MyPlates = New List(Of Helical_Plate)
        H(sz).MyPlates.Add(New Helical_Plate)
        H(sz).UseDifferentPlates = False 'For F end Plate and Helix

        H(sz).Qshaft = 43.5 '(kips)

        H(sz).MyPlates(0).Dh = 12 '(in)
        H(sz).MyPlates(0).Th = 0.5 '(in)

        '(in2) - Conservative - Ahelix-Effective 0.952 (in2) Trying for Torque and Tn > 100kN a11_Helical Screw Anchor Systems page A-11_H65000-12-4-1-2.pdf
        H(sz).MyPlates(0).AhelixEffective = 0.675

        H(sz).MyPlates(0).Qs = 189 'Shear area (kips)
        H(sz).MyPlates(0).QsAll = 94.5 '(kips)

        ' This Section Below was added Jan 23rd 2018
        H(sz).MyPlates(0).S = 3.0 * H(sz).MyPlates(0).Dh / 12.0

        H(sz).kT = 8.0 ' = T/Ty'^2 (perhaps simply k' -More conservative based on real Kh, Kp of extension, rotation and delta lateral when installing
        H(sz).TorqueRating = 21.0 '(kip.ft) -based on standard Ramjack quoted Torque ratings


        ' Get Ready to convert into current selected Units
        For i = i0 To sz
            ' Ultimate tensile from area and Fu. For the 2-3/8 shaft, 1.304 × 80 = 104.32 kips.
            H(i).QuT = H(i).A * H(i).Fu '(kips)
            ' This replaces the Qshaft of 43.5 set on each entry above. For the 2-3/8 shaft, 1.304
            ' × 60 = 78.24 kips.
            H(i).Qshaft = H(i).A * H(i).Fy '(kips) - modified Jan 23rd 2018

            ' Every entry is treated as a single-helix anchor, so only plate 0 gets a pitch.
            H(i).Nhelix = 1
            H(i).MyPlates(0).Pitch = 3.0 '(in)
            H(i).InitialOffset = 0.5 '(in)
            ' Set in ksi so it goes through the same unit conversion as the other fields.
            H(i).E = 29000.0 '(ksi)
        Next

        ' MyU is a 1-based index into UnitConvert, and 1 is the inch/kip system the values above
        ' are written in.
        If (MyU <> 1) Then

            ' Convert to desired unit system
            Dim cu As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyU - 1))
            ' Only the entries added here are converted. Earlier entries are left alone so they
            ' are not converted a second time.
            For i = i0 To sz
                H(i).ModifyUnits(cu, True)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Clears the list and refills it, so H ends up holding only these four entries at indices 0 to
    ''' 3.
    ''' </summary>
    Public Sub SetOnlyRamjack(ByRef H() As Helical_Anchor)
        ' Uses the project's unit system, so the entries match the units used elsewhere in the
        ' project.
        Dim u As Integer = MOD_3D_Project.Project3D.GeneralInfo.UnitSystem
        H = Nothing
        ImportRamJack_HelicalAnchors(H, u)
    End Sub
End Module

End Namespace
