' Appends 42 preset Helical_Anchor entries to the end of the caller's array, growing it by one
' slot per entry with ReDim Preserve. Each entry gets shaft section, strength and torque values
' plus a list of Helical_Plate records. Import_Magnum records where the appended run starts and
' fills the entries block by block. It then walks only that run to apply shared defaults and to
' copy one strength value from Project3D.Tiebacks(0). Last, when MyU is not 1, it converts the
' same run from the units of UnitConvert(0) to those of UnitConvert(MyU - 1); entries already in
' the array before the call are not changed.
Namespace DEEPEX2014
Partial Module MOD_Helical
    ''' <summary>
    ''' H is ByRef so that every ReDim Preserve below replaces the caller's own array variable and
    ''' the caller sees the grown array; H may arrive as Nothing. MyU selects the target unit set by
    ''' its 1-based position in UnitConvert and is only read, never reassigned.
    ''' </summary>
    Public Sub Import_Magnum(ByRef H() As MOD_Helical.Helical_Anchor, ByRef MyU As Integer)

        ' The -1 start is a sentinel meaning "no existing entries". If H is Nothing it stays -1,
        ' the increment below makes it 0, and the first preset lands at index 0. If H already
        ' holds five entries, GetUpperBound(0) gives 4 and the first preset lands at index 5.
        Dim UBillMe As Integer = -1
        If H IsNot Nothing Then
            ' A zero-length array also reports an upper bound of -1 here, so an empty array and
            ' Nothing lead to the same starting index.
            UBillMe = H.GetUpperBound(0)
        End If

        ' From this point UBillMe always holds the index of the entry currently being filled,
        ' which is also the current upper bound of H.
        UBillMe = UBillMe + 1

        ' U is shared by two jobs: it indexes MyPlates inside each entry block, and it later
        ' indexes H itself in the two loops at the end of the sub.
        Dim U As Integer
        ' HelixStart is captured before any growth and never changes afterwards. The final loops
        ' run from here to the last index so that they touch only the presets added by this call
        ' and leave entries the caller already had untouched.
        Dim HelixStart As Integer = UBillMe
        ' ReDim Preserve allocates a new array one slot longer and copies the existing elements
        ' across; on a Nothing array it simply creates one. This is repeated once per preset, 42
        ' times in all.
        ReDim Preserve H(UBillMe)
        ' The slot added by ReDim Preserve holds the type's default value until this assignment,
        ' so every member write on H(UBillMe) below depends on this line running first in each
        ' block.
        H(UBillMe) = New Helical_Anchor

        ' The first of nine entries that share Dp 3.0 and Tp 0.125. Within this group only the
        ' name, Nhelix, UseDifferentPlates and the plate list vary. When H started empty this
        ' entry sits at index HelixStart + 0 = 0.
        H(UBillMe).Name = "MH313BR12D"
        ' MAN, WEB and TEL are assigned the same three string constants on all 42 entries. Nothing
        ' in this sub reads them back, so they carry no part of the calculation done here.
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        ' The section values below are constant across each shaft family. In every family here J
        ' equals twice I, as for a circular tube: 2 × 1.17 = 2.34.
        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.125
        H(UBillMe).A = 1.13
        H(UBillMe).I = 1.17
        H(UBillMe).Sxx = 0.78
        H(UBillMe).Zxx = 1.03
        H(UBillMe).r = 1.02
        H(UBillMe).J = 2.34

        ' In every family here Tplastic equals Ty scaled by Fu / Fy. Traced for this family: 8.45
        ' × 80 / 65 = 10.4.
        H(UBillMe).Ty = 8.45 'kft
        H(UBillMe).Tplastic = 10.4 'kft

        H(UBillMe).Nhelix = 1 ' Number of helices
        ' Fy, Fu and E carry the same values on all 42 entries; E is set again to the same 29000.0
        ' in the final loop.
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        ' For this family Qshaft and QuT are both 44, which equals kT × TorqueRating = 8 × 5.5.
        ' Later families keep Qshaft close to that product but give QuT a different value.
        H(UBillMe).Qshaft = 44.0
        H(UBillMe).QuT = 44.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 5.5 '[kft]
        ' Both flags are set False again for every appended entry in the final loop, so changing
        ' them only here would have no lasting effect.
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' The requested plate count is Nhelix - 1, which is the highest plate index. The next two
        ' lines can force it to 0, and then only MyPlates(0) is meant to be filled whatever Nhelix
        ' says.
        Dim NUM_plates As Integer = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = False
        ' The flag was assigned on the line just above, so this test always has a known outcome.
        ' With False and Nhelix = 1: 1 - 1 = 0, and forcing it to 0 changes nothing.
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        ' The plates written after this call use indices 0 up to the value passed in. For that
        ' reason the call has to come before the first MyPlates assignment in each block, and the
        ' value passed has to match the highest U used below it.
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        ' U restarts at 0 for each entry; plates are filled in index order with no gaps.
        U = 0
        ' Dha and Ah are scratch values declared once. They are overwritten before every plate, so
        ' a value carried over from the previous plate never reaches a new one.
        Dim Dha As Double = 12.0
        Dim Ah As Double = 0.49
        ' Each plate slot gets its own New Helical_Plate before any field is set. This mirrors the
        ' way each anchor slot is created before its own fields are written.
        H(UBillMe).MyPlates(U) = New Helical_Plate
        ' Within one family S, Th, Pitch, Qs and QsAll are the same for every plate. Only Dh and
        ' AhelixEffective change from plate to plate.
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        ' QsAll is exactly half of Qs on every plate in this sub: 100 → 50 here, and later 126 →
        ' 63, 160 → 80 and 250 → 125.
        H(UBillMe).MyPlates(U).QsAll = 50.0
        ' AhelixEffective is stored exactly as given and is not derived from Dh. The same diameter
        ' can therefore carry different values across entries: a 12.0 plate has 0.49, 0.5, 0.784
        ' or 0.786 depending on the entry.
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        ' Moves to the next preset. The same three steps (bump the index, grow H, create the
        ' element) open every block and must stay in that order.
        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 1: a two-helix entry whose plates have different diameters, 8.0
        ' then 10.0. The shaft values repeat the previous entry exactly.
        H(UBillMe).Name = "MH313BR8D10D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.125
        H(UBillMe).A = 1.13
        H(UBillMe).I = 1.17
        H(UBillMe).Sxx = 0.78
        H(UBillMe).Zxx = 1.03
        H(UBillMe).r = 1.02
        H(UBillMe).J = 2.34

        H(UBillMe).Ty = 8.45 'kft
        H(UBillMe).Tplastic = 10.4 'kft

        H(UBillMe).Nhelix = 2 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 44.0
        H(UBillMe).QuT = 44.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 5.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Trace: Nhelix = 2 gives 2 - 1 = 1. The flag is True, so the count stays 1 and plates 0
        ' and 1 are filled below.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = True
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        ' In every multi-plate entry here, Dh never decreases as the plate index rises; here 8.0
        ' comes before 10.0.
        U = 0
        Dha = 8.0
        Ah = 0.21
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        ' U = 1 is the highest index, matching the count of 1 passed to ResetNumberOfPlates above.
        U = 1
        Dha = 10.0
        Ah = 0.35
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 2: two plates, 10.0 then 12.0. The Ah values 0.35 and 0.49 reuse
        ' those given to the same diameters in the earlier entries of this family.
        H(UBillMe).Name = "MH313BR10D12D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.125
        H(UBillMe).A = 1.13
        H(UBillMe).I = 1.17
        H(UBillMe).Sxx = 0.78
        H(UBillMe).Zxx = 1.03
        H(UBillMe).r = 1.02
        H(UBillMe).J = 2.34

        H(UBillMe).Ty = 8.45 'kft
        H(UBillMe).Tplastic = 10.4 'kft

        H(UBillMe).Nhelix = 2 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 44.0
        H(UBillMe).QuT = 44.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 5.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Nhelix 2 with the flag True again gives a plate count of 1.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = True
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 10.0
        Ah = 0.35
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        ' Second plate, Dh 12.0. This is the same pairing of diameter and Ah as the single plate
        ' of the first entry.
        U = 1
        Dha = 12.0
        Ah = 0.49
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 3: the first three-helix entry, with plates 8.0, 10.0 and 12.0.
        H(UBillMe).Name = "MH313BR8D10D12D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.125
        H(UBillMe).A = 1.13
        H(UBillMe).I = 1.17
        H(UBillMe).Sxx = 0.78
        H(UBillMe).Zxx = 1.03
        H(UBillMe).r = 1.02
        H(UBillMe).J = 2.34

        H(UBillMe).Ty = 8.45 'kft
        H(UBillMe).Tplastic = 10.4 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 44.0
        H(UBillMe).QuT = 44.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 5.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Trace: 3 - 1 = 2, the flag is True, so the count of 2 is kept and indices 0, 1 and 2 are
        ' filled below.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = True
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 8.0
        Ah = 0.21
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 10.0
        Ah = 0.35
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        ' U = 2 fills the last slot that ResetNumberOfPlates(2) provided.
        U = 2
        Dha = 12.0
        Ah = 0.49
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 4: three plates, 10.0, 12.0 and 14.0. Apart from the name and
        ' plates it is identical to the previous entry.
        H(UBillMe).Name = "MH313BR10D12D14D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.125
        H(UBillMe).A = 1.13
        H(UBillMe).I = 1.17
        H(UBillMe).Sxx = 0.78
        H(UBillMe).Zxx = 1.03
        H(UBillMe).r = 1.02
        H(UBillMe).J = 2.34

        H(UBillMe).Ty = 8.45 'kft
        H(UBillMe).Tplastic = 10.4 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 44.0
        H(UBillMe).QuT = 44.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 5.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = True
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 10.0
        Ah = 0.35
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 12.0
        Ah = 0.49
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 2
        ' Dh 14.0 appears for the first time in this family, with Ah 0.67.
        Dha = 14.0
        Ah = 0.67
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 5: the same three diameters as the previous entry (10.0, 12.0,
        ' 14.0). The AhelixEffective values differ: 0.528, 0.786 and 1.087 instead of 0.35, 0.49
        ' and 0.67.
        H(UBillMe).Name = "MH313BR10S12S14S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.125
        H(UBillMe).A = 1.13
        H(UBillMe).I = 1.17
        H(UBillMe).Sxx = 0.78
        H(UBillMe).Zxx = 1.03
        H(UBillMe).r = 1.02
        H(UBillMe).J = 2.34

        H(UBillMe).Ty = 8.45 'kft
        H(UBillMe).Tplastic = 10.4 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 44.0
        H(UBillMe).QuT = 44.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 5.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Same trace as the other three-helix entries: a count of 2, kept because the flag is
        ' True.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = True
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 10.0
        ' This Ah for a 10.0 plate is about 1.5 times the 0.35 used in the previous entry. Only
        ' the stored value changes; no other field depends on it here.
        Ah = 0.528
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 12.0
        Ah = 0.786
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 2
        Dha = 14.0
        Ah = 1.087
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 6: plates 12.0, 14.0 and 14.0. The last two plates are identical
        ' in every field.
        H(UBillMe).Name = "MH313BR12S14S14S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.125
        H(UBillMe).A = 1.13
        H(UBillMe).I = 1.17
        H(UBillMe).Sxx = 0.78
        H(UBillMe).Zxx = 1.03
        H(UBillMe).r = 1.02
        H(UBillMe).J = 2.34

        H(UBillMe).Ty = 8.45 'kft
        H(UBillMe).Tplastic = 10.4 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 44.0
        H(UBillMe).QuT = 44.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 5.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Count of 2 with the flag True, as for the other three-plate entries.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = True
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 12.0
        Ah = 0.786
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 14.0
        Ah = 1.07
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        ' This plate repeats plate 1 field for field; the two remain separate Helical_Plate
        ' objects.
        U = 2
        Dha = 14.0
        Ah = 1.07
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 7: Nhelix is 5, but UseDifferentPlates is False, so only one plate
        ' record is built.
        H(UBillMe).Name = "MH313BR12S12S12S12S12S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.125
        H(UBillMe).A = 1.13
        H(UBillMe).I = 1.17
        H(UBillMe).Sxx = 0.78
        H(UBillMe).Zxx = 1.03
        H(UBillMe).r = 1.02
        H(UBillMe).J = 2.34

        H(UBillMe).Ty = 8.45 'kft
        H(UBillMe).Tplastic = 10.4 'kft

        H(UBillMe).Nhelix = 5 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 44.0
        H(UBillMe).QuT = 44.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 5.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Trace: 5 - 1 = 4. The flag is False, so the next line forces the count to 0 and only
        ' MyPlates(0) is filled. Nhelix itself stays 5, so the helix count and the plate record
        ' count differ on this entry.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = False
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        ' The single plate describes all five helices of this entry: Dh 12.0, Ah 0.786.
        U = 0
        Dha = 12.0
        Ah = 0.786
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 8: the last of the first family. It is again five helices with the
        ' flag False, and its single plate has Dh 14.0 and Ah 1.07.
        H(UBillMe).Name = "MH313BR14S14S14S14S14S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.125
        H(UBillMe).A = 1.13
        H(UBillMe).I = 1.17
        H(UBillMe).Sxx = 0.78
        H(UBillMe).Zxx = 1.03
        H(UBillMe).r = 1.02
        H(UBillMe).J = 2.34

        H(UBillMe).Ty = 8.45 'kft
        H(UBillMe).Tplastic = 10.4 'kft

        H(UBillMe).Nhelix = 5 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 44.0
        H(UBillMe).QuT = 44.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 5.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Trace again: 5 - 1 = 4, forced to 0, so one plate record.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = False
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 14.0
        Ah = 1.07
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 9: the first of nine entries with Dp 3.0 and Tp 0.25. Their names
        ' and plate layouts copy the first family one for one.
        H(UBillMe).Name = "MH325BR12D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        ' The doubled wall changes every section value, yet J still equals 2 × I: 2 × 2.06 = 4.12.
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 2.16
        H(UBillMe).I = 2.06
        H(UBillMe).Sxx = 1.37
        H(UBillMe).Zxx = 1.9
        H(UBillMe).r = 0.98
        H(UBillMe).J = 4.12

        ' Ty and Tplastic are stored with their long decimals as given. Their ratio is still Fu /
        ' Fy: 14.8777777777778 × 80 / 65 = 18.3111111111111.
        H(UBillMe).Ty = 14.8777777777778 'kft
        H(UBillMe).Tplastic = 18.3111111111111 'kft

        H(UBillMe).Nhelix = 1 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        ' Qshaft 100 equals kT × TorqueRating = 8 × 12.5, while QuT is set separately to 110.
        H(UBillMe).Qshaft = 100.0
        H(UBillMe).QuT = 110.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 12.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' In this block the count goes straight from Nhelix - 1 with no flag check: 1 - 1 = 0. The
        ' flag is assigned only after the call, so during the call it still holds whatever value a
        ' fresh Helical_Anchor starts with.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        ' This single-helix entry ends with UseDifferentPlates True, unlike the first family's
        ' single-helix entry, which ends with False.
        H(UBillMe).UseDifferentPlates = True

        ' Only index 0 is written, matching the count of 0 passed above.
        U = 0
        Dha = 12.0
        Ah = 0.49
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 10: plates 8.0 and 10.0. It uses the direct-call ordering, with
        ' ResetNumberOfPlates first and the flag set afterwards.
        H(UBillMe).Name = "MH325BR8D10D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 2.16
        H(UBillMe).I = 2.06
        H(UBillMe).Sxx = 1.37
        H(UBillMe).Zxx = 1.9
        H(UBillMe).r = 0.98
        H(UBillMe).J = 4.12

        H(UBillMe).Ty = 14.8777777777778 'kft
        H(UBillMe).Tplastic = 18.3111111111111 'kft

        H(UBillMe).Nhelix = 2 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 100.0
        H(UBillMe).QuT = 110.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 12.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' 2 - 1 = 1 is passed straight through, so slots 0 and 1 are filled below.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 8.0
        Ah = 0.21
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        ' The second plate, index 1, is the highest slot the count of 1 allows.
        U = 1
        Dha = 10.0
        Ah = 0.35
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 11: plates 10.0 and 12.0, with the same layout as the third entry
        ' of the first family.
        H(UBillMe).Name = "MH325BR10D12D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 2.16
        H(UBillMe).I = 2.06
        H(UBillMe).Sxx = 1.37
        H(UBillMe).Zxx = 1.9
        H(UBillMe).r = 0.98
        H(UBillMe).J = 4.12

        H(UBillMe).Ty = 14.8777777777778 'kft
        H(UBillMe).Tplastic = 18.3111111111111 'kft

        H(UBillMe).Nhelix = 2 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 100.0
        H(UBillMe).QuT = 110.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 12.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' The count is 1 for two plates, and the flag becomes True afterwards.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 10.0
        Ah = 0.35
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        ' The Ah values here match the same diameters in the first family: 12.0 has 0.49.
        U = 1
        Dha = 12.0
        Ah = 0.49
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 12: three plates, 8.0, 10.0 and 12.0.
        H(UBillMe).Name = "MH325BR8D10D12D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 2.16
        H(UBillMe).I = 2.06
        H(UBillMe).Sxx = 1.37
        H(UBillMe).Zxx = 1.9
        H(UBillMe).r = 0.98
        H(UBillMe).J = 4.12

        H(UBillMe).Ty = 14.8777777777778 'kft
        H(UBillMe).Tplastic = 18.3111111111111 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 100.0
        H(UBillMe).QuT = 110.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 12.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' 3 - 1 = 2 goes straight to ResetNumberOfPlates, giving indices 0 to 2.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 8.0
        Ah = 0.21
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 10.0
        Ah = 0.35
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        ' The last plate, U = 2, is the upper bound passed in above.
        U = 2
        Dha = 12.0
        Ah = 0.49
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 13: plates 10.0, 12.0 and 14.0, with Ah 0.35, 0.49 and 0.67.
        H(UBillMe).Name = "MH325BR10D12D14D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 2.16
        H(UBillMe).I = 2.06
        H(UBillMe).Sxx = 1.37
        H(UBillMe).Zxx = 1.9
        H(UBillMe).r = 0.98
        H(UBillMe).J = 4.12

        H(UBillMe).Ty = 14.8777777777778 'kft
        H(UBillMe).Tplastic = 18.3111111111111 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 100.0
        H(UBillMe).QuT = 110.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 12.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Same direct call with 2, and the flag is set True afterwards.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 10.0
        Ah = 0.35
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 12.0
        Ah = 0.49
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        ' A 14.0 plate with Ah 0.67, as in the matching first-family entry.
        U = 2
        Dha = 14.0
        Ah = 0.67
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 14: the same three diameters as the previous entry, with the
        ' larger Ah set 0.528, 0.786 and 1.087.
        H(UBillMe).Name = "MH325BR10S12S14S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 2.16
        H(UBillMe).I = 2.06
        H(UBillMe).Sxx = 1.37
        H(UBillMe).Zxx = 1.9
        H(UBillMe).r = 0.98
        H(UBillMe).J = 4.12

        H(UBillMe).Ty = 14.8777777777778 'kft
        H(UBillMe).Tplastic = 18.3111111111111 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 100.0
        H(UBillMe).QuT = 110.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 12.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' A count of 2; this pattern does not depend on the flag.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 10.0
        Ah = 0.528
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 12.0
        Ah = 0.786
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 2
        Dha = 14.0
        ' Dh 14.0 gets 1.087 here, while the 14.0 plates in the next entry get 1.07. The values
        ' are entered per plate, so nothing keeps them in step.
        Ah = 1.087
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 15: plates 12.0, 14.0 and 14.0, with the two 14.0 plates
        ' identical.
        H(UBillMe).Name = "MH325BR12S14S14S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 2.16
        H(UBillMe).I = 2.06
        H(UBillMe).Sxx = 1.37
        H(UBillMe).Zxx = 1.9
        H(UBillMe).r = 0.98
        H(UBillMe).J = 4.12

        H(UBillMe).Ty = 14.8777777777778 'kft
        H(UBillMe).Tplastic = 18.3111111111111 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 100.0
        H(UBillMe).QuT = 110.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 12.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' A count of 2 is passed straight through for three plates.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 12.0
        Ah = 0.786
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 14.0
        Ah = 1.07
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        ' A duplicate of plate 1, kept as a separate object.
        U = 2
        Dha = 14.0
        Ah = 1.07
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 16: the five-helix entries return to the flag-first pattern so
        ' that their count can be forced to 0.
        H(UBillMe).Name = "MH325BR12S12S12S12S12S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 2.16
        H(UBillMe).I = 2.06
        H(UBillMe).Sxx = 1.37
        H(UBillMe).Zxx = 1.9
        H(UBillMe).r = 0.98
        H(UBillMe).J = 4.12

        H(UBillMe).Ty = 14.8777777777778 'kft
        H(UBillMe).Tplastic = 18.3111111111111 'kft

        H(UBillMe).Nhelix = 5 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 100.0
        H(UBillMe).QuT = 110.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 12.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Trace: 5 - 1 = 4. UseDifferentPlates is False, so the count is set to 0 and a single
        ' plate record stands for all five helices.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = False
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        ' The one plate, Dh 12.0 with Ah 0.786, is the only record held for this five-helix entry.
        U = 0
        Dha = 12.0
        Ah = 0.786
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 17: the last entry of the Tp 0.25 group. It has five helices and
        ' one 14.0 plate record.
        H(UBillMe).Name = "MH325BR14S14S14S14S14S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 3.0 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 2.16
        H(UBillMe).I = 2.06
        H(UBillMe).Sxx = 1.37
        H(UBillMe).Zxx = 1.9
        H(UBillMe).r = 0.98
        H(UBillMe).J = 4.12

        H(UBillMe).Ty = 14.8777777777778 'kft
        H(UBillMe).Tplastic = 18.3111111111111 'kft

        H(UBillMe).Nhelix = 5 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 100.0
        H(UBillMe).QuT = 110.0
        H(UBillMe).kT = 8.0
        H(UBillMe).TorqueRating = 12.5 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' The same forced-to-zero trace as the previous entry: 4 becomes 0.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = False
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 14.0
        Ah = 1.07
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.375
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 100.0
        H(UBillMe).MyPlates(U).QsAll = 50.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 18: the first of eight entries with Dp 4.5 and Tp 0.25. It is a
        ' single-helix entry using the flag-first pattern with False.
        H(UBillMe).Name = "MH425B14D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 3.34
        ' The larger shaft raises every section value; J remains 2 × I: 2 × 7.56 = 15.12.
        H(UBillMe).I = 7.56
        H(UBillMe).Sxx = 3.36
        H(UBillMe).Zxx = 4.52
        H(UBillMe).r = 1.51
        H(UBillMe).J = 15.12

        ' The ratio rule holds again: 36.4 × 80 / 65 = 44.8.
        H(UBillMe).Ty = 36.4 'kft
        H(UBillMe).Tplastic = 44.8 'kft

        H(UBillMe).Nhelix = 1 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        ' Qshaft 126 is kT × TorqueRating rounded: 5.7 × 22 = 125.4. QuT is 192, well above it.
        H(UBillMe).Qshaft = 126.0
        H(UBillMe).QuT = 192.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 22.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' 1 - 1 = 0, and the False flag keeps it 0. This is the same result as the direct call
        ' would give.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = False
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 14.0
        Ah = 0.67
        H(UBillMe).MyPlates(U) = New Helical_Plate
        ' The plate constants change with this family: S 2.625, Th 0.625, Qs 126 and QsAll 63,
        ' where 63 is half of 126.
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 19: plates 12.0 and 14.0, using the direct-call ordering.
        H(UBillMe).Name = "MH425B12D14D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 3.34
        H(UBillMe).I = 7.56
        H(UBillMe).Sxx = 3.36
        H(UBillMe).Zxx = 4.52
        H(UBillMe).r = 1.51
        H(UBillMe).J = 15.12

        H(UBillMe).Ty = 36.4 'kft
        H(UBillMe).Tplastic = 44.8 'kft

        H(UBillMe).Nhelix = 2 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 126.0
        H(UBillMe).QuT = 192.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 22.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' 2 - 1 = 1 is passed directly, giving plates 0 and 1.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 12.0
        ' A 12.0 plate gets Ah 0.5 in this family, not the 0.49 used with the 3.0 shafts.
        Ah = 0.5
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 14.0
        Ah = 0.67
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 20: plates 14.0 and 16.0.
        H(UBillMe).Name = "MH425B14D16D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 3.34
        H(UBillMe).I = 7.56
        H(UBillMe).Sxx = 3.36
        H(UBillMe).Zxx = 4.52
        H(UBillMe).r = 1.51
        H(UBillMe).J = 15.12

        H(UBillMe).Ty = 36.4 'kft
        H(UBillMe).Tplastic = 44.8 'kft

        H(UBillMe).Nhelix = 2 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 126.0
        H(UBillMe).QuT = 192.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 22.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' A count of 1, with the flag set True after the call.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 14.0
        Ah = 0.67
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 16.0
        ' Dh 16.0 first appears with Ah 0.88.
        Ah = 0.88
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 21: three plates, 12.0, 14.0 and 16.0.
        H(UBillMe).Name = "MH425B12D14D16D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 3.34
        H(UBillMe).I = 7.56
        H(UBillMe).Sxx = 3.36
        H(UBillMe).Zxx = 4.52
        H(UBillMe).r = 1.51
        H(UBillMe).J = 15.12

        H(UBillMe).Ty = 36.4 'kft
        H(UBillMe).Tplastic = 44.8 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 126.0
        H(UBillMe).QuT = 192.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 22.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' 3 - 1 = 2 is passed directly.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 12.0
        Ah = 0.5
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 14.0
        Ah = 0.67
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        ' Index 2 is the final slot for the count of 2.
        U = 2
        Dha = 16.0
        Ah = 0.88
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 22: the same diameters as the previous entry with the larger Ah
        ' set 0.784, 1.07 and 1.396.
        H(UBillMe).Name = "MH425B12S14S16S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 3.34
        H(UBillMe).I = 7.56
        H(UBillMe).Sxx = 3.36
        H(UBillMe).Zxx = 4.52
        H(UBillMe).r = 1.51
        H(UBillMe).J = 15.12

        H(UBillMe).Ty = 36.4 'kft
        H(UBillMe).Tplastic = 44.8 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 126.0
        H(UBillMe).QuT = 192.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 22.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' A count of 2, with UseDifferentPlates True afterwards.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 12.0
        ' 0.784 here against 0.786 for the same 12.0 diameter in the Dp 3.0 groups. Each value is
        ' used exactly as typed.
        Ah = 0.784
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 14.0
        Ah = 1.07
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 2
        Dha = 16.0
        Ah = 1.396
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 23: plates 14.0, 16.0 and 16.0, where the last two are identical.
        H(UBillMe).Name = "MH425B14S16S16S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 3.34
        H(UBillMe).I = 7.56
        H(UBillMe).Sxx = 3.36
        H(UBillMe).Zxx = 4.52
        H(UBillMe).r = 1.51
        H(UBillMe).J = 15.12

        H(UBillMe).Ty = 36.4 'kft
        H(UBillMe).Tplastic = 44.8 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 126.0
        H(UBillMe).QuT = 192.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 22.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' The direct count of 2 covers the three plates below.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 14.0
        Ah = 1.07
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 16.0
        Ah = 1.396
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        ' A repeat of plate 1's values in its own object.
        U = 2
        Dha = 16.0
        Ah = 1.396
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 24: five helices with the flag False, so one record with Dh 14.0.
        H(UBillMe).Name = "MH425B14S14S14S14S14S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 3.34
        H(UBillMe).I = 7.56
        H(UBillMe).Sxx = 3.36
        H(UBillMe).Zxx = 4.52
        H(UBillMe).r = 1.51
        H(UBillMe).J = 15.12

        H(UBillMe).Ty = 36.4 'kft
        H(UBillMe).Tplastic = 44.8 'kft

        H(UBillMe).Nhelix = 5 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 126.0
        H(UBillMe).QuT = 192.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 22.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Trace: 5 - 1 = 4, forced to 0 because the flag is False.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = False
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 14.0
        Ah = 1.07
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor

        ' At index HelixStart + 25: five helices, one record with Dh 16.0, and the last entry of
        ' this family. There is no blank line before the name assignments here, but the block
        ' works the same way.
        H(UBillMe).Name = "MH425B16S16S16S16S16S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.25
        H(UBillMe).A = 3.34
        H(UBillMe).I = 7.56
        H(UBillMe).Sxx = 3.36
        H(UBillMe).Zxx = 4.52
        H(UBillMe).r = 1.51
        H(UBillMe).J = 15.12

        H(UBillMe).Ty = 36.4 'kft
        H(UBillMe).Tplastic = 44.8 'kft

        H(UBillMe).Nhelix = 5 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 126.0
        H(UBillMe).QuT = 192.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 22.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Again 4 is forced to 0, so only MyPlates(0) exists for this entry.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = False
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 16.0
        Ah = 1.396
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 126.0
        H(UBillMe).MyPlates(U).QsAll = 63.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 26: the first of eight entries with Dp 4.5 and Tp 0.31. The plate
        ' layouts are the same as the previous family's.
        H(UBillMe).Name = "MH431B14D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.31
        H(UBillMe).A = 4.08
        H(UBillMe).I = 9.0
        H(UBillMe).Sxx = 4.0
        H(UBillMe).Zxx = 5.45
        H(UBillMe).r = 1.49
        H(UBillMe).J = 18.0

        ' 43.3333333333333 × 80 / 65 = 53.3333333333333, the same Fu / Fy ratio as before.
        H(UBillMe).Ty = 43.3333333333333 'kft
        H(UBillMe).Tplastic = 53.3333333333333 'kft

        H(UBillMe).Nhelix = 1 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        ' Qshaft 160 is 5.7 × 28 = 159.6 rounded, and QuT is 244. The plates below carry Qs 160
        ' with QsAll 80.
        H(UBillMe).Qshaft = 160.0
        H(UBillMe).QuT = 244.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 28.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Single helix: 0 either way, via the flag-first pattern.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = False
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 14.0
        Ah = 0.67
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 27: plates 12.0 and 14.0.
        H(UBillMe).Name = "MH431B12D14D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.31
        H(UBillMe).A = 4.08
        H(UBillMe).I = 9.0
        H(UBillMe).Sxx = 4.0
        H(UBillMe).Zxx = 5.45
        H(UBillMe).r = 1.49
        H(UBillMe).J = 18.0

        H(UBillMe).Ty = 43.3333333333333 'kft
        H(UBillMe).Tplastic = 53.3333333333333 'kft

        H(UBillMe).Nhelix = 2 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 160.0
        H(UBillMe).QuT = 244.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 28.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' 2 - 1 = 1 goes straight to ResetNumberOfPlates.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 12.0
        Ah = 0.5
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 14.0
        Ah = 0.67
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 28: plates 14.0 and 16.0.
        H(UBillMe).Name = "MH431B14D16D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.31
        H(UBillMe).A = 4.08
        H(UBillMe).I = 9.0
        H(UBillMe).Sxx = 4.0
        H(UBillMe).Zxx = 5.45
        H(UBillMe).r = 1.49
        H(UBillMe).J = 18.0

        H(UBillMe).Ty = 43.3333333333333 'kft
        H(UBillMe).Tplastic = 53.3333333333333 'kft

        H(UBillMe).Nhelix = 2 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 160.0
        H(UBillMe).QuT = 244.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 28.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' A count of 1, with the flag True afterwards.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 14.0
        Ah = 0.67
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 16.0
        Ah = 0.88
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 29: plates 12.0, 14.0 and 16.0, with Ah 0.5, 0.67 and 0.88.
        H(UBillMe).Name = "MH431B12D14D16D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.31
        H(UBillMe).A = 4.08
        H(UBillMe).I = 9.0
        H(UBillMe).Sxx = 4.0
        H(UBillMe).Zxx = 5.45
        H(UBillMe).r = 1.49
        H(UBillMe).J = 18.0

        H(UBillMe).Ty = 43.3333333333333 'kft
        H(UBillMe).Tplastic = 53.3333333333333 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 160.0
        H(UBillMe).QuT = 244.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 28.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' A direct count of 2 for three plates.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 12.0
        Ah = 0.5
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 14.0
        Ah = 0.67
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 2
        Dha = 16.0
        Ah = 0.88
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 30: the same diameters with the larger Ah values 0.784, 1.07 and
        ' 1.396.
        H(UBillMe).Name = "MH431B12S14S16S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.31
        H(UBillMe).A = 4.08
        H(UBillMe).I = 9.0
        H(UBillMe).Sxx = 4.0
        H(UBillMe).Zxx = 5.45
        H(UBillMe).r = 1.49
        H(UBillMe).J = 18.0

        H(UBillMe).Ty = 43.3333333333333 'kft
        H(UBillMe).Tplastic = 53.3333333333333 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 160.0
        H(UBillMe).QuT = 244.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 28.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' A count of 2 again.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 12.0
        Ah = 0.784
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 14.0
        Ah = 1.07
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 2
        Dha = 16.0
        Ah = 1.396
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 31: plates 14.0, 16.0 and 16.0.
        H(UBillMe).Name = "MH431B14S16S16S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.31
        H(UBillMe).A = 4.08
        H(UBillMe).I = 9.0
        H(UBillMe).Sxx = 4.0
        H(UBillMe).Zxx = 5.45
        H(UBillMe).r = 1.49
        H(UBillMe).J = 18.0

        H(UBillMe).Ty = 43.3333333333333 'kft
        H(UBillMe).Tplastic = 53.3333333333333 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 160.0
        H(UBillMe).QuT = 244.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 28.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' 3 - 1 = 2 is passed directly.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 14.0
        Ah = 1.07
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 16.0
        Ah = 1.396
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 2
        Dha = 16.0
        Ah = 1.396
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 32: five helices, flag False, one 14.0 record.
        H(UBillMe).Name = "MH431B14S14S14S14S14S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.31
        H(UBillMe).A = 4.08
        H(UBillMe).I = 9.0
        H(UBillMe).Sxx = 4.0
        H(UBillMe).Zxx = 5.45
        H(UBillMe).r = 1.49
        H(UBillMe).J = 18.0

        H(UBillMe).Ty = 43.3333333333333 'kft
        H(UBillMe).Tplastic = 53.3333333333333 'kft

        H(UBillMe).Nhelix = 5 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 160.0
        H(UBillMe).QuT = 244.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 28.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Trace: 4 becomes 0, so a single plate record.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = False
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 14.0
        Ah = 1.07
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor

        ' At index HelixStart + 33: five helices, one 16.0 record, and the last of this family.
        H(UBillMe).Name = "MH431B16S16S16S16S16S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 4.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.31
        H(UBillMe).A = 4.08
        H(UBillMe).I = 9.0
        H(UBillMe).Sxx = 4.0
        H(UBillMe).Zxx = 5.45
        H(UBillMe).r = 1.49
        H(UBillMe).J = 18.0

        H(UBillMe).Ty = 43.3333333333333 'kft
        H(UBillMe).Tplastic = 53.3333333333333 'kft

        H(UBillMe).Nhelix = 5 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 160.0
        H(UBillMe).QuT = 244.0
        H(UBillMe).kT = 5.7
        H(UBillMe).TorqueRating = 28.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Forced to 0 like the other five-helix entries.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = False
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 16.0
        Ah = 1.396
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 2.625
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.625
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 160.0
        H(UBillMe).MyPlates(U).QsAll = 80.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 34: the first of eight entries with Dp 5.5 and Tp 0.3, with a
        ' single 20.0 plate.
        H(UBillMe).Name = "MH530B20D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 5.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.3
        H(UBillMe).A = 4.9
        H(UBillMe).I = 16.62
        H(UBillMe).Sxx = 6.04
        H(UBillMe).Zxx = 8.12
        H(UBillMe).r = 1.84
        ' J = 2 × I: 2 × 16.62 = 33.24.
        H(UBillMe).J = 33.24

        ' 65.4727272727273 × 80 / 65 = 80.5818181818182, matching the Tplastic line.
        H(UBillMe).Ty = 65.4727272727273 'kft
        H(UBillMe).Tplastic = 80.5818181818182 'kft

        H(UBillMe).Nhelix = 1 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        ' Qshaft 250 against 4.7 × 53 = 249.1; QuT is 546.
        H(UBillMe).Qshaft = 250.0
        H(UBillMe).QuT = 546.0
        H(UBillMe).kT = 4.7
        H(UBillMe).TorqueRating = 53.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' One helix gives 0, and the False flag leaves it at 0.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = False
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 20.0
        Ah = 1.37
        H(UBillMe).MyPlates(U) = New Helical_Plate
        ' The plate constants for this family are S 3.125, Th 0.875, Qs 250 and QsAll 125, where
        ' 125 is half of 250.
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 35: plates 16.0 and 20.0.
        H(UBillMe).Name = "MH530B16D20D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 5.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.3
        H(UBillMe).A = 4.9
        H(UBillMe).I = 16.62
        H(UBillMe).Sxx = 6.04
        H(UBillMe).Zxx = 8.12
        H(UBillMe).r = 1.84
        H(UBillMe).J = 33.24

        H(UBillMe).Ty = 65.4727272727273 'kft
        H(UBillMe).Tplastic = 80.5818181818182 'kft

        H(UBillMe).Nhelix = 2 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 250.0
        H(UBillMe).QuT = 546.0
        H(UBillMe).kT = 4.7
        H(UBillMe).TorqueRating = 53.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' A count of 1 for two plates.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 16.0
        Ah = 0.88
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 20.0
        Ah = 1.37
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 36: plates 20.0 and 24.0.
        H(UBillMe).Name = "MH530B20D24D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 5.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.3
        H(UBillMe).A = 4.9
        H(UBillMe).I = 16.62
        H(UBillMe).Sxx = 6.04
        H(UBillMe).Zxx = 8.12
        H(UBillMe).r = 1.84
        H(UBillMe).J = 33.24

        H(UBillMe).Ty = 65.4727272727273 'kft
        H(UBillMe).Tplastic = 80.5818181818182 'kft

        H(UBillMe).Nhelix = 2 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 250.0
        H(UBillMe).QuT = 546.0
        H(UBillMe).kT = 4.7
        H(UBillMe).TorqueRating = 53.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Again 2 - 1 = 1, with the flag True afterwards.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 20.0
        Ah = 1.37
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 24.0
        ' Dh 24.0 first appears with Ah 1.98.
        Ah = 1.98
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 37: plates 16.0, 20.0 and 24.0.
        H(UBillMe).Name = "MH530B16D20D24D"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 5.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.3
        H(UBillMe).A = 4.9
        H(UBillMe).I = 16.62
        H(UBillMe).Sxx = 6.04
        H(UBillMe).Zxx = 8.12
        H(UBillMe).r = 1.84
        H(UBillMe).J = 33.24

        H(UBillMe).Ty = 65.4727272727273 'kft
        H(UBillMe).Tplastic = 80.5818181818182 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 250.0
        H(UBillMe).QuT = 546.0
        H(UBillMe).kT = 4.7
        H(UBillMe).TorqueRating = 53.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' A direct count of 2.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 16.0
        Ah = 0.88
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 20.0
        Ah = 1.37
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 2
        Dha = 24.0
        Ah = 1.98
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 38: the same diameters as the previous entry with Ah 1.396, 2.182
        ' and 3.142.
        H(UBillMe).Name = "MH530B16S20S24S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 5.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.3
        H(UBillMe).A = 4.9
        H(UBillMe).I = 16.62
        H(UBillMe).Sxx = 6.04
        H(UBillMe).Zxx = 8.12
        H(UBillMe).r = 1.84
        H(UBillMe).J = 33.24

        H(UBillMe).Ty = 65.4727272727273 'kft
        H(UBillMe).Tplastic = 80.5818181818182 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 250.0
        H(UBillMe).QuT = 546.0
        H(UBillMe).kT = 4.7
        H(UBillMe).TorqueRating = 53.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' A count of 2 covering indices 0 to 2.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 16.0
        Ah = 1.396
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 20.0
        Ah = 2.182
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 2
        Dha = 24.0
        ' The 24.0 plate's Ah is 3.142, as stored; nothing here computes it.
        Ah = 3.142
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 39: plates 20.0, 24.0 and 24.0.
        H(UBillMe).Name = "MH530B20S24S24S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 5.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.3
        H(UBillMe).A = 4.9
        H(UBillMe).I = 16.62
        H(UBillMe).Sxx = 6.04
        H(UBillMe).Zxx = 8.12
        H(UBillMe).r = 1.84
        H(UBillMe).J = 33.24

        H(UBillMe).Ty = 65.4727272727273 'kft
        H(UBillMe).Tplastic = 80.5818181818182 'kft

        H(UBillMe).Nhelix = 3 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 250.0
        H(UBillMe).QuT = 546.0
        H(UBillMe).kT = 4.7
        H(UBillMe).TorqueRating = 53.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Count of 2, with the flag True afterwards.
        H(UBillMe).ResetNumberOfPlates(H(UBillMe).Nhelix - 1)
        H(UBillMe).UseDifferentPlates = True

        U = 0
        Dha = 20.0
        Ah = 2.182
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        U = 1
        Dha = 24.0
        Ah = 3.142
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        ' The same values as plate 1, in a separate object.
        U = 2
        Dha = 24.0
        Ah = 3.142
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor


        ' At index HelixStart + 40: five helices, flag False, a single 20.0 record.
        H(UBillMe).Name = "MH530B20S20S20S20S20S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 5.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.3
        H(UBillMe).A = 4.9
        H(UBillMe).I = 16.62
        H(UBillMe).Sxx = 6.04
        H(UBillMe).Zxx = 8.12
        H(UBillMe).r = 1.84
        H(UBillMe).J = 33.24

        H(UBillMe).Ty = 65.4727272727273 'kft
        H(UBillMe).Tplastic = 80.5818181818182 'kft

        H(UBillMe).Nhelix = 5 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 250.0
        H(UBillMe).QuT = 546.0
        H(UBillMe).kT = 4.7
        H(UBillMe).TorqueRating = 53.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' 5 - 1 = 4, forced to 0.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = False
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 20.0
        Ah = 2.182
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        UBillMe = UBillMe + 1
        ReDim Preserve H(UBillMe)
        H(UBillMe) = New Helical_Anchor

        ' At index HelixStart + 41, the final preset. After this block UBillMe equals HelixStart +
        ' 41, so the call adds 42 entries in total.
        H(UBillMe).Name = "MH530B24S24S24S24S24S"
        H(UBillMe).MAN = "MAGNUM"
        H(UBillMe).WEB = "www.magnumpiering.com"
        H(UBillMe).TEL = "800-822-7437"

        H(UBillMe).Dp = 5.5 ' SCREW DIAMETER [in]
        H(UBillMe).Tp = 0.3
        H(UBillMe).A = 4.9
        H(UBillMe).I = 16.62
        H(UBillMe).Sxx = 6.04
        H(UBillMe).Zxx = 8.12
        H(UBillMe).r = 1.84
        H(UBillMe).J = 33.24

        H(UBillMe).Ty = 65.4727272727273 'kft
        H(UBillMe).Tplastic = 80.5818181818182 'kft

        H(UBillMe).Nhelix = 5 ' Number of helices
        H(UBillMe).Fy = 65.0 'ksi
        H(UBillMe).Fu = 80.0
        H(UBillMe).E = 29000.0 'ksi
        H(UBillMe).Qshaft = 250.0
        H(UBillMe).QuT = 546.0
        H(UBillMe).kT = 4.7
        H(UBillMe).TorqueRating = 53.0 '[kft]
        H(UBillMe).UseTorqueRatingMethod = False
        H(UBillMe).UseSoilBonds = False

        ' Forced to 0 like the other five-helix entries, leaving one 24.0 record.
        NUM_plates = H(UBillMe).Nhelix - 1
        H(UBillMe).UseDifferentPlates = False
        If H(UBillMe).UseDifferentPlates = False Then NUM_plates = 0
        H(UBillMe).ResetNumberOfPlates(NUM_plates)

        U = 0
        Dha = 24.0
        Ah = 3.142
        H(UBillMe).MyPlates(U) = New Helical_Plate
        H(UBillMe).MyPlates(U).S = 3.125
        H(UBillMe).MyPlates(U).Dh = Dha
        H(UBillMe).MyPlates(U).Th = 0.875
        H(UBillMe).MyPlates(U).Pitch = 3
        H(UBillMe).MyPlates(U).Qs = 250.0
        H(UBillMe).MyPlates(U).QsAll = 125.0
        H(UBillMe).MyPlates(U).AhelixEffective = Ah

        ' U now indexes H, not plates. Running from HelixStart limits the defaults to the 42
        ' entries created above, so earlier caller entries keep their own settings.
        For U = HelixStart To UBillMe
            ' These repeat the per-block assignments, so every appended entry ends with both flags
            ' False whatever a block set.
            H(U).UseTorqueRatingMethod = False
            H(U).UseSoilBonds = False

            ' The grout diameter is set to the shaft diameter, so it is 3.0, 4.5 or 5.5 depending
            ' on the family, and grouting stays off.
            H(U).ShaftIsGrouted = False
            H(U).ShaftGroutDiameter = H(U).Dp
            H(U).UseLimitingEffectiveStress = False
            ' Assigned as a Double 0.0, the same for all appended entries.
            H(U).IncludeShaftFriction = 0.0
            ' DFRC and DFRP get the same two values on every appended entry; no block sets them
            ' earlier.
            H(U).DFRC = 66.0
            H(U).DFRP = 50.0

            ' Nothing in this sub creates MyTB, so each new Helical_Anchor must already hold a
            ' usable MyTB object for these writes to succeed.
            H(U).MyTB.UseC_mult = True
            H(U).MyTB.Cmult = 1.0
            H(U).MyTB.Clim1 = 1.0
            H(U).MyTB.Clim2 = 2.0
            ' aC1 and aC2 are fixed at 0.8 and 0.5 for every preset, next to the limits Clim1 1.0
            ' and Clim2 2.0.
            H(U).MyTB.aC1 = 0.8
            H(U).MyTB.aC2 = 0.5

            ' UseDFR_mult is switched on alongside UseC_mult for every appended entry.
            H(U).MyTB.UseDFR_mult = True

            ' A Pressure of 20.0 is stored even though IsPressured is False, so the value is
            ' already in place if the flag is later turned on.
            H(U).MyTB.IsPressured = False
            H(U).MyTB.Pressure = 20.0
            H(U).MyTB.FSgeo = 2.0
            ' The default is 0.5, and the next test can replace it with the project's first
            ' tieback value.
            H(U).MyTB.AllSTR = 0.5
            ' Trace: if Tiebacks(0).AllSTR is 0.6, the test fails and 0.5 stays; if it is 0.75,
            ' all 42 entries take 0.75. Project3D.Tiebacks must hold an element 0 here. The On
            ' Error handler is not yet active, so a failure at this point propagates to the
            ' caller.
            If Project3D.Tiebacks(0).AllSTR >= 0.7 Then
                H(U).MyTB.AllSTR = Project3D.Tiebacks(0).AllSTR
            End If
            ' InitialOffset is 0.5 for every appended entry; no block sets it earlier.
            H(U).InitialOffset = 0.5

            ' UseWire is turned on for every appended entry.
            H(U).MyTB.UseWire = True


            ' This matches the value each block already set, so E is the same before and after
            ' this loop.
            H(U).E = 29000.0
            ' The display colors come from the System.Drawing Color structure and are the same for
            ' all presets.
            H(U).MyTB.StrandColor = Color.Black
            H(U).MyTB.FixColor = Color.LightGray

            'elastic modification factor
            H(U).ElasticModification = 5.0
        Next U

        ' From here on, any runtime error jumps to CONVERT_UNIT at the end of the sub. The
        ' conversion then stops, and entries not yet converted keep the units they were entered
        ' in.
        On Error GoTo CONVERT_UNIT

        ' MyU = 1 selects the entry units as given, so the preset values stay exactly as typed
        ' above.
        If MyU <> 1 Then
            ' UnitConvert is 0-based while MyU is 1-based: MyU = 3 converts to UnitConvert(2).
            ' With MyU = 0 or less the index becomes negative, the error handler fires and nothing
            ' is converted.
            Dim UC As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyU - 1))

            ' After the 42 appends this gives the same value UBillMe already held, HelixStart +
            ' 41.
            UBillMe = H.GetUpperBound(0)
            For U = HelixStart To UBillMe
                ' Each appended entry is converted once with the same converter. If one entry
                ' fails, the ones before it are converted and the ones after it are not.
                H(U).ModifyUnits(UC, True)
            Next U
        End If

' The label is followed only by End Sub, so reaching it, by error or by falling through, ends the
' call with no further action and no error reported to the caller.
CONVERT_UNIT:

    End Sub

End Module
End Namespace
