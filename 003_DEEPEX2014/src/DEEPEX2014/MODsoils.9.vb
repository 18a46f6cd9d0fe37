' Loads one of nine fixed 51-point curves into two caller-supplied arrays, choosing it by exact
' match of DR against 0.2, 0.3 and so on up to 1.0, then post-processes both arrays in two passes.
' Every case writes the same Y1 grid and its own X1 column. Slots 0 to 9 and 36 to 50 use literal
' indices, and the slots between use the module's Item_RockType_ constants. After the Select Case,
' every X1 element is multiplied by 1000. Then, unless MyU is 2, both arrays are multiplied by the
' S member of the value DetermineUnitConvertor returns for UnitConvert(1) and UnitConvert(MyU -
' 1). Option Strict Off lets implicit narrowing conversions compile, such as a non-Integer value
' used as an array index.
Option Strict Off
Option Explicit On
Namespace DEEPEX2014
Partial Module MODsoils
    ''' <summary>
    ''' Fills X1 and Y1 with one tabulated curve chosen by DR, then rescales both in place. X1 and
    ''' Y1 must be ByRef because every matched case uses ReDim to give the caller's variables new
    ''' arrays; passed ByVal, the caller would keep its old arrays. DR and MyU are only read here.
    ''' On return, X1 and Y1 are the same length and index i of one pairs with index i of the other.
    ''' </summary>
    Public Sub SetBaldiDRgraphs(ByRef DR As Double, ByRef X1() As Double, ByRef Y1() As Double, ByRef MyU As Integer)

        ' Only assigned on the conversion path below; when MyU is 2 it is never used.
        Dim convert As ModMain.UnitConversion

        ' DR is matched by exact Double equality against the nine values 0.2 to 1.0 in steps of
        ' 0.1. A value built by arithmetic can miss every case. For example, 0.1 + 0.2 gives
        ' 0.30000000000000004, not 0.3. When no case matches, X1 and Y1 keep whatever arrays the
        ' caller passed in, and the scaling and conversion below still run on them.
        Select Case DR
            ' Every case has the same layout: 51 points, with Y1 running from 50 to 550 in steps
            ' of 10. Only the X1 values differ between cases. Adding a new DR curve means filling
            ' all 51 slots of both arrays in that same order.
            Case Is = 0.2
                ' ReDim with no Preserve clears both arrays to 51 zeroed slots (indices 0 to 50).
                ' Any slot a case leaves unassigned stays 0.
                ReDim Y1(50)
                ' Because X1 is ByRef, this ReDim rebinds the caller's variable to a new array.
                ' Any other variable that still refers to the old array keeps its old contents and
                ' never sees the curve. Both arrays get upper bound 50 here. The later loops take
                ' their range from X1 alone, so an X1 longer than Y1 would make the conversion
                ' loop index Y1 past its end.
                ReDim X1(50)
                ' Y1 steps by 10 per index, so Y1(i) = 50 + 10 * i. For example, index 25 holds
                ' 300 and index 50 holds 550.
                Y1(0) = 50
                ' Each Y1 literal equals 50 + 10 * index, so (Y - 50) / 10 recovers the slot for
                ' any grid value before conversion. For example, Y = 60 gives slot 1 and Y = 140
                ' gives slot 9.
                Y1(1) = 60
                Y1(2) = 70
                Y1(3) = 80
                Y1(4) = 90
                Y1(5) = 100
                Y1(6) = 110
                Y1(7) = 120
                Y1(8) = 130
                ' Slot 9 is the last literal index before the constant-indexed run. The next write
                ' must land on index 10 with 150. Otherwise index 10 keeps the 0 that ReDim left
                ' there, and the 10-unit spacing breaks.
                Y1(9) = 140
                ' Slots between 9 and 36 are addressed through the Item_RockType_ constants, not
                ' literal numbers. Each curve only fills every slot, in rising order, if those
                ' constants resolve to exactly the indices 10 through 35. Changing any of those
                ' constants shifts or overwrites points in every curve here.
                Y1(Item_RockType_Diabase) = 150
                ' Rhyolite's slot holds 160, which under the 50 + 10 * i rule belongs at index 11.
                ' The same reasoning fixes every constant in this run, from Diabase at 10 to
                ' Gypsum at 35.
                Y1(Item_RockType_Rhyolite) = 160
                Y1(Item_RockType_Amphibole) = 170
                Y1(Item_RockType_Gabbro) = 180
                Y1(Item_RockType_Gneiss) = 190
                ' Granite's slot gets 200, which is index 15 under the grid rule. At this DR its
                ' partner X1 entry is 5.96, which becomes 5960 after the factor of 1000.
                Y1(Item_RockType_Granite) = 200
                Y1(Item_RockType_Rorite) = 210
                Y1(Item_RockType_QuartzDiorite) = 220
                Y1(Item_RockType_WoodbineShale) = 230
                Y1(Item_RockType_Conglomerate) = 240
                Y1(Item_RockType_Breccia) = 250
                Y1(Item_RockType_Dolomite) = 260
                Y1(Item_RockType_Chalk) = 270
                Y1(Item_RockType_Schist) = 280
                Y1(Item_RockType_Phyllite) = 290
                Y1(Item_RockType_Migmatite) = 300
                Y1(Item_RockType_Basalt) = 310
                Y1(Item_RockType_Dacite) = 320
                Y1(Item_RockType_Tuff) = 330
                Y1(Item_RockType_Obsidian) = 340
                Y1(Item_RockType_Pumice) = 350
                Y1(Item_RockType_Peridotite) = 360
                Y1(Item_RockType_Syenite) = 370
                Y1(Item_RockType_Diorite) = 380
                Y1(Item_RockType_Amphibolite) = 390
                ' Gypsum's 400 is the last constant-indexed slot. It is index 35, since (400 - 50)
                ' / 10 = 35, and literal index 36 follows directly with 410.
                Y1(Item_RockType_Gypsum) = 400
                ' Literal indices resume at 36. Together with 0 to 9 and the constant-indexed
                ' slots, they must cover 0 to 50 with no gaps and no repeats.
                Y1(36) = 410
                ' From here to the end the index is written out. Y1(37) = 50 + 10 * 37 = 420
                ' confirms the rule still holds after the constant run.
                Y1(37) = 420
                Y1(38) = 430
                Y1(39) = 440
                Y1(40) = 450
                Y1(41) = 460
                Y1(42) = 470
                Y1(43) = 480
                Y1(44) = 490
                Y1(45) = 500
                Y1(46) = 510
                Y1(47) = 520
                Y1(48) = 530
                Y1(49) = 540
                ' Index 50 is the upper bound set by ReDim Y1(50), so 550 is the last grid value
                ' and the array holds 51 elements, the same count as X1.
                Y1(50) = 550

                ' X1 values are stored in thousands and rise strictly along the curve. At this DR
                ' they run from 3.699 at Y1 = 50 to 8.442 at Y1 = 550.
                X1(0) = 3.699
                ' Slot 1 is 0.240 above slot 0. The gaps shrink further along this column: 0.127
                ' between slots 9 and 10, and 0.053 between slots 49 and 50. So equal 10-unit
                ' steps in Y1 add less and less to X1.
                X1(1) = 3.939
                X1(2) = 4.153
                X1(3) = 4.349
                X1(4) = 4.528
                X1(5) = 4.696
                X1(6) = 4.852
                X1(7) = 5.0
                X1(8) = 5.139
                X1(9) = 5.272
                X1(Item_RockType_Diabase) = 5.399
                X1(Item_RockType_Rhyolite) = 5.52
                X1(Item_RockType_Amphibole) = 5.636
                X1(Item_RockType_Gabbro) = 5.748
                X1(Item_RockType_Gneiss) = 5.856
                X1(Item_RockType_Granite) = 5.96
                X1(Item_RockType_Rorite) = 6.061
                X1(Item_RockType_QuartzDiorite) = 6.159
                X1(Item_RockType_WoodbineShale) = 6.254
                X1(Item_RockType_Conglomerate) = 6.346
                X1(Item_RockType_Breccia) = 6.436
                X1(Item_RockType_Dolomite) = 6.524
                X1(Item_RockType_Chalk) = 6.609
                X1(Item_RockType_Schist) = 6.692
                X1(Item_RockType_Phyllite) = 6.773
                X1(Item_RockType_Migmatite) = 6.853
                X1(Item_RockType_Basalt) = 6.931
                X1(Item_RockType_Dacite) = 7.007
                X1(Item_RockType_Tuff) = 7.081
                X1(Item_RockType_Obsidian) = 7.154
                X1(Item_RockType_Pumice) = 7.226
                X1(Item_RockType_Peridotite) = 7.297
                X1(Item_RockType_Syenite) = 7.366
                X1(Item_RockType_Diorite) = 7.434
                X1(Item_RockType_Amphibolite) = 7.5
                X1(Item_RockType_Gypsum) = 7.566
                ' Slot 36 pairs X1 7.63 with Y1 410 in this case. The X1/Y1 ratio after the factor
                ' of 1000 has dropped from 73.98 at slot 0 to about 18.6 here (7630 / 410).
                X1(36) = 7.63
                X1(37) = 7.694
                X1(38) = 7.757
                X1(39) = 7.818
                X1(40) = 7.879
                X1(41) = 7.939
                X1(42) = 7.998
                X1(43) = 8.056
                X1(44) = 8.113
                X1(45) = 8.17
                X1(46) = 8.226
                X1(47) = 8.281
                X1(48) = 8.335
                X1(49) = 8.389
                ' This is the last point of the 0.2 curve. Once scaled, 8442 / 550 is about 15.35,
                ' against 73.98 at slot 0. Across the column X1 grows by a factor of about 2.28
                ' (8.442 / 3.699) while Y1 grows elevenfold (550 / 50).
                X1(50) = 8.442
            ' At this DR the curve starts above the 0.2 curve at every index. For example, index 0
            ' is 4.371 here against 3.699 there.
            Case Is = 0.3
                ' Same 51-slot layout as the other curves. The ReDim order of X1 and Y1 does not
                ' matter because both are fully refilled.
                ReDim Y1(50)
                ' As in the 0.2 case, the caller's variables are rebound to fresh 51-slot arrays
                ' here. Arrays returned by an earlier call with another DR are therefore not
                ' modified by this one.
                ReDim X1(50)
                ' The Y1 block that follows holds the same 51 values as the 0.2 block, slot for
                ' slot. Keeping every case's Y1 block identical means index i stands for the same
                ' Y value whatever DR was chosen.
                Y1(0) = 50
                Y1(1) = 60
                Y1(2) = 70
                Y1(3) = 80
                Y1(4) = 90
                Y1(5) = 100
                Y1(6) = 110
                Y1(7) = 120
                Y1(8) = 130
                Y1(9) = 140
                Y1(Item_RockType_Diabase) = 150
                Y1(Item_RockType_Rhyolite) = 160
                Y1(Item_RockType_Amphibole) = 170
                Y1(Item_RockType_Gabbro) = 180
                Y1(Item_RockType_Gneiss) = 190
                Y1(Item_RockType_Granite) = 200
                Y1(Item_RockType_Rorite) = 210
                Y1(Item_RockType_QuartzDiorite) = 220
                Y1(Item_RockType_WoodbineShale) = 230
                Y1(Item_RockType_Conglomerate) = 240
                Y1(Item_RockType_Breccia) = 250
                Y1(Item_RockType_Dolomite) = 260
                Y1(Item_RockType_Chalk) = 270
                Y1(Item_RockType_Schist) = 280
                Y1(Item_RockType_Phyllite) = 290
                Y1(Item_RockType_Migmatite) = 300
                Y1(Item_RockType_Basalt) = 310
                Y1(Item_RockType_Dacite) = 320
                Y1(Item_RockType_Tuff) = 330
                Y1(Item_RockType_Obsidian) = 340
                Y1(Item_RockType_Pumice) = 350
                Y1(Item_RockType_Peridotite) = 360
                Y1(Item_RockType_Syenite) = 370
                Y1(Item_RockType_Diorite) = 380
                Y1(Item_RockType_Amphibolite) = 390
                ' Gypsum again closes the constant-indexed run at index 35 with 400, exactly as in
                ' the 0.2 block.
                Y1(Item_RockType_Gypsum) = 400
                Y1(36) = 410
                Y1(37) = 420
                Y1(38) = 430
                Y1(39) = 440
                Y1(40) = 450
                Y1(41) = 460
                Y1(42) = 470
                Y1(43) = 480
                Y1(44) = 490
                Y1(45) = 500
                Y1(46) = 510
                Y1(47) = 520
                Y1(48) = 530
                Y1(49) = 540
                Y1(50) = 550

                ' X1 rises from 4.371 at Y1 = 50 to 11.226 at Y1 = 550.
                X1(0) = 4.371
                ' Slot 1 is 0.324 above slot 0 here, against 0.240 at DR 0.2. This column both
                ' starts higher and climbs faster at the low end.
                X1(1) = 4.695
                X1(2) = 4.989
                X1(3) = 5.258
                X1(4) = 5.508
                X1(5) = 5.741
                X1(6) = 5.96
                X1(7) = 6.167
                X1(8) = 6.365
                X1(9) = 6.553
                X1(Item_RockType_Diabase) = 6.733
                X1(Item_RockType_Rhyolite) = 6.906
                X1(Item_RockType_Amphibole) = 7.073
                X1(Item_RockType_Gabbro) = 7.234
                X1(Item_RockType_Gneiss) = 7.39
                X1(Item_RockType_Granite) = 7.54
                X1(Item_RockType_Rorite) = 7.686
                X1(Item_RockType_QuartzDiorite) = 7.828
                X1(Item_RockType_WoodbineShale) = 7.966
                X1(Item_RockType_Conglomerate) = 8.101
                X1(Item_RockType_Breccia) = 8.232
                X1(Item_RockType_Dolomite) = 8.36
                X1(Item_RockType_Chalk) = 8.485
                X1(Item_RockType_Schist) = 8.607
                X1(Item_RockType_Phyllite) = 8.727
                X1(Item_RockType_Migmatite) = 8.844
                X1(Item_RockType_Basalt) = 8.959
                X1(Item_RockType_Dacite) = 9.072
                X1(Item_RockType_Tuff) = 9.182
                X1(Item_RockType_Obsidian) = 9.291
                X1(Item_RockType_Pumice) = 9.397
                X1(Item_RockType_Peridotite) = 9.502
                X1(Item_RockType_Syenite) = 9.605
                X1(Item_RockType_Diorite) = 9.706
                X1(Item_RockType_Amphibolite) = 9.806
                X1(Item_RockType_Gypsum) = 9.904
                ' Slot 36 is where this column first passes 10, at 10.001. The slot just before
                ' it, Gypsum at 9.904, is still below 10.
                X1(36) = 10.001
                X1(37) = 10.096
                X1(38) = 10.19
                X1(39) = 10.282
                X1(40) = 10.374
                X1(41) = 10.464
                X1(42) = 10.553
                X1(43) = 10.64
                X1(44) = 10.727
                X1(45) = 10.813
                X1(46) = 10.897
                X1(47) = 10.981
                X1(48) = 11.063
                X1(49) = 11.145
                ' The top of the 0.3 curve, 11.226, is about 1.33 times the 0.2 value at the same
                ' slot (8.442). The last gap here is 0.081, against 0.053 at DR 0.2.
                X1(50) = 11.226
            ' X1 and Y1 are redimensioned in the reverse order from the two cases above. This has
            ' no effect, since neither array is read before it is refilled.
            Case Is = 0.4
                ' Case Is = 0.4 compares with the = operator exactly as Case 0.4 would, so the
                ' exact-equality rule for DR applies unchanged.
                ReDim X1(50)
                ReDim Y1(50)
                Y1(0) = 50
                Y1(1) = 60
                Y1(2) = 70
                Y1(3) = 80
                Y1(4) = 90
                Y1(5) = 100
                Y1(6) = 110
                Y1(7) = 120
                Y1(8) = 130
                Y1(9) = 140
                Y1(Item_RockType_Diabase) = 150
                Y1(Item_RockType_Rhyolite) = 160
                Y1(Item_RockType_Amphibole) = 170
                Y1(Item_RockType_Gabbro) = 180
                Y1(Item_RockType_Gneiss) = 190
                Y1(Item_RockType_Granite) = 200
                Y1(Item_RockType_Rorite) = 210
                Y1(Item_RockType_QuartzDiorite) = 220
                Y1(Item_RockType_WoodbineShale) = 230
                Y1(Item_RockType_Conglomerate) = 240
                Y1(Item_RockType_Breccia) = 250
                Y1(Item_RockType_Dolomite) = 260
                Y1(Item_RockType_Chalk) = 270
                Y1(Item_RockType_Schist) = 280
                Y1(Item_RockType_Phyllite) = 290
                Y1(Item_RockType_Migmatite) = 300
                Y1(Item_RockType_Basalt) = 310
                Y1(Item_RockType_Dacite) = 320
                Y1(Item_RockType_Tuff) = 330
                Y1(Item_RockType_Obsidian) = 340
                Y1(Item_RockType_Pumice) = 350
                Y1(Item_RockType_Peridotite) = 360
                Y1(Item_RockType_Syenite) = 370
                Y1(Item_RockType_Diorite) = 380
                Y1(Item_RockType_Amphibolite) = 390
                Y1(Item_RockType_Gypsum) = 400
                Y1(36) = 410
                Y1(37) = 420
                Y1(38) = 430
                Y1(39) = 440
                Y1(40) = 450
                Y1(41) = 460
                Y1(42) = 470
                Y1(43) = 480
                Y1(44) = 490
                Y1(45) = 500
                Y1(46) = 510
                Y1(47) = 520
                Y1(48) = 530
                Y1(49) = 540
                Y1(50) = 550

                ' X1 rises from 5.804 at Y1 = 50 to 15.168 at Y1 = 550.
                X1(0) = 5.804
                X1(1) = 6.244
                X1(2) = 6.642
                X1(3) = 7.007
                X1(4) = 7.345
                X1(5) = 7.662
                X1(6) = 7.96
                X1(7) = 8.243
                X1(8) = 8.511
                X1(9) = 8.768
                X1(Item_RockType_Diabase) = 9.013
                X1(Item_RockType_Rhyolite) = 9.249
                X1(Item_RockType_Amphibole) = 9.477
                X1(Item_RockType_Gabbro) = 9.696
                X1(Item_RockType_Gneiss) = 9.909
                ' Granite's slot, index 15 at Y1 = 200, is where this column first passes 10. It
                ' holds 10.114, against 9.909 one slot earlier.
                X1(Item_RockType_Granite) = 10.114
                X1(Item_RockType_Rorite) = 10.314
                X1(Item_RockType_QuartzDiorite) = 10.508
                X1(Item_RockType_WoodbineShale) = 10.697
                X1(Item_RockType_Conglomerate) = 10.881
                X1(Item_RockType_Breccia) = 11.06
                X1(Item_RockType_Dolomite) = 11.235
                X1(Item_RockType_Chalk) = 11.406
                X1(Item_RockType_Schist) = 11.574
                X1(Item_RockType_Phyllite) = 11.738
                X1(Item_RockType_Migmatite) = 11.898
                X1(Item_RockType_Basalt) = 12.055
                X1(Item_RockType_Dacite) = 12.21
                X1(Item_RockType_Tuff) = 12.361
                X1(Item_RockType_Obsidian) = 12.51
                X1(Item_RockType_Pumice) = 12.656
                X1(Item_RockType_Peridotite) = 12.8
                X1(Item_RockType_Syenite) = 12.941
                X1(Item_RockType_Diorite) = 13.08
                X1(Item_RockType_Amphibolite) = 13.217
                X1(Item_RockType_Gypsum) = 13.351
                X1(36) = 13.484
                X1(37) = 13.615
                X1(38) = 13.744
                X1(39) = 13.871
                X1(40) = 13.997
                X1(41) = 14.12
                X1(42) = 14.243
                X1(43) = 14.363
                X1(44) = 14.482
                X1(45) = 14.6
                X1(46) = 14.716
                X1(47) = 14.831
                X1(48) = 14.945
                X1(49) = 15.057
                ' The 0.4 curve tops out at 15.168 after a final gap of 0.111. After the factor of
                ' 1000 this value is 15168.
                X1(50) = 15.168
            ' Y1 is the same 50 to 550 grid as every other DR. Only the X1 column below changes.
            Case Is = 0.5
                ' This case uses the same ReDim pair as the 0.4 case. ReDim without Preserve
                ' starts both arrays from zeros, so nothing from an earlier call survives into
                ' this curve.
                ReDim X1(50)
                ReDim Y1(50)
                Y1(0) = 50
                Y1(1) = 60
                Y1(2) = 70
                Y1(3) = 80
                Y1(4) = 90
                Y1(5) = 100
                Y1(6) = 110
                Y1(7) = 120
                Y1(8) = 130
                Y1(9) = 140
                Y1(Item_RockType_Diabase) = 150
                Y1(Item_RockType_Rhyolite) = 160
                Y1(Item_RockType_Amphibole) = 170
                Y1(Item_RockType_Gabbro) = 180
                Y1(Item_RockType_Gneiss) = 190
                Y1(Item_RockType_Granite) = 200
                Y1(Item_RockType_Rorite) = 210
                Y1(Item_RockType_QuartzDiorite) = 220
                Y1(Item_RockType_WoodbineShale) = 230
                Y1(Item_RockType_Conglomerate) = 240
                Y1(Item_RockType_Breccia) = 250
                Y1(Item_RockType_Dolomite) = 260
                Y1(Item_RockType_Chalk) = 270
                Y1(Item_RockType_Schist) = 280
                Y1(Item_RockType_Phyllite) = 290
                Y1(Item_RockType_Migmatite) = 300
                Y1(Item_RockType_Basalt) = 310
                Y1(Item_RockType_Dacite) = 320
                Y1(Item_RockType_Tuff) = 330
                Y1(Item_RockType_Obsidian) = 340
                Y1(Item_RockType_Pumice) = 350
                Y1(Item_RockType_Peridotite) = 360
                Y1(Item_RockType_Syenite) = 370
                Y1(Item_RockType_Diorite) = 380
                Y1(Item_RockType_Amphibolite) = 390
                Y1(Item_RockType_Gypsum) = 400
                Y1(36) = 410
                Y1(37) = 420
                Y1(38) = 430
                Y1(39) = 440
                Y1(40) = 450
                Y1(41) = 460
                Y1(42) = 470
                Y1(43) = 480
                Y1(44) = 490
                Y1(45) = 500
                Y1(46) = 510
                Y1(47) = 520
                Y1(48) = 530
                Y1(49) = 540
                Y1(50) = 550

                ' X1 rises from 7.55 at Y1 = 50 to 19.424 at Y1 = 550.
                X1(0) = 7.55
                X1(1) = 8.112
                X1(2) = 8.62
                X1(3) = 9.086
                X1(4) = 9.518
                X1(5) = 9.921
                X1(6) = 10.301
                X1(7) = 10.66
                X1(8) = 11.002
                X1(9) = 11.328
                X1(Item_RockType_Diabase) = 11.64
                X1(Item_RockType_Rhyolite) = 11.94
                X1(Item_RockType_Amphibole) = 12.229
                X1(Item_RockType_Gabbro) = 12.507
                X1(Item_RockType_Gneiss) = 12.777
                X1(Item_RockType_Granite) = 13.038
                X1(Item_RockType_Rorite) = 13.291
                X1(Item_RockType_QuartzDiorite) = 13.537
                X1(Item_RockType_WoodbineShale) = 13.776
                X1(Item_RockType_Conglomerate) = 14.009
                X1(Item_RockType_Breccia) = 14.236
                X1(Item_RockType_Dolomite) = 14.458
                X1(Item_RockType_Chalk) = 14.674
                X1(Item_RockType_Schist) = 14.886
                X1(Item_RockType_Phyllite) = 15.094
                ' Migmatite's slot is index 25, at Y1 = 300. Here X1 is 15.297, which scales to
                ' 15297, roughly double the 7550 at slot 0.
                X1(Item_RockType_Migmatite) = 15.297
                X1(Item_RockType_Basalt) = 15.496
                X1(Item_RockType_Dacite) = 15.691
                X1(Item_RockType_Tuff) = 15.882
                X1(Item_RockType_Obsidian) = 16.07
                X1(Item_RockType_Pumice) = 16.255
                X1(Item_RockType_Peridotite) = 16.436
                X1(Item_RockType_Syenite) = 16.615
                X1(Item_RockType_Diorite) = 16.79
                X1(Item_RockType_Amphibolite) = 16.963
                X1(Item_RockType_Gypsum) = 17.133
                X1(36) = 17.301
                X1(37) = 17.466
                X1(38) = 17.628
                X1(39) = 17.789
                X1(40) = 17.947
                X1(41) = 18.103
                X1(42) = 18.257
                X1(43) = 18.409
                X1(44) = 18.56
                X1(45) = 18.708
                X1(46) = 18.854
                X1(47) = 18.999
                X1(48) = 19.142
                X1(49) = 19.284
                ' The 0.5 curve tops out at 19.424 after a last gap of 0.140. This column grows
                ' about 2.57 times from slot 0 (7.55), more than the 2.28 of DR 0.2.
                X1(50) = 19.424
            ' Curves for higher DR lie above those for lower DR at every index, so this table is
            ' higher than the 0.5 table point for point.
            Case Is = 0.6
                ReDim X1(50)
                ReDim Y1(50)
                Y1(0) = 50
                Y1(1) = 60
                Y1(2) = 70
                Y1(3) = 80
                Y1(4) = 90
                Y1(5) = 100
                Y1(6) = 110
                Y1(7) = 120
                Y1(8) = 130
                Y1(9) = 140
                Y1(Item_RockType_Diabase) = 150
                Y1(Item_RockType_Rhyolite) = 160
                Y1(Item_RockType_Amphibole) = 170
                Y1(Item_RockType_Gabbro) = 180
                Y1(Item_RockType_Gneiss) = 190
                Y1(Item_RockType_Granite) = 200
                Y1(Item_RockType_Rorite) = 210
                Y1(Item_RockType_QuartzDiorite) = 220
                Y1(Item_RockType_WoodbineShale) = 230
                Y1(Item_RockType_Conglomerate) = 240
                Y1(Item_RockType_Breccia) = 250
                Y1(Item_RockType_Dolomite) = 260
                Y1(Item_RockType_Chalk) = 270
                Y1(Item_RockType_Schist) = 280
                Y1(Item_RockType_Phyllite) = 290
                Y1(Item_RockType_Migmatite) = 300
                Y1(Item_RockType_Basalt) = 310
                Y1(Item_RockType_Dacite) = 320
                Y1(Item_RockType_Tuff) = 330
                Y1(Item_RockType_Obsidian) = 340
                Y1(Item_RockType_Pumice) = 350
                Y1(Item_RockType_Peridotite) = 360
                Y1(Item_RockType_Syenite) = 370
                Y1(Item_RockType_Diorite) = 380
                Y1(Item_RockType_Amphibolite) = 390
                Y1(Item_RockType_Gypsum) = 400
                Y1(36) = 410
                Y1(37) = 420
                Y1(38) = 430
                Y1(39) = 440
                Y1(40) = 450
                Y1(41) = 460
                Y1(42) = 470
                Y1(43) = 480
                Y1(44) = 490
                Y1(45) = 500
                Y1(46) = 510
                Y1(47) = 520
                Y1(48) = 530
                Y1(49) = 540
                Y1(50) = 550

                ' X1 rises from 9.515 at Y1 = 50 to 26.206 at Y1 = 550.
                X1(0) = 9.515
                X1(1) = 10.277
                X1(2) = 10.969
                X1(3) = 11.605
                X1(4) = 12.197
                X1(5) = 12.753
                X1(6) = 13.277
                X1(7) = 13.774
                X1(8) = 14.247
                X1(9) = 14.701
                X1(Item_RockType_Diabase) = 15.135
                X1(Item_RockType_Rhyolite) = 15.554
                X1(Item_RockType_Amphibole) = 15.957
                X1(Item_RockType_Gabbro) = 16.347
                X1(Item_RockType_Gneiss) = 16.725
                X1(Item_RockType_Granite) = 17.092
                X1(Item_RockType_Rorite) = 17.448
                X1(Item_RockType_QuartzDiorite) = 17.794
                X1(Item_RockType_WoodbineShale) = 18.131
                X1(Item_RockType_Conglomerate) = 18.46
                X1(Item_RockType_Breccia) = 18.781
                X1(Item_RockType_Dolomite) = 19.095
                X1(Item_RockType_Chalk) = 19.402
                X1(Item_RockType_Schist) = 19.702
                ' Phyllite's slot, index 24 at Y1 = 290, holds 19.997. That is just under 20,
                ' which the next slot passes at 20.285.
                X1(Item_RockType_Phyllite) = 19.997
                X1(Item_RockType_Migmatite) = 20.285
                X1(Item_RockType_Basalt) = 20.568
                X1(Item_RockType_Dacite) = 20.846
                X1(Item_RockType_Tuff) = 21.119
                X1(Item_RockType_Obsidian) = 21.387
                X1(Item_RockType_Pumice) = 21.65
                X1(Item_RockType_Peridotite) = 21.91
                X1(Item_RockType_Syenite) = 22.165
                X1(Item_RockType_Diorite) = 22.416
                X1(Item_RockType_Amphibolite) = 22.663
                X1(Item_RockType_Gypsum) = 22.907
                X1(36) = 23.147
                X1(37) = 23.384
                X1(38) = 23.618
                X1(39) = 23.848
                X1(40) = 24.076
                X1(41) = 24.3
                X1(42) = 24.522
                X1(43) = 24.741
                X1(44) = 24.958
                X1(45) = 25.172
                X1(46) = 25.383
                X1(47) = 25.592
                X1(48) = 25.799
                X1(49) = 26.004
                ' The 0.6 curve tops out at 26.206, which is 6.782 above the 0.5 value at the same
                ' slot. The final gap is 0.202.
                X1(50) = 26.206
            ' Same 51-slot layout. The constant-indexed slots must again land on indices 10
            ' through 35.
            Case Is = 0.7
                ' A DR computed as 0.1 * 7 evaluates to 0.7000000000000001 in Double arithmetic,
                ' so it does not reach this case.
                ReDim X1(50)
                ReDim Y1(50)
                Y1(0) = 50
                Y1(1) = 60
                Y1(2) = 70
                Y1(3) = 80
                Y1(4) = 90
                Y1(5) = 100
                Y1(6) = 110
                Y1(7) = 120
                Y1(8) = 130
                Y1(9) = 140
                Y1(Item_RockType_Diabase) = 150
                Y1(Item_RockType_Rhyolite) = 160
                Y1(Item_RockType_Amphibole) = 170
                Y1(Item_RockType_Gabbro) = 180
                Y1(Item_RockType_Gneiss) = 190
                Y1(Item_RockType_Granite) = 200
                Y1(Item_RockType_Rorite) = 210
                Y1(Item_RockType_QuartzDiorite) = 220
                Y1(Item_RockType_WoodbineShale) = 230
                Y1(Item_RockType_Conglomerate) = 240
                Y1(Item_RockType_Breccia) = 250
                Y1(Item_RockType_Dolomite) = 260
                Y1(Item_RockType_Chalk) = 270
                Y1(Item_RockType_Schist) = 280
                Y1(Item_RockType_Phyllite) = 290
                Y1(Item_RockType_Migmatite) = 300
                Y1(Item_RockType_Basalt) = 310
                Y1(Item_RockType_Dacite) = 320
                Y1(Item_RockType_Tuff) = 330
                Y1(Item_RockType_Obsidian) = 340
                Y1(Item_RockType_Pumice) = 350
                Y1(Item_RockType_Peridotite) = 360
                Y1(Item_RockType_Syenite) = 370
                Y1(Item_RockType_Diorite) = 380
                Y1(Item_RockType_Amphibolite) = 390
                Y1(Item_RockType_Gypsum) = 400
                Y1(36) = 410
                Y1(37) = 420
                Y1(38) = 430
                Y1(39) = 440
                Y1(40) = 450
                Y1(41) = 460
                Y1(42) = 470
                Y1(43) = 480
                Y1(44) = 490
                Y1(45) = 500
                Y1(46) = 510
                Y1(47) = 520
                Y1(48) = 530
                Y1(49) = 540
                Y1(50) = 550

                ' X1 rises from 12.195 at Y1 = 50 to 35.288 at Y1 = 550.
                X1(0) = 12.195
                X1(1) = 13.221
                X1(2) = 14.156
                X1(3) = 15.018
                X1(4) = 15.823
                X1(5) = 16.579
                X1(6) = 17.294
                X1(7) = 17.974
                X1(8) = 18.623
                X1(9) = 19.245
                X1(Item_RockType_Diabase) = 19.842
                X1(Item_RockType_Rhyolite) = 20.418
                X1(Item_RockType_Amphibole) = 20.974
                X1(Item_RockType_Gabbro) = 21.512
                X1(Item_RockType_Gneiss) = 22.033
                X1(Item_RockType_Granite) = 22.54
                X1(Item_RockType_Rorite) = 23.033
                X1(Item_RockType_QuartzDiorite) = 23.512
                X1(Item_RockType_WoodbineShale) = 23.98
                X1(Item_RockType_Conglomerate) = 24.436
                X1(Item_RockType_Breccia) = 24.882
                X1(Item_RockType_Dolomite) = 25.319
                X1(Item_RockType_Chalk) = 25.746
                X1(Item_RockType_Schist) = 26.164
                X1(Item_RockType_Phyllite) = 26.574
                X1(Item_RockType_Migmatite) = 26.976
                X1(Item_RockType_Basalt) = 27.371
                X1(Item_RockType_Dacite) = 27.759
                X1(Item_RockType_Tuff) = 28.14
                X1(Item_RockType_Obsidian) = 28.514
                X1(Item_RockType_Pumice) = 28.883
                X1(Item_RockType_Peridotite) = 29.246
                X1(Item_RockType_Syenite) = 29.603
                X1(Item_RockType_Diorite) = 29.955
                X1(Item_RockType_Amphibolite) = 30.302
                X1(Item_RockType_Gypsum) = 30.644
                X1(36) = 30.981
                X1(37) = 31.313
                X1(38) = 31.641
                X1(39) = 31.965
                X1(40) = 32.285
                X1(41) = 32.601
                X1(42) = 32.913
                X1(43) = 33.222
                X1(44) = 33.527
                X1(45) = 33.828
                X1(46) = 34.126
                X1(47) = 34.421
                X1(48) = 34.713
                X1(49) = 35.002
                ' The 0.7 curve tops out at 35.288 after a last gap of 0.286. Scaled, this value
                ' is 35288.
                X1(50) = 35.288
            ' Same 51-slot layout as the other curves.
            Case Is = 0.8
                ' ReDim runs before either array is read. So a caller that passed Nothing for X1
                ' or Y1 still gets valid 51-element arrays when DR matches a case.
                ReDim X1(50)
                ReDim Y1(50)
                Y1(0) = 50
                Y1(1) = 60
                Y1(2) = 70
                Y1(3) = 80
                Y1(4) = 90
                Y1(5) = 100
                Y1(6) = 110
                Y1(7) = 120
                Y1(8) = 130
                Y1(9) = 140
                Y1(Item_RockType_Diabase) = 150
                Y1(Item_RockType_Rhyolite) = 160
                Y1(Item_RockType_Amphibole) = 170
                Y1(Item_RockType_Gabbro) = 180
                Y1(Item_RockType_Gneiss) = 190
                Y1(Item_RockType_Granite) = 200
                Y1(Item_RockType_Rorite) = 210
                Y1(Item_RockType_QuartzDiorite) = 220
                Y1(Item_RockType_WoodbineShale) = 230
                Y1(Item_RockType_Conglomerate) = 240
                Y1(Item_RockType_Breccia) = 250
                Y1(Item_RockType_Dolomite) = 260
                Y1(Item_RockType_Chalk) = 270
                Y1(Item_RockType_Schist) = 280
                Y1(Item_RockType_Phyllite) = 290
                Y1(Item_RockType_Migmatite) = 300
                Y1(Item_RockType_Basalt) = 310
                Y1(Item_RockType_Dacite) = 320
                Y1(Item_RockType_Tuff) = 330
                Y1(Item_RockType_Obsidian) = 340
                Y1(Item_RockType_Pumice) = 350
                Y1(Item_RockType_Peridotite) = 360
                Y1(Item_RockType_Syenite) = 370
                Y1(Item_RockType_Diorite) = 380
                Y1(Item_RockType_Amphibolite) = 390
                Y1(Item_RockType_Gypsum) = 400
                Y1(36) = 410
                Y1(37) = 420
                Y1(38) = 430
                Y1(39) = 440
                Y1(40) = 450
                Y1(41) = 460
                Y1(42) = 470
                Y1(43) = 480
                Y1(44) = 490
                Y1(45) = 500
                Y1(46) = 510
                Y1(47) = 520
                Y1(48) = 530
                Y1(49) = 540
                Y1(50) = 550

                ' X1 rises from 15.273 at Y1 = 50 to 47.003 at Y1 = 550.
                X1(0) = 15.273
                X1(1) = 16.636
                X1(2) = 17.882
                X1(3) = 19.038
                X1(4) = 20.118
                X1(5) = 21.137
                X1(6) = 22.103
                X1(7) = 23.023
                X1(8) = 23.903
                X1(9) = 24.748
                X1(Item_RockType_Diabase) = 25.562
                X1(Item_RockType_Rhyolite) = 26.347
                X1(Item_RockType_Amphibole) = 27.107
                X1(Item_RockType_Gabbro) = 27.843
                X1(Item_RockType_Gneiss) = 28.558
                X1(Item_RockType_Granite) = 29.253
                X1(Item_RockType_Rorite) = 29.93
                X1(Item_RockType_QuartzDiorite) = 30.589
                X1(Item_RockType_WoodbineShale) = 31.234
                X1(Item_RockType_Conglomerate) = 31.863
                X1(Item_RockType_Breccia) = 32.479
                X1(Item_RockType_Dolomite) = 33.081
                X1(Item_RockType_Chalk) = 33.672
                X1(Item_RockType_Schist) = 34.251
                X1(Item_RockType_Phyllite) = 34.819
                X1(Item_RockType_Migmatite) = 35.377
                X1(Item_RockType_Basalt) = 35.925
                X1(Item_RockType_Dacite) = 36.463
                X1(Item_RockType_Tuff) = 36.993
                X1(Item_RockType_Obsidian) = 37.515
                X1(Item_RockType_Pumice) = 38.028
                X1(Item_RockType_Peridotite) = 38.533
                X1(Item_RockType_Syenite) = 39.032
                X1(Item_RockType_Diorite) = 39.523
                X1(Item_RockType_Amphibolite) = 40.007
                X1(Item_RockType_Gypsum) = 40.485
                X1(36) = 40.956
                X1(37) = 41.421
                X1(38) = 41.881
                X1(39) = 42.334
                X1(40) = 42.783
                X1(41) = 43.226
                X1(42) = 43.664
                X1(43) = 44.097
                X1(44) = 44.525
                X1(45) = 44.949
                X1(46) = 45.368
                X1(47) = 45.783
                X1(48) = 46.194
                X1(49) = 46.6
                ' The 0.8 curve tops out at 47.003 with a last gap of 0.403. Scaled, this value is
                ' 47003.
                X1(50) = 47.003
            ' Same 51-slot layout as the other curves.
            Case Is = 0.9
                ReDim X1(50)
                ReDim Y1(50)
                Y1(0) = 50
                Y1(1) = 60
                Y1(2) = 70
                Y1(3) = 80
                Y1(4) = 90
                Y1(5) = 100
                Y1(6) = 110
                Y1(7) = 120
                Y1(8) = 130
                Y1(9) = 140
                Y1(Item_RockType_Diabase) = 150
                Y1(Item_RockType_Rhyolite) = 160
                Y1(Item_RockType_Amphibole) = 170
                Y1(Item_RockType_Gabbro) = 180
                Y1(Item_RockType_Gneiss) = 190
                Y1(Item_RockType_Granite) = 200
                Y1(Item_RockType_Rorite) = 210
                Y1(Item_RockType_QuartzDiorite) = 220
                Y1(Item_RockType_WoodbineShale) = 230
                Y1(Item_RockType_Conglomerate) = 240
                Y1(Item_RockType_Breccia) = 250
                Y1(Item_RockType_Dolomite) = 260
                Y1(Item_RockType_Chalk) = 270
                Y1(Item_RockType_Schist) = 280
                Y1(Item_RockType_Phyllite) = 290
                Y1(Item_RockType_Migmatite) = 300
                Y1(Item_RockType_Basalt) = 310
                Y1(Item_RockType_Dacite) = 320
                Y1(Item_RockType_Tuff) = 330
                Y1(Item_RockType_Obsidian) = 340
                Y1(Item_RockType_Pumice) = 350
                Y1(Item_RockType_Peridotite) = 360
                Y1(Item_RockType_Syenite) = 370
                Y1(Item_RockType_Diorite) = 380
                Y1(Item_RockType_Amphibolite) = 390
                Y1(Item_RockType_Gypsum) = 400
                Y1(36) = 410
                Y1(37) = 420
                Y1(38) = 430
                Y1(39) = 440
                Y1(40) = 450
                Y1(41) = 460
                Y1(42) = 470
                Y1(43) = 480
                Y1(44) = 490
                Y1(45) = 500
                Y1(46) = 510
                Y1(47) = 520
                Y1(48) = 530
                Y1(49) = 540
                Y1(50) = 550

                ' X1 rises from 20.44 at Y1 = 50 to 62.573 at Y1 = 550.
                X1(0) = 20.44
                X1(1) = 22.255
                X1(2) = 23.914
                X1(3) = 25.452
                X1(4) = 26.89
                X1(5) = 28.245
                X1(6) = 29.529
                X1(7) = 30.753
                X1(8) = 31.923
                X1(9) = 33.046
                X1(Item_RockType_Diabase) = 34.127
                X1(Item_RockType_Rhyolite) = 35.171
                X1(Item_RockType_Amphibole) = 36.18
                X1(Item_RockType_Gabbro) = 37.158
                X1(Item_RockType_Gneiss) = 38.107
                X1(Item_RockType_Granite) = 39.03
                X1(Item_RockType_Rorite) = 39.929
                X1(Item_RockType_QuartzDiorite) = 40.805
                X1(Item_RockType_WoodbineShale) = 41.66
                X1(Item_RockType_Conglomerate) = 42.496
                X1(Item_RockType_Breccia) = 43.313
                X1(Item_RockType_Dolomite) = 44.113
                X1(Item_RockType_Chalk) = 44.896
                X1(Item_RockType_Schist) = 45.665
                X1(Item_RockType_Phyllite) = 46.419
                X1(Item_RockType_Migmatite) = 47.159
                X1(Item_RockType_Basalt) = 47.886
                X1(Item_RockType_Dacite) = 48.6
                X1(Item_RockType_Tuff) = 49.303
                ' Obsidian's slot, index 29 at Y1 = 340, holds 49.995, just under 50. The next
                ' slot, Pumice, holds 50.676.
                X1(Item_RockType_Obsidian) = 49.995
                X1(Item_RockType_Pumice) = 50.676
                X1(Item_RockType_Peridotite) = 51.346
                X1(Item_RockType_Syenite) = 52.007
                X1(Item_RockType_Diorite) = 52.658
                X1(Item_RockType_Amphibolite) = 53.3
                X1(Item_RockType_Gypsum) = 53.933
                X1(36) = 54.558
                X1(37) = 55.175
                X1(38) = 55.784
                X1(39) = 56.386
                X1(40) = 56.98
                X1(41) = 57.568
                X1(42) = 58.148
                X1(43) = 58.722
                X1(44) = 59.29
                X1(45) = 59.852
                X1(46) = 60.407
                X1(47) = 60.957
                X1(48) = 61.501
                X1(49) = 62.04
                ' The 0.9 curve tops out at 62.573 after a last gap of 0.533.
                X1(50) = 62.573
            ' This is the highest DR in the table. A DR above 1.0 matches no case.
            Case Is = 1.0
                ' DR values that fall between the listed ones, such as 0.95, or below 0.2, such as
                ' 0.1, also miss every case.
                ReDim X1(50)
                ReDim Y1(50)
                Y1(0) = 50
                Y1(1) = 60
                Y1(2) = 70
                Y1(3) = 80
                Y1(4) = 90
                Y1(5) = 100
                Y1(6) = 110
                Y1(7) = 120
                Y1(8) = 130
                Y1(9) = 140
                Y1(Item_RockType_Diabase) = 150
                Y1(Item_RockType_Rhyolite) = 160
                Y1(Item_RockType_Amphibole) = 170
                Y1(Item_RockType_Gabbro) = 180
                Y1(Item_RockType_Gneiss) = 190
                Y1(Item_RockType_Granite) = 200
                Y1(Item_RockType_Rorite) = 210
                Y1(Item_RockType_QuartzDiorite) = 220
                Y1(Item_RockType_WoodbineShale) = 230
                Y1(Item_RockType_Conglomerate) = 240
                Y1(Item_RockType_Breccia) = 250
                Y1(Item_RockType_Dolomite) = 260
                Y1(Item_RockType_Chalk) = 270
                Y1(Item_RockType_Schist) = 280
                Y1(Item_RockType_Phyllite) = 290
                Y1(Item_RockType_Migmatite) = 300
                Y1(Item_RockType_Basalt) = 310
                Y1(Item_RockType_Dacite) = 320
                Y1(Item_RockType_Tuff) = 330
                Y1(Item_RockType_Obsidian) = 340
                Y1(Item_RockType_Pumice) = 350
                Y1(Item_RockType_Peridotite) = 360
                Y1(Item_RockType_Syenite) = 370
                Y1(Item_RockType_Diorite) = 380
                Y1(Item_RockType_Amphibolite) = 390
                Y1(Item_RockType_Gypsum) = 400
                Y1(36) = 410
                Y1(37) = 420
                Y1(38) = 430
                Y1(39) = 440
                Y1(40) = 450
                Y1(41) = 460
                Y1(42) = 470
                Y1(43) = 480
                Y1(44) = 490
                Y1(45) = 500
                Y1(46) = 510
                Y1(47) = 520
                Y1(48) = 530
                Y1(49) = 540
                Y1(50) = 550

                ' X1 rises from 27.203 at Y1 = 50 to 83.398 at Y1 = 550. These are the largest
                ' values in any curve.
                X1(0) = 27.203
                X1(1) = 29.622
                X1(2) = 31.834
                X1(3) = 33.883
                X1(4) = 35.8
                X1(5) = 37.606
                X1(6) = 39.319
                X1(7) = 40.95
                X1(8) = 42.51
                X1(9) = 44.008
                X1(Item_RockType_Diabase) = 45.449
                X1(Item_RockType_Rhyolite) = 46.841
                X1(Item_RockType_Amphibole) = 48.186
                X1(Item_RockType_Gabbro) = 49.491
                X1(Item_RockType_Gneiss) = 50.757
                X1(Item_RockType_Granite) = 51.988
                X1(Item_RockType_Rorite) = 53.186
                X1(Item_RockType_QuartzDiorite) = 54.355
                X1(Item_RockType_WoodbineShale) = 55.496
                X1(Item_RockType_Conglomerate) = 56.61
                X1(Item_RockType_Breccia) = 57.7
                X1(Item_RockType_Dolomite) = 58.767
                X1(Item_RockType_Chalk) = 59.813
                X1(Item_RockType_Schist) = 60.837
                X1(Item_RockType_Phyllite) = 61.843
                X1(Item_RockType_Migmatite) = 62.83
                X1(Item_RockType_Basalt) = 63.8
                X1(Item_RockType_Dacite) = 64.754
                X1(Item_RockType_Tuff) = 65.691
                X1(Item_RockType_Obsidian) = 66.614
                X1(Item_RockType_Pumice) = 67.522
                X1(Item_RockType_Peridotite) = 68.417
                X1(Item_RockType_Syenite) = 69.298
                X1(Item_RockType_Diorite) = 70.167
                X1(Item_RockType_Amphibolite) = 71.024
                X1(Item_RockType_Gypsum) = 71.869
                X1(36) = 72.703
                X1(37) = 73.526
                X1(38) = 74.339
                X1(39) = 75.142
                X1(40) = 75.935
                X1(41) = 76.718
                X1(42) = 77.493
                X1(43) = 78.259
                X1(44) = 79.017
                X1(45) = 79.766
                X1(46) = 80.507
                X1(47) = 81.241
                X1(48) = 81.967
                X1(49) = 82.686
                ' The 1.0 curve tops out at 83.398 after a last gap of 0.712. This column grows
                ' about 3.07 times from slot 0.
                X1(50) = 83.398
        End Select

        ' Runs whether or not a case matched, so it also scales arrays the caller passed in
        ' unchanged. Each call scales only the fresh arrays a matched case built. Calling again
        ' with the same DR refills the table before scaling, so the factor is never applied twice
        ' to the same values.
        For i As Integer = 0 To X1.GetUpperBound(0)
            ' Converts the tabulated values from thousands to units. For example, 3.699 becomes
            ' 3699 at DR 0.2, index 0, and 83.398 becomes 83398 at DR 1.0, index 50. Y1 is not
            ' scaled by 1000.
            X1(i) *= 1000.0
        Next i

        ' MyU = 2 leaves both arrays in the units the tables are written in. Any other value
        ' converts them using the UnitConvert entry at MyU - 1.
        If MyU = 2 Then
            'do nothing
        Else
            'convert to metric units
            convert = DetermineUnitConvertor(UnitConvert(1), UnitConvert(MyU - 1))
            ' Y1 is indexed with X1's upper bound. This relies on both arrays having the same
            ' length, which every matched case guarantees with 51 slots each.
            For i As Integer = 0 To X1.GetUpperBound(0)
                ' X1 and Y1 are multiplied by the same factor, convert.S, so their ratio at each
                ' point is kept. For example, 3699 / 50 = 73.98 before conversion, and it stays
                ' 73.98 after. Multiplication commutes, so the factor of 1000 and convert.S can be
                ' applied in either order.
                X1(i) *= convert.S
                ' Y1 is read at an index i taken from X1's bound, and both arrays are multiplied
                ' by the factor obtained before the loop. For DR 0.2, slot 0, with factor f, the
                ' results are 3699f and 50f. If no case matched and X1 is Nothing, the earlier
                ' GetUpperBound call throws NullReferenceException before this loop is reached. If
                ' X1 has elements but Y1 is Nothing, this line throws instead.
                Y1(i) *= convert.S
            Next i
        End If

    End Sub

End Module
End Namespace
