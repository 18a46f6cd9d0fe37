' Builds the default list of helical anchors that SetDefault_HelicalAnchors hands back through H:
' eighteen fixed entries, each with one helix plate, whose MAN field holds one of two manufacturer
' strings. Indices 0 to 3 carry typed section and torque values. Indices 4 to 17 compute A from Dp
' and Tp, take I, Sxx, Zxx and J from the PipeI, PipeSxx, PipeZ and PipeJ helpers with the
' rounding digits in MyI, and derive r and Tplastic from them; from index 5 on Ty is derived as
' well. A loop then writes shared defaults, plus QuT and Qshaft from A, into entries 0 through the
' upper bound of HelicalAnchors, reading Project3D.Tiebacks(0) on the way. When MyU is not 1 those
' entries are converted between UnitConvert sets, and Import_Magnum is called last; HelicalAnchors
' is read only for its upper bound and MyI only for its rounding fields.
Namespace DEEPEX2014
Partial Module MOD_Helical
'RAM Jack HMT SERIES
'HMT-1912 page 25 'should be HMT1900 series
    Public Sub SetDefault_HelicalAnchors(ByRef H() As Helical_Anchor, ByVal MyU As Integer, ByRef HelicalAnchors() As Helical_Anchor, ByRef MyI As ProjectInformation)
        ' new shaft sizes on page 25
        ReDim H(17)
        ' ReDim has just reallocated H with 18 slots, 0 to 17, and the caller gets this new array.
        ' Each slot is filled below by its own block, so adding a product needs both a larger
        ' ReDim bound and a new block.
        Dim i As Integer = 0
        ' Each block starts from a new Helical_Anchor, so any field not assigned in the block or
        ' in the loop below keeps whatever the Helical_Anchor constructor gives it.
        H(i) = New Helical_Anchor()
        H(i).Name = "Shaft 2-3/8 x 12 inch helix"
        'RAM JACK
        H(i).MAN = "RAM JACK"
        H(i).WEB = "www.ramjack.com"
        H(i).TEL = "Not specified"
        ' For indices 0 to 3, A and the section values below are typed rather than computed from
        ' Dp and Tp, so editing Dp or Tp here changes nothing else; from index 4 on the same edit
        ' would move A, I, Sxx, Zxx, r, J and, through the loop, QuT and Qshaft.
        H(i).Dp = 2.375
        H(i).Tp = 0.19

        ' The typed 1.304 agrees with the formula used from index 4 on: π/4 × (2.375² − 1.995²) =
        ' π/4 × 1.6606 ≈ 1.304.
        H(i).A = 1.304
        H(i).Fy = 60
        H(i).Fu = 80
        ' In the typed entries J is about twice I, here 2 × 0.784 = 1.568; from index 4 on J comes
        ' from PipeJ instead.
        H(i).I = 0.784
        H(i).Sxx = 0.66
        H(i).Zxx = 0.909
        ' r is typed here and in the next three blocks; from index 4 on it is recomputed as the
        ' square root of I / A.
        H(i).r = 0.755
        H(i).J = 1.568

        ' For the first four entries Ty and Tplastic are typed in. They are not derived from
        ' TorqueRating and kT, so changing TorqueRating or kT here does not move Ty.
        H(i).Ty = 4.13
        H(i).Tplastic = 4.47

        H(i).Qshaft = 43.5
        H(i).kT = 10
        H(i).TorqueRating = 4.0
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False
        H(i).MyPlates.Clear()
        ' Clear followed by Add leaves exactly one plate, so MyPlates(0) is the only helix. The
        ' next line replaces it with another fresh plate before its fields are set.
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).MyPlates(0) = New Helical_Plate
        H(i).UseDifferentPlates = False
        ' Every entry uses a Dh of 12 and, apart from this first one, a Th of 0.5, so all eighteen
        ' end up with S = 3 from the spacing formula.
        H(i).MyPlates(0).Dh = 12 '20
        H(i).MyPlates(0).Th = 0.375 ' 0.7344
        ' AhelixEffective is a typed number in every block except index 3, which computes it from
        ' a product.
        H(i).MyPlates(0).AhelixEffective = 0.755
        H(i).MyPlates(0).Qs = 87
        ' In every entry QsAll is half of Qs, here 87 / 2 = 43.5, but the two are typed
        ' separately, so changing one does not move the other.
        H(i).MyPlates(0).QsAll = 43.5
        ' Spacing is computed from Dh, so Dh must be set first: 3 × 12 / 12 = 3.
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).MyPlates(0).Pitch = 3

        ' Each block sets its index by hand; a copied block whose i is not changed overwrites the
        ' earlier slot, and a slot no block fills is left as ReDim gave it when the loop below
        ' reads it.
        i = 1
        H(i) = New Helical_Anchor()
        H(i).Name = "Shaft 2-7/8 x 12 inch helix"
        'RAM JACK
        H(i).MAN = "RAM JACK"
        H(i).WEB = "www.ramjack.com"
        H(i).TEL = "Not specified"
        H(i).Dp = 2.875
        H(i).Tp = 0.217

        H(i).A = 1.812
        H(i).Fy = 60
        H(i).Fu = 80
        H(i).I = 1.611
        H(i).Sxx = 1.121
        H(i).Zxx = 1.536
        H(i).r = 0.923
        H(i).J = 3.222

        H(i).Ty = 7.8
        H(i).Tplastic = 8.5
        H(i).Qshaft = 43.5
        ' This block rebuilds the plate list before it sets kT and TorqueRating; the order among
        ' these fields does not matter here because none of them is derived from another.
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).MyPlates(0) = New Helical_Plate
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '20
        H(i).MyPlates(0).Th = 0.5 '0.6875
        H(i).MyPlates(0).AhelixEffective = 0.74
        H(i).MyPlates(0).Qs = 128
        H(i).MyPlates(0).QsAll = 64
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).kT = 9
        H(i).TorqueRating = 4.0
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False
        i = 2
        H(i) = New Helical_Anchor()
        H(i).Name = "Shaft 3-1/2 x 12 inch helix"
        'RAM JACK
        H(i).MAN = "RAM JACK"
        H(i).WEB = "www.ramjack.com"
        H(i).TEL = "Not specified"
        H(i).Dp = 3.5
        H(i).Tp = 0.254

        H(i).A = 2.59
        H(i).Fy = 60
        H(i).Fu = 80
        H(i).I = 3.432
        H(i).Sxx = 1.961
        H(i).Zxx = 2.682
        H(i).r = 1.151
        H(i).J = 6.865
        H(i).Ty = 12.1
        H(i).Tplastic = 13
        H(i).Qshaft = 43.5
        H(i).MyPlates.Clear()
        ' Unlike the blocks for indices 0, 1 and 3, no second New Helical_Plate follows, so the
        ' plate added by Add is filled in directly; both ways leave one fresh plate at
        ' MyPlates(0).
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '21.5
        H(i).MyPlates(0).Th = 0.5 '0.7578
        H(i).MyPlates(0).AhelixEffective = 0.719
        H(i).MyPlates(0).Qs = 161
        H(i).MyPlates(0).QsAll = 80.5
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).kT = 8
        H(i).TorqueRating = 12
        H(i).UseTorqueRatingMethod = False
        H(i).UseSoilBonds = False

        i = 3
        H(i) = New Helical_Anchor()
        H(i).Name = "Shaft 4-1/2 x 12 inch helix"
        'RAM JACK
        H(i).MAN = "RAM JACK"
        H(i).WEB = "www.ramjack.com"
        H(i).TEL = "Not specified"
        H(i).Dp = 4.5
        H(i).Tp = 0.438


        H(i).A = 5.589
        H(i).Fy = 60
        H(i).Fu = 80
        H(i).I = 11.66
        H(i).Sxx = 5.183
        H(i).Zxx = 7.255
        H(i).r = 1.445
        H(i).J = 23.32
        H(i).Ty = 23
        H(i).Tplastic = 25.2
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).MyPlates(0) = New Helical_Plate
        H(i).UseDifferentPlates = False
        H(i).Qshaft = 43.5
        H(i).MyPlates(0).Dh = 12 ' 22.5
        H(i).MyPlates(0).Th = 0.5
        ' 0.9 × 0.75 = 0.675.
        H(i).MyPlates(0).AhelixEffective = 0.9 * 0.75 ' 0.9007
        H(i).MyPlates(0).Qs = 189
        H(i).MyPlates(0).QsAll = 94.5
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).kT = 8
        ' This block never sets UseTorqueRatingMethod or UseSoilBonds; the loop below sets both to
        ' False, but only for entries up to Ur.
        H(i).TorqueRating = 21.0
        '*************************************************************
        'ShaftMaterial*Nominal Wall*TorqueRating*HelixPlateSize*UpperConfig*AvailableLengths*GalvStatus*Coating
        'MH313*3*0.125*8.2*8,12,14,16*6*6,8,10,12,16*HotDip*Coal Tar
        'MH313*3*0.125*8.2*10*6*6,8,10,12,14,16,18*Pre-Galvanized*Plastic SS
        '*************************************************************
        i = 4
        H(i) = New Helical_Anchor()
        ' From here on the entries come in pairs whose names differ by an R; each pair shares Dp,
        ' Tp, Qshaft and kT and differs in TorqueRating, and so in Ty and Tplastic.
        H(i).Name = "MH313-Galvanized"
        ' MAGNUM
        H(i).MAN = "Magnum piering"
        H(i).WEB = "www.magnumpiering.com"
        H(i).TEL = "1-800-822-7437"

        ' On the shaft side only Dp, Tp, Fy, Fu, kT, TorqueRating and Qshaft are typed from here
        ' on, plus Ty for this one entry; a new computed entry needs just these values and the
        ' plate data.
        H(i).Dp = 3
        H(i).Tp = 0.125
        ' Ring area from the outside diameter and the wall. For 3 and 0.125: π/4 × (9 − 2.75²) =
        ' π/4 × 1.4375 ≈ 1.129.
        H(i).A = Math.PI / 4 * (H(i).Dp ^ 2 - (H(i).Dp - 2 * H(i).Tp) ^ 2)
        H(i).kT = 8
        ' Tplastic below uses the literals 80 and 65, not Fu and Fy, so changing Fy or Fu here
        ' leaves Tplastic as it is and moves only what the loop computes from them.
        H(i).Fy = 65
        H(i).Fu = 80
        ' Section values are rounded to the digit counts held in MyI, so these catalogue numbers
        ' depend on the project's rounding settings.
        H(i).I = PipeI(H(i).Dp, H(i).Tp, MyI.RoundDX)
        H(i).Sxx = PipeSxx(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).Zxx = PipeZ(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).r = Math.Round(Math.Sqrt(H(i).I / H(i).A), MyI.RoundA)
        H(i).J = PipeJ(H(i).Dp, H(i).Tp, MyI.RoundIX)
        H(i).Ty = 32
        ' Tplastic scales Ty by Fu/Fy = 80/65 and keeps one decimal: 32 × 80 / 65 = 39.38, stored
        ' as 39.4. For this entry Ty is typed in rather than derived from TorqueRating.
        H(i).Tplastic = Math.Round(H(i).Ty * 80 / 65, 1)
        H(i).Qshaft = 70
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).MyPlates(0) = New Helical_Plate
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '21.61
        H(i).MyPlates(0).Th = 0.5 '0.75
        H(i).MyPlates(0).AhelixEffective = 0.74
        H(i).MyPlates(0).Qs = 128
        H(i).MyPlates(0).QsAll = 64
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        ' TorqueRating × kT here is 4 × 8 = 32, equal to the typed Ty, but it is assigned after
        ' Ty, so nothing in this block reads it.
        H(i).TorqueRating = 4.0 '6
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False
        i = 5
        H(i) = New Helical_Anchor()
        H(i).Name = "MH313R-Galvanized"
        ' MAGNUM
        H(i).MAN = "Magnum piering"
        H(i).WEB = "www.magnumpiering.com"
        H(i).TEL = "1-800-822-7437"

        H(i).Dp = 3
        H(i).Tp = 0.125
        H(i).Qshaft = 70
        H(i).A = Math.PI / 4 * (H(i).Dp ^ 2 - (H(i).Dp - 2 * H(i).Tp) ^ 2)
        H(i).kT = 8
        H(i).TorqueRating = 6
        '*************************************************************
        H(i).Fy = 65
        H(i).Fu = 80
        H(i).I = PipeI(H(i).Dp, H(i).Tp, MyI.RoundDX)
        H(i).Sxx = PipeSxx(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).Zxx = PipeZ(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).r = Math.Round(Math.Sqrt(H(i).I / H(i).A), MyI.RoundA)
        H(i).J = PipeJ(H(i).Dp, H(i).Tp, MyI.RoundIX)
        ' Ty = TorqueRating × kT rounded to a whole number, so both must be set before this line.
        ' 6 × 8 = 48, which gives Tplastic 48 × 80 / 65 = 59.08 → 59.1.
        H(i).Ty = Math.Round(H(i).TorqueRating * H(i).kT, 0)
        H(i).Tplastic = Math.Round(H(i).Ty * 80 / 65, 1)
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).MyPlates(0) = New Helical_Plate
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '21.61
        H(i).MyPlates(0).Th = 0.5 '0.75
        H(i).MyPlates(0).AhelixEffective = 0.74
        H(i).MyPlates(0).Qs = 128
        H(i).MyPlates(0).QsAll = 64
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False
        i = 6
        H(i) = New Helical_Anchor()
        H(i).Name = "MH325-Galvanized"
        ' MAGNUM
        H(i).MAN = "Magnum piering"
        H(i).WEB = "www.magnumpiering.com"
        H(i).TEL = "1-800-822-7437"

        H(i).Dp = 3
        H(i).Tp = 0.25
        H(i).Qshaft = 136
        ' With Tp 0.25 the inner term is 2.5, so A = π/4 × (9 − 6.25) = π/4 × 2.75 ≈ 2.160, and
        ' the loop later sets Qshaft to about 2.160 × 65 ≈ 140.4 in place of 136.
        H(i).A = Math.PI / 4 * (H(i).Dp ^ 2 - (H(i).Dp - 2 * H(i).Tp) ^ 2)
        H(i).kT = 8
        H(i).TorqueRating = 8.7
        H(i).Fy = 65
        H(i).Fu = 80
        H(i).I = PipeI(H(i).Dp, H(i).Tp, MyI.RoundDX)
        H(i).Sxx = PipeSxx(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).Zxx = PipeZ(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).r = Math.Round(Math.Sqrt(H(i).I / H(i).A), MyI.RoundA)
        H(i).J = PipeJ(H(i).Dp, H(i).Tp, MyI.RoundIX)
        ' 8.7 × 8 = 69.6 rounds to 70, and Tplastic is then 70 × 80 / 65 = 86.15, kept as 86.2.
        ' Math.Round without a mode sends exact halves to the even neighbour, so a product lying
        ' exactly halfway would not always round up.
        H(i).Ty = Math.Round(H(i).TorqueRating * H(i).kT, 0)
        H(i).Tplastic = Math.Round(H(i).Ty * 80 / 65, 1)
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).MyPlates(0) = New Helical_Plate
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '21.61
        H(i).MyPlates(0).Th = 0.5 '0.75
        H(i).MyPlates(0).AhelixEffective = 0.74
        H(i).MyPlates(0).Qs = 128
        H(i).MyPlates(0).QsAll = 64
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False
        i = 7
        H(i) = New Helical_Anchor()
        H(i).Name = "MH325R-Galvanized"
        ' MAGNUM
        H(i).MAN = "Magnum piering"
        H(i).WEB = "www.magnumpiering.com"
        H(i).TEL = "1-800-822-7437"

        H(i).Dp = 3
        H(i).Tp = 0.25
        H(i).Qshaft = 136
        H(i).A = Math.PI / 4 * (H(i).Dp ^ 2 - (H(i).Dp - 2 * H(i).Tp) ^ 2)
        H(i).kT = 8
        H(i).TorqueRating = 12.7
        H(i).Fy = 65
        H(i).Fu = 80
        H(i).I = PipeI(H(i).Dp, H(i).Tp, MyI.RoundDX)
        H(i).Sxx = PipeSxx(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).Zxx = PipeZ(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).r = Math.Round(Math.Sqrt(H(i).I / H(i).A), MyI.RoundA)
        H(i).J = PipeJ(H(i).Dp, H(i).Tp, MyI.RoundIX)
        ' 12.7 × 8 = 101.6, rounded to 102.
        H(i).Ty = Math.Round(H(i).TorqueRating * H(i).kT, 0)
        ' With Ty 102, Tplastic is 102 × 80 / 65 = 125.54, kept as 125.5.
        H(i).Tplastic = Math.Round(H(i).Ty * 80 / 65, 1)
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).MyPlates(0) = New Helical_Plate
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '21.61
        H(i).MyPlates(0).Th = 0.5 '0.75
        H(i).MyPlates(0).AhelixEffective = 0.74
        H(i).MyPlates(0).Qs = 128
        H(i).MyPlates(0).QsAll = 64
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False
        i = 8
        H(i) = New Helical_Anchor()
        H(i).Name = "MH425-Galvanized"
        ' MAGNUM
        H(i).MAN = "Magnum piering"
        H(i).WEB = "www.magnumpiering.com"
        H(i).TEL = "1-800-822-7437"

        H(i).Dp = 4
        H(i).Tp = 0.25
        H(i).Qshaft = 210
        ' For Dp 4 and Tp 0.25, A = π/4 × (16 − 3.5²) = π/4 × 3.75 ≈ 2.945.
        H(i).A = Math.PI / 4 * (H(i).Dp ^ 2 - (H(i).Dp - 2 * H(i).Tp) ^ 2)
        H(i).kT = 5.7
        H(i).TorqueRating = 24
        H(i).Fy = 65
        H(i).Fu = 80
        H(i).I = PipeI(H(i).Dp, H(i).Tp, MyI.RoundDX)
        H(i).Sxx = PipeSxx(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).Zxx = PipeZ(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).r = Math.Round(Math.Sqrt(H(i).I / H(i).A), MyI.RoundA)
        H(i).J = PipeJ(H(i).Dp, H(i).Tp, MyI.RoundIX)
        ' 24 × 5.7 = 136.8, rounded to 137.
        H(i).Ty = Math.Round(H(i).TorqueRating * H(i).kT, 0)
        ' With Ty 137, Tplastic is 137 × 80 / 65 = 168.62, kept as 168.6.
        H(i).Tplastic = Math.Round(H(i).Ty * 80 / 65, 1)
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).MyPlates(0) = New Helical_Plate
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '21.61
        H(i).MyPlates(0).Th = 0.5 '0.75
        H(i).MyPlates(0).AhelixEffective = 0.74
        H(i).MyPlates(0).Qs = 128
        H(i).MyPlates(0).QsAll = 64
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False
        i = 9
        H(i) = New Helical_Anchor()
        H(i).Name = "MH425R-Galvanized"
        ' MAGNUM
        H(i).MAN = "Magnum piering"
        H(i).WEB = "www.magnumpiering.com"
        H(i).TEL = "1-800-822-7437"

        H(i).Dp = 4
        H(i).Tp = 0.25
        H(i).Qshaft = 210
        H(i).A = Math.PI / 4 * (H(i).Dp ^ 2 - (H(i).Dp - 2 * H(i).Tp) ^ 2)
        H(i).kT = 5.7
        H(i).TorqueRating = 28
        H(i).Fy = 65
        H(i).Fu = 80
        H(i).I = PipeI(H(i).Dp, H(i).Tp, MyI.RoundDX)
        H(i).Sxx = PipeSxx(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).Zxx = PipeZ(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).r = Math.Round(Math.Sqrt(H(i).I / H(i).A), MyI.RoundA)
        H(i).J = PipeJ(H(i).Dp, H(i).Tp, MyI.RoundIX)
        ' 28 × 5.7 = 159.6 rounds to 160, so Tplastic is 160 × 80 / 65 = 196.92, kept as 196.9.
        H(i).Ty = Math.Round(H(i).TorqueRating * H(i).kT, 0)
        H(i).Tplastic = Math.Round(H(i).Ty * 80 / 65, 1)
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).MyPlates(0) = New Helical_Plate
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '21.61
        H(i).MyPlates(0).Th = 0.5 '0.75
        H(i).MyPlates(0).AhelixEffective = 0.74
        H(i).MyPlates(0).Qs = 128
        H(i).MyPlates(0).QsAll = 64
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False
        i = 10
        H(i) = New Helical_Anchor()
        H(i).Name = "MH431-Galvanized"
        ' MAGNUM
        H(i).MAN = "Magnum piering"
        H(i).WEB = "www.magnumpiering.com"
        H(i).TEL = "1-800-822-7437"

        H(i).Dp = 4
        H(i).Tp = 0.31
        H(i).Qshaft = 262
        ' With Tp 0.31 the inner term is 3.38, so A = π/4 × (16 − 11.4244) = π/4 × 4.5756 ≈ 3.594.
        H(i).A = Math.PI / 4 * (H(i).Dp ^ 2 - (H(i).Dp - 2 * H(i).Tp) ^ 2)
        H(i).kT = 5.7
        H(i).TorqueRating = 29
        H(i).Fy = 65
        H(i).Fu = 80
        H(i).I = PipeI(H(i).Dp, H(i).Tp, MyI.RoundDX)
        H(i).Sxx = PipeSxx(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).Zxx = PipeZ(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).r = Math.Round(Math.Sqrt(H(i).I / H(i).A), MyI.RoundA)
        H(i).J = PipeJ(H(i).Dp, H(i).Tp, MyI.RoundIX)
        ' 29 × 5.7 = 165.3 rounds to 165; 165 × 80 / 65 = 203.08 gives Tplastic 203.1.
        H(i).Ty = Math.Round(H(i).TorqueRating * H(i).kT, 0)
        H(i).Tplastic = Math.Round(H(i).Ty * 80 / 65, 1)
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).MyPlates(0) = New Helical_Plate
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '21.61
        H(i).MyPlates(0).Th = 0.5 '0.75
        H(i).MyPlates(0).AhelixEffective = 0.74
        H(i).MyPlates(0).Qs = 128
        H(i).MyPlates(0).QsAll = 64
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False
        i = 11
        H(i) = New Helical_Anchor()
        H(i).Name = "MH431R-Galvanized"
        ' MAGNUM
        H(i).MAN = "Magnum piering"
        H(i).WEB = "www.magnumpiering.com"
        H(i).TEL = "1-800-822-7437"

        H(i).Dp = 4
        H(i).Tp = 0.31
        H(i).Qshaft = 262
        H(i).A = Math.PI / 4 * (H(i).Dp ^ 2 - (H(i).Dp - 2 * H(i).Tp) ^ 2)
        H(i).kT = 5.7
        H(i).TorqueRating = 34
        H(i).Fy = 65
        H(i).Fu = 80
        H(i).I = PipeI(H(i).Dp, H(i).Tp, MyI.RoundDX)
        H(i).Sxx = PipeSxx(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).Zxx = PipeZ(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).r = Math.Round(Math.Sqrt(H(i).I / H(i).A), MyI.RoundA)
        H(i).J = PipeJ(H(i).Dp, H(i).Tp, MyI.RoundIX)
        ' 34 × 5.7 = 193.8 rounds to 194; 194 × 80 / 65 = 238.77 gives Tplastic 238.8.
        H(i).Ty = Math.Round(H(i).TorqueRating * H(i).kT, 0)
        H(i).Tplastic = Math.Round(H(i).Ty * 80 / 65, 1)
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '21.61
        H(i).MyPlates(0).Th = 0.5 '0.75
        H(i).MyPlates(0).AhelixEffective = 0.74
        H(i).MyPlates(0).Qs = 128
        H(i).MyPlates(0).QsAll = 64
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False
        i = 12
        H(i) = New Helical_Anchor()
        H(i).Name = "MH625-Galvanized"
        ' MAGNUM
        H(i).MAN = "Magnum piering"
        H(i).WEB = "www.magnumpiering.com"
        H(i).TEL = "1-800-822-7437"

        H(i).Dp = 5.72
        H(i).Tp = 0.25
        H(i).Qshaft = 272
        ' For Dp 5.72 and Tp 0.25 the inner term is 5.22, so A = π/4 × (32.7184 − 27.2484) = π/4 ×
        ' 5.47 ≈ 4.296.
        H(i).A = Math.PI / 4 * (H(i).Dp ^ 2 - (H(i).Dp - 2 * H(i).Tp) ^ 2)
        H(i).kT = 4.6
        H(i).TorqueRating = 40
        H(i).Fy = 65
        H(i).Fu = 80
        H(i).I = PipeI(H(i).Dp, H(i).Tp, MyI.RoundDX)
        H(i).Sxx = PipeSxx(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).Zxx = PipeZ(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).r = Math.Round(Math.Sqrt(H(i).I / H(i).A), MyI.RoundA)
        H(i).J = PipeJ(H(i).Dp, H(i).Tp, MyI.RoundIX)
        ' 40 × 4.6 = 184, so rounding has nothing to remove; Tplastic is 184 × 80 / 65 = 226.46,
        ' kept as 226.5.
        H(i).Ty = Math.Round(H(i).TorqueRating * H(i).kT, 0)
        H(i).Tplastic = Math.Round(H(i).Ty * 80 / 65, 1)
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).MyPlates(0) = New Helical_Plate
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '21.61
        H(i).MyPlates(0).Th = 0.5 '0.75
        H(i).MyPlates(0).AhelixEffective = 0.74
        H(i).MyPlates(0).Qs = 128
        H(i).MyPlates(0).QsAll = 64
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False
        i = 13
        H(i) = New Helical_Anchor()
        H(i).Name = "MH625R-Galvanized"
        ' MAGNUM
        H(i).MAN = "Magnum piering"
        H(i).WEB = "www.magnumpiering.com"
        H(i).TEL = "1-800-822-7437"

        H(i).Dp = 5.72
        H(i).Tp = 0.25
        H(i).Qshaft = 272
        H(i).A = Math.PI / 4 * (H(i).Dp ^ 2 - (H(i).Dp - 2 * H(i).Tp) ^ 2)
        H(i).kT = 4.6
        H(i).TorqueRating = 45
        H(i).Fy = 65
        H(i).Fu = 80
        H(i).I = PipeI(H(i).Dp, H(i).Tp, MyI.RoundDX)
        H(i).Sxx = PipeSxx(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).Zxx = PipeZ(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).r = Math.Round(Math.Sqrt(H(i).I / H(i).A), MyI.RoundA)
        H(i).J = PipeJ(H(i).Dp, H(i).Tp, MyI.RoundIX)
        ' 45 × 4.6 = 207; Tplastic is 207 × 80 / 65 = 254.77, kept as 254.8.
        H(i).Ty = Math.Round(H(i).TorqueRating * H(i).kT, 0)
        H(i).Tplastic = Math.Round(H(i).Ty * 80 / 65, 1)
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '21.61
        H(i).MyPlates(0).Th = 0.5 '0.75
        H(i).MyPlates(0).AhelixEffective = 0.74
        H(i).MyPlates(0).Qs = 128
        H(i).MyPlates(0).QsAll = 64
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False
        i = 14
        H(i) = New Helical_Anchor()
        H(i).Name = "MH637-Galvanized"
        ' MAGNUM
        H(i).MAN = "Magnum piering"
        H(i).WEB = "www.magnumpiering.com"
        H(i).TEL = "1-800-822-7437"

        H(i).Dp = 5.72
        H(i).Tp = 0.37
        H(i).Qshaft = 392
        ' With Tp 0.37 the inner term is 4.98, so A = π/4 × (32.7184 − 24.8004) = π/4 × 7.918 ≈
        ' 6.219.
        H(i).A = Math.PI / 4 * (H(i).Dp ^ 2 - (H(i).Dp - 2 * H(i).Tp) ^ 2)
        H(i).kT = 4.6
        H(i).TorqueRating = 58
        H(i).Fy = 65
        H(i).Fu = 80
        H(i).I = PipeI(H(i).Dp, H(i).Tp, MyI.RoundDX)
        H(i).Sxx = PipeSxx(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).Zxx = PipeZ(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).r = Math.Round(Math.Sqrt(H(i).I / H(i).A), MyI.RoundA)
        H(i).J = PipeJ(H(i).Dp, H(i).Tp, MyI.RoundIX)
        ' 58 × 4.6 = 266.8 rounds to 267; 267 × 80 / 65 = 328.62 gives Tplastic 328.6.
        H(i).Ty = Math.Round(H(i).TorqueRating * H(i).kT, 0)
        H(i).Tplastic = Math.Round(H(i).Ty * 80 / 65, 1)
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '21.61
        H(i).MyPlates(0).Th = 0.5 '0.75
        H(i).MyPlates(0).AhelixEffective = 0.74
        H(i).MyPlates(0).Qs = 128
        H(i).MyPlates(0).QsAll = 64
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False
        i = 15
        H(i) = New Helical_Anchor()
        H(i).Name = "MH637R-Galvanized"
        ' MAGNUM
        H(i).MAN = "Magnum piering"
        H(i).WEB = "www.magnumpiering.com"
        H(i).TEL = "1-800-822-7437"

        H(i).Dp = 5.72
        H(i).Tp = 0.37
        H(i).Qshaft = 392
        H(i).A = Math.PI / 4 * (H(i).Dp ^ 2 - (H(i).Dp - 2 * H(i).Tp) ^ 2)
        H(i).kT = 4.6
        H(i).TorqueRating = 65
        H(i).Fy = 65
        H(i).Fu = 80
        H(i).I = PipeI(H(i).Dp, H(i).Tp, MyI.RoundDX)
        H(i).Sxx = PipeSxx(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).Zxx = PipeZ(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).r = Math.Round(Math.Sqrt(H(i).I / H(i).A), MyI.RoundA)
        H(i).J = PipeJ(H(i).Dp, H(i).Tp, MyI.RoundIX)
        ' 65 × 4.6 rounds to 299, and since 299 / 65 is exactly 4.6, Tplastic comes out as 4.6 ×
        ' 80 = 368 with nothing lost to rounding.
        H(i).Ty = Math.Round(H(i).TorqueRating * H(i).kT, 0)
        H(i).Tplastic = Math.Round(H(i).Ty * 80 / 65, 1)
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '21.61
        H(i).MyPlates(0).Th = 0.5 '0.75
        H(i).MyPlates(0).AhelixEffective = 0.74
        H(i).MyPlates(0).Qs = 128
        H(i).MyPlates(0).QsAll = 64
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False

        i = 16
        H(i) = New Helical_Anchor()
        H(i).Name = "MH646-Galvanized"
        ' MAGNUM
        H(i).MAN = "Magnum piering"
        H(i).WEB = "www.magnumpiering.com"
        H(i).TEL = "1-800-822-7437"

        H(i).Dp = 5.72
        H(i).Tp = 0.46
        H(i).Qshaft = 506
        ' With Tp 0.46 the inner term is 4.8, so A = π/4 × (32.7184 − 23.04) = π/4 × 9.6784 ≈
        ' 7.601.
        H(i).A = Math.PI / 4 * (H(i).Dp ^ 2 - (H(i).Dp - 2 * H(i).Tp) ^ 2)
        H(i).kT = 4.6
        H(i).TorqueRating = 74
        H(i).Fy = 65
        H(i).Fu = 80
        H(i).I = PipeI(H(i).Dp, H(i).Tp, MyI.RoundDX)
        H(i).Sxx = PipeSxx(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).Zxx = PipeZ(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).r = Math.Round(Math.Sqrt(H(i).I / H(i).A), MyI.RoundA)
        H(i).J = PipeJ(H(i).Dp, H(i).Tp, MyI.RoundIX)
        ' 74 × 4.6 = 340.4, rounded to 340.
        H(i).Ty = Math.Round(H(i).TorqueRating * H(i).kT, 0)
        ' With Ty 340, Tplastic is 340 × 80 / 65 = 418.46, kept as 418.5.
        H(i).Tplastic = Math.Round(H(i).Ty * 80 / 65, 1)
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '21.61
        H(i).MyPlates(0).Th = 0.5 '0.75
        H(i).MyPlates(0).AhelixEffective = 0.74
        H(i).MyPlates(0).Qs = 128
        H(i).MyPlates(0).QsAll = 64
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False
        i = 17
        H(i) = New Helical_Anchor()
        H(i).Name = "MH646R-Galvanized"
        ' MAGNUM
        H(i).MAN = "Magnum piering"
        H(i).WEB = "www.magnumpiering.com"
        H(i).TEL = "1-800-822-7437"

        H(i).Dp = 5.72
        H(i).Tp = 0.46
        H(i).Qshaft = 506
        H(i).A = Math.PI / 4 * (H(i).Dp ^ 2 - (H(i).Dp - 2 * H(i).Tp) ^ 2)
        H(i).kT = 4.6
        H(i).TorqueRating = 83
        H(i).Fy = 65
        H(i).Fu = 80
        H(i).I = PipeI(H(i).Dp, H(i).Tp, MyI.RoundDX)
        H(i).Sxx = PipeSxx(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).Zxx = PipeZ(H(i).Dp, H(i).Tp, MyI.RoundSX)
        H(i).r = Math.Round(Math.Sqrt(H(i).I / H(i).A), MyI.RoundA)
        H(i).J = PipeJ(H(i).Dp, H(i).Tp, MyI.RoundIX)
        ' 83 × 4.6 = 381.8 rounds to 382; 382 × 80 / 65 = 470.15 gives Tplastic 470.2.
        H(i).Ty = Math.Round(H(i).TorqueRating * H(i).kT, 0)
        H(i).Tplastic = Math.Round(H(i).Ty * 80 / 65, 1)
        H(i).MyPlates.Clear()
        H(i).MyPlates.Add(New Helical_Plate)
        H(i).UseDifferentPlates = False
        H(i).MyPlates(0).Dh = 12 '21.61
        H(i).MyPlates(0).Th = 0.5 '0.75
        H(i).MyPlates(0).AhelixEffective = 0.74
        H(i).MyPlates(0).Qs = 128
        H(i).MyPlates(0).QsAll = 64
        H(i).MyPlates(0).S = 3 * H(i).MyPlates(0).Dh / 12
        H(i).UseTorqueRatingMethod = False

        H(i).UseSoilBonds = False

        ' The loop bound comes from HelicalAnchors, not from H. Entries of H past that bound keep
        ' only the values set above. A bound above 17 would index past the 18 slots of H.
        Dim Ur As Integer = HelicalAnchors.GetUpperBound(0)
        ' The loop reuses i from the blocks above. Each entry from 0 to Ur gets the same settings,
        ' whether its values above were typed or computed; only QuT and Qshaft differ per entry,
        ' through its own A, Fu and Fy.
        For i = 0 To Ur
            ' Every entry up to Ur gets QuT = A × Fu. For the first entry that is 1.304 × 80 =
            ' 104.32.
            H(i).QuT = H(i).A * H(i).Fu
            ' This replaces the Qshaft set per product above with A × Fy. The first entry becomes
            ' 1.304 × 60 = 78.24 instead of 43.5, and the MH313 entry becomes about 1.129 × 65 =
            ' 73.4 instead of 70.
            H(i).Qshaft = H(i).A * H(i).Fy
            ' The per-product settings of UseTorqueRatingMethod and UseSoilBonds above are
            ' overridden here for every entry up to Ur.
            H(i).UseTorqueRatingMethod = False

            H(i).UseSoilBonds = False
            H(i).ShaftIsGrouted = False
            ' ShaftIsGrouted is false, so the grout diameter just mirrors the shaft diameter Dp.
            H(i).ShaftGroutDiameter = H(i).Dp
            H(i).UseLimitingEffectiveStress = False
            H(i).IncludeShaftFriction = 0
            ' DFRC and DFRP get the same two numbers for every entry up to Ur; no block above sets
            ' them per product.
            H(i).DFRC = 66
            H(i).DFRP = 50
            ' MyTB is never created in this method, so each Helical_Anchor must already carry one
            ' from its constructor before these assignments run.
            H(i).MyTB.UseC_mult = True
            H(i).MyTB.Cmult = 1
            H(i).MyTB.Clim1 = 1
            H(i).MyTB.Clim2 = 2
            H(i).MyTB.aC1 = 0.8
            H(i).MyTB.aC2 = 0.5
            H(i).MyTB.UseDFR_mult = True
            H(i).MyTB.IsPressured = False
            ' Pressure is given 20 while IsPressured is False; this method reads neither of them.
            H(i).MyTB.Pressure = 20
            H(i).MyTB.FSgeo = 2
            H(i).MyTB.AllSTR = 0.5
            ' AllSTR stays 0.5 unless the first project tieback holds 0.7 or more, in which case
            ' that value is copied. Project3D.Tiebacks must have an element 0 when this runs.
            If Project3D.Tiebacks(0).AllSTR >= 0.7 Then H(i).MyTB.AllSTR = Project3D.Tiebacks(0).AllSTR
            ' Nhelix of 1 matches the single plate each block leaves in MyPlates; an entry given
            ' more plates above would still be marked as having one here.
            H(i).Nhelix = 1
            ' Above, Pitch is set only for the first entry; this gives every entry up to Ur a
            ' pitch of 3. It relies on MyPlates(0) existing, which every block above creates.
            H(i).MyPlates(0).Pitch = 3
            H(i).InitialOffset = 0.5
            H(i).MyTB.UseWire = True
            ' E is the same number for each entry up to Ur and is set before the unit conversion
            ' below runs.
            H(i).E = 29000
            ' Both colors come from System.Drawing and are the same for every entry up to Ur.
            H(i).MyTB.StrandColor = Drawing.Color.Black
            H(i).MyTB.FixColor = Drawing.Color.LightGray
            H(i).ElasticModification = 5
        Next
        ' MyC is assigned only inside the If below, so it is used only when a conversion takes
        ' place.
        Dim MyC As ModMain.UnitConversion
        ' The catalogue numbers above are in the units of UnitConvert(0), and nothing is converted
        ' when MyU is 1. MyU counts from one, hence the MyU - 1 index.
        If MyU <> 1 Then
            ' Now convert
            MyC = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyU - 1))
            ' Conversion runs after the defaults loop, so whatever ModifyUnits converts includes
            ' the values set in that loop. The same HelicalAnchors bound limits which entries are
            ' converted.
            Ur = HelicalAnchors.GetUpperBound(0)
            For i = 0 To Ur
                ' Each entry gets the same convertor MyC, and the second argument is True for
                ' every one of them.
                H(i).ModifyUnits(MyC, True)
            Next
        End If

        ' Import_Magnum runs last, after any conversion, and receives the same array and unit
        ' index.
        Call Import_Magnum(H, MyU)


    End Sub


End Module
End Namespace
