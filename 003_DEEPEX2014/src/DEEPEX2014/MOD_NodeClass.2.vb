' Holds the point record that polygons are built from and the table of integer load-type codes
' with their texts. A node carries x, y, z, ring links to neighbouring nodes and bookkeeping
' flags. Polygons keep nodes in a list, walk them through linkNext indices, copy them with clone
' and turn them with the rotate methods. The load-type codes run from 0 to 58 without gaps, so
' each code is also an array index and a list position. ResetLoadTypeDescriptions fills an array
' by code and UpdateComboBox copies it into a control in code order. QuickDescription,
' ReturnBasicLoadType and IsPermanent map a code to a short label, a basic group or a permanence
' flag.
Imports DEEPEX2014.MOD_LoadTypes

Namespace DEEPEX2014
    ''' <summary>
    ''' A mutable point with no invariants of its own: the constructor sets nothing, so every field
    ''' starts at zero, False or Nothing until its owner fills it in.
    ''' </summary>
    Public Class sNodeCl

        'Properties
        Friend name As String
        ''' <summary>
        ''' Plane geometry uses only x and y, since tautizontai and both rotations ignore z, while
        ''' clone still copies it.
        ''' </summary>
        Friend x, y, z As Double
        ''' <summary>
        ''' Indices into the owning polygon's vertex list, not object references. sPolygonCl's array
        ''' constructor links vertex k to k - 1 and k + 1 and joins the first and last, and the
        ''' polygon draw routines follow linkNext to find the end of each edge.
        ''' </summary>
        Friend linkPrev, linkNext As Integer
        Friend linkPrevIsInactive As Boolean
        Friend linkNextIsInactive As Boolean
        Friend sidelinkTo As Integer 'Connected with another polygon

        Friend usedTimes As Integer 'how many times was this NODE used (false protection)
        '***** FALSE NODES PROTECTION LATER IN CODE
        Friend isKorufh As Boolean
        Friend isInactive As Boolean 'when false node check

        Public e, f, N, d As Double

        Sub New()

        End Sub

        ''' <summary>
        ''' Builds a new node and copies each field one at a time, so later changes to the copy's
        ''' coordinates, links or flags leave this node unchanged; sPolygonCl.clone relies on this
        ''' for its vertices and centroid. A field added to the class must also be copied here, or
        ''' clones will carry its default value instead.
        ''' </summary>
        Friend Function clone() As sNodeCl
            Dim p As sNodeCl = New sNodeCl
            p.x = x
            p.y = y
            p.z = z
            p.name = name
            p.isKorufh = isKorufh

            p.linkNext = linkNext
            p.linkPrev = linkPrev
            p.linkNextIsInactive = linkNextIsInactive
            p.linkPrevIsInactive = linkPrevIsInactive

            p.sidelinkTo = sidelinkTo
            p.usedTimes = usedTimes
            p.isInactive = isInactive

            p.e = e
            p.f = f
            p.N = N
            p.d = d
            Return p
        End Function
        ''' <summary>
        ''' Two nodes count as the same point when x and y each differ by less than 0.001, each axis
        ''' tested on its own, so the tolerance region is a square and not a circle; z is not
        ''' compared. Example: (1, 2) and (1.0005, 1.9992) match, but (1, 2) and (1.002, 2) do not.
        ''' </summary>
        Friend Function tautizontai(ByVal p As sNodeCl) As Boolean
            If Math.Abs(x - p.x) < 0.001 And Math.Abs(y - p.y) < 0.001 Then Return True Else Return False
        End Function

        ''' <summary>
        ''' Turns the point about the origin by angleRad clockwise, for y pointing up, because
        ''' cosine and sine are taken of the negated angle. Both results go into q and w first so
        ''' that the new y is still computed from the old x. Example: angleRad = π/2 gives c = 0 and
        ''' s = -1, so (1, 0) becomes (0, -1).
        ''' </summary>
        Friend Sub rotateRad(ByVal angleRad As Double)
            Dim q As Double, w As Double
            Dim c As Double = Math.Cos(-angleRad), s As Double = Math.Sin(-angleRad)
            q = x * c - y * s
            w = x * s + y * c

            x = q
            y = w
        End Sub
        ''' <summary>
        ''' Converts degrees to radians and hands over to rotateRad, so the same clockwise sense
        ''' applies. Example: 90 becomes π/2, and 180 becomes π, which maps (x, y) to about (-x,
        ''' -y).
        ''' </summary>
        Friend Sub rotateDeg(ByVal angleDeg As Double)
            Try
                Me.rotateRad(angleDeg * Math.PI / 180)
            Catch ex As Exception

            End Try


        End Sub
    End Class

    Module MOD_LoadTypes
        ''' <summary>
        ''' Integer codes for load categories. The BasicType_ group (0 to 3) is the coarse grouping
        ''' that ReturnBasicLoadType maps onto. The LoadType_ group runs from 0 to 58 with no gaps,
        ''' and its last code, LoadTYpe_AS1170_FE, sets the array size in ResetLoadTypeDescriptions.
        ''' A new code must therefore continue the sequence, and that ReDim bound must move to the
        ''' new last code.
        ''' </summary>
        Class LoadType

            ''' <summary>
            ''' The first three basic codes equal LoadType_DeadLoad, LoadType_LiveLoad and
            ''' LoadType_EQ, which is what lets ReturnBasicLoadType return codes 0 to 2 unchanged.
            ''' </summary>
            Public Const BasicType_Permanent As Integer = 0
            Public Const BasicType_Variable As Integer = 1
            Public Const BasicType_EQK As Integer = 2
            Public Const BasicType_Water As Integer = 3

            Public Const LoadType_DeadLoad As Integer = 0 'DL: Dead load/Permanent (AASHTO DC)
            Public Const LoadType_LiveLoad As Integer = 1 'LL: Live load/Variable 
            Public Const LoadType_EQ As Integer = 2 'EQ: Earthquake load
            Public Const LoadType_CR As Integer = 3 'CR: Force effects due to creep
            Public Const LoadType_DW As Integer = 4 'DW: Dead load of wearing surfaces and utilities
            Public Const LoadType_DDRAG As Integer = 5 'DD: Downdrag load
            Public Const LoadType_EH As Integer = 6 'EH: Horizontal earth pressure load
            Public Const LoadType_EL As Integer = 7 ' EL: Miscellaneous locked-in force effects resulting from the construction process, including jacking apart of cantilevers in segmental construction
            Public Const LoadType_ES As Integer = 8 'ES: Earth surcharge load
            Public Const LoadType_EV As Integer = 9 'EV: Vertical pressure from dead load or earth fill
            Public Const LoadType_PS As Integer = 10 'PS: Secondary forces from post-tensioning not included below
            Public Const LoadType_SH As Integer = 11 'SH: Force effects due to shrinkage 
            Public Const LoadType_BR As Integer = 12 'BR: Vehicular braking force
            Public Const LoadType_CE As Integer = 13 'CE: Vehicular centrifugal force
            Public Const LoadType_CT As Integer = 14 'CT: Vehicular collision force
            Public Const LoadType_CV As Integer = 15 'CV: Vessel collision force
            Public Const LoadType_FR As Integer = 16 'FR: Friction load
            Public Const LoadType_IC As Integer = 17 'IC: Ice load
            Public Const LoadType_IM As Integer = 18 'IM: Vehicular dynamic load allowance
            Public Const LoadType_LS As Integer = 19 'LS: Live load surcharge
            Public Const LoadType_PL As Integer = 20 'PL: Pedestrian live load
            Public Const LoadType_SE As Integer = 21 'SE: Force effect due to settlement
            Public Const LoadType_TG As Integer = 22 'TG: Force effect due to temperature gradient
            Public Const LoadType_TU As Integer = 23 'TU: Force effect due to uniform temperature
            Public Const LoadType_WA As Integer = 24 'WA: Water load and stream pressure
            Public Const LoadType_WL As Integer = 25 'WL: Wind on live load
            Public Const LoadType_WS As Integer = 26 ' WS: Wind load on structure
            Public Const LoadType_TidalLag As Integer = 27 '  WT: Tidal unbalanced load
            Public Const LoadType_Wave As Integer = 28 '  WV  Wave actions

            ''' <summary>
            ''' Codes from here on have no case in IsPermanent, so they count as not permanent
            ''' there, while ReturnBasicLoadType puts them in the variable group.
            ''' </summary>
            Public Const LoadType_ActionsOnApron_Traffic As Integer = 29
            Public Const LoadType_ActionsOnApron_Cargo As Integer = 30
            Public Const LoadType_ActionsOnApron_LiquidProducts As Integer = 31

            Public Const LoadType_Berthing_CharacteristicEnergy As Integer = 32
            Public Const LoadType_Berthing_DesignEnergy As Integer = 33

            Public Const LoadType_Mooring_NormalOperating_AndExtreme As Integer = 34
            Public Const LoadTYpe_Mooring_ExtremeOperating_LoadsOnRatedVesselCapacity As Integer = 35

            Public Const LoadType_Thermal As Integer = 36 'TH
            Public Const LoadType_Snow As Integer = 37 'SN - SNOW LOADING (CANADIAN CODE)
            Public Const LoadType_CraneLive As Integer = 38 'C - CRANE LIVE LOADING (CANADA CODE)
            Public Const LoadType_CraneDead As Integer = 39 ' Cd - CRANE DEAD LOADING (CANADA CODE)
            Public Const LoadType_ICA As Integer = 40 ' Ice Secretion load
            Public Const LoadType_BL As Integer = 41 'BL: Blast load
            'AUSTRALIAGS
            Public Const LoadType_AS1170_FLOORS_DISTRIBUTED As Integer = 42
            Public Const LoadType_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER As Integer = 43
            Public Const LoadType_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT As Integer = 44
            Public Const LoadType_AS1170_ROOFS_DISTRIBUTED_OTHER As Integer = 45
            Public Const LoadType_AS1170_FLOORS_CONCENTRATED As Integer = 46
            Public Const LoadType_AS1170_FLOORS_CONCENTRATED_DOMESTIC As Integer = 47
            Public Const LoadType_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT As Integer = 48
            Public Const LoadType_AS1170_ROOFS_CONCENTRATED_OTHER As Integer = 49
            Public Const LoadType_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES As Integer = 50
            Public Const LoadType_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT As Integer = 51

            Public Const LoadType_FS_FLOOD_COASTAL As Integer = 52
            Public Const LoadType_FS_FLOOD_NONCOASTAL As Integer = 53

            Public Const LoadType_AS1170_FLP_WELLDEFINED As Integer = 54
            Public Const LoadType_AS1170_FLP_NOTWELLDEFINED As Integer = 55

            Public Const LoadType_AS1170_FPND As Integer = 56
            Public Const LoadType_AS1170_FEU As Integer = 57 'ΖΕ ΦΕΡΤΟΛΗΨΙΚΟ
            Public Const LoadTYpe_AS1170_FE As Integer = 58 'ΟΡΙΑΚΟ


            Public Shared LoadType_Describe() As String

            ''' <summary>
            ''' Replaces the caller's array, passed ByRef, with a new one and stores the long text
            ''' of each code at the index equal to that code. Each text starts with an abbreviation;
            ''' most match QuickDescription, but the two crane codes gain a "(CAN)" suffix there. A
            ''' code given no line here stays Nothing in the array.
            ''' </summary>
            Public Shared Sub ResetLoadTypeDescriptions(ByRef S As String())

                ' The upper bound is the last code, 58, so the array has 59 slots, exactly one per
                ' code.
                ReDim S(LoadTYpe_AS1170_FE)

                S(LoadType_DeadLoad) = "DL: Dead load/Permanent (AASHTO DC)" 'DL: Dead load/Permanent (AASHTO DC)
                S(LoadType_LiveLoad) = "LL: Live load/Variable" 'LL: Live load/Variable 
                S(LoadType_EQ) = "EQ: Earthquake load" 'EQ: Earthquake load
                S(LoadType_CR) = "CR: Force effects due to creep" 'CR: Force effects due to creep
                S(LoadType_DW) = "DW: Dead load of wearing surfaces and utilities" 'DW: Dead load of wearing surfaces and utilities
                S(LoadType_DDRAG) = "DD: Downdrag load" 'DD: Downdrag load
                S(LoadType_EH) = "EH: Horizontal earth pressure load" 'EH: Horizontal earth pressure load
                S(LoadType_EL) = "EL: Miscellaneous locked-in force effects resulting from the construction process, including jacking apart of cantilevers in segmental construction"
                ' EL: Miscellaneous locked-in force effects resulting from the construction process, including jacking apart of cantilevers in segmental construction
                S(LoadType_ES) = "ES: Earth surcharge load" 'ES: Earth surcharge load
                S(LoadType_EV) = "EV: Vertical pressure from dead load or earth fill" 'EV: Vertical pressure from dead load or earth fill
                S(LoadType_PS) = "PS: Secondary forces from post-tensioning"
                S(LoadType_SH) = "SH: Force effects due to shrinkage" 'SH: Force effects due to shrinkage 
                S(LoadType_BR) = "BR: Vehicular braking force" 'BR: Vehicular braking force
                S(LoadType_CE) = "CE: Vehicular centrifugal force" 'CE: Vehicular centrifugal force
                S(LoadType_CT) = "CT: Vehicular collision force" 'CT: Vehicular collision force
                S(LoadType_CV) = "CV: Vessel collision force" 'CV: Vessel collision force
                S(LoadType_FR) = "FR: Friction load" 'FR: Friction load
                S(LoadType_IC) = "IC: Ice load" 'IC: Ice load
                S(LoadType_IM) = "IM: Vehicular dynamic load allowance" 'IM: Vehicular dynamic load allowance
                S(LoadType_LS) = "LS: Live load surcharge" 'LS: Live load surcharge
                S(LoadType_PL) = "PL: Pedestrian live load" 'PL: Pedestrian live load
                S(LoadType_SE) = "SE: Force effect due to settlement" 'SE: Force effect due to settlement
                S(LoadType_TG) = "TG: Force effect due to temperature gradient" 'TG: Force effect due to temperature gradient
                S(LoadType_TU) = "TU: Force effect due to uniform temperature" 'TU: Force effect due to uniform temperature
                S(LoadType_WA) = "WA: Water load and stream pressure" 'WA: Water load and stream pressure
                S(LoadType_WL) = "WL: Wind on live load" 'WL: Wind on live load
                S(LoadType_WS) = "WS: Wind load on structure" ' WS: Wind load on structure
                S(LoadType_TidalLag) = "WT: Tidal unbalanced load" '  WT: Tidal unbalanced load
                S(LoadType_Wave) = "WV: Wave actions" '  WV  Wave actions
                S(LoadType_ActionsOnApron_Traffic) = "FA_T: Actions on the apron: Traffic, pedestrian and equipment load"
                S(LoadType_ActionsOnApron_Cargo) = "FA_C: Actions on the apron: Cargo"
                S(LoadType_ActionsOnApron_LiquidProducts) = "FA_L: Actions on the apron: Liquid"
                S(LoadType_Berthing_CharacteristicEnergy) = "BT_C: Berthing: Characteristic Energy"
                S(LoadType_Berthing_DesignEnergy) = "BT_D: Berthing Design Energy"

                S(LoadType_Mooring_NormalOperating_AndExtreme) = "MR: Mooring normal operating and extreme on environmental conditions"
                S(LoadTYpe_Mooring_ExtremeOperating_LoadsOnRatedVesselCapacity) = "MRR: Mooring extreme operating conditions based on rated capacity of vessel mooring equipment."

                S(LoadType_Thermal) = "TH: Thermal actions"
                S(LoadType_Snow) = "SN: Snow load (Canadian Code)"
                S(LoadType_CraneLive) = "C: Crane Live Load (Canadian Code)"
                S(LoadType_CraneDead) = "Cd: Crane Dead Load (Canadian Code)"
                S(LoadType_ICA) = "ICA: Ice secretion load"
                S(LoadType_BL) = "BL: Blast load"

                S(LoadType_AS1170_FLOORS_DISTRIBUTED) = "LL_FDD: AS1170 Floors Distributed"
                S(LoadType_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER) = "LL_FDSO: AS1170 Floors Distributed Storage & Other"
                S(LoadType_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT) = "LL_RDFL: AS1170 Roofs Distributed Used As floor"
                S(LoadType_AS1170_ROOFS_DISTRIBUTED_OTHER) = "LL_RDO AS1170 Roofs Distributed other"
                S(LoadType_AS1170_FLOORS_CONCENTRATED) = "LL_FC: AS1170 Floors Concentrated"
                S(LoadType_AS1170_FLOORS_CONCENTRATED_DOMESTIC) = "LL_FCD: AS1170 Floors Concentrated Domestic"
                S(LoadType_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT) = "LL_RCFL: AS1170 Roofs Concentrated Used as floor"
                S(LoadType_AS1170_ROOFS_CONCENTRATED_OTHER) = "LL_RCO: AS1170 Roofs Concentrated Other"
                S(LoadType_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES) = "LL_RCB: AS1170 Roofs Concentrated Ballustrades"
                S(LoadType_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT) = "LL_MTW: Long Term Machine Tare Weight"
                'Flood
                S(LoadType_FS_FLOOD_COASTAL) = "FLC: Flood load coastal"
                S(LoadType_FS_FLOOD_NONCOASTAL) = "FLNC: Flood load noncoastal"
                'Liquids
                S(LoadType_AS1170_FLP_WELLDEFINED) = "FLPW: Liquid well defined"
                S(LoadType_AS1170_FLP_NOTWELLDEFINED) = "FLPN: Liquid not well defined"

                S(LoadType_AS1170_FPND) = "FPND: Rain ponding"
                S(LoadType_AS1170_FEU) = "FEU: Earth ultimate"
                S(LoadTYpe_AS1170_FE) = "FE: Earth service"

            End Sub

            ''' <summary>
            ''' Maps a code to its short label, which is mostly the abbreviation that opens its long
            ''' text; the crane codes return "C (CAN)" and "Cd (CAN)". Any value outside 0 to 58
            ''' falls to Case Else and gets a single space, never Nothing, so the result can be
            ''' concatenated without a check. The argument is ByRef but is only read.
            ''' </summary>
            Public Shared Function QuickDescription(ByRef MyLoadType As Integer) As String

                Select Case MyLoadType
                    Case LoadType_DeadLoad
                        Return "DL"
                    Case LoadType_LiveLoad
                        Return "LL"
                    Case LoadType_EQ
                        Return "EQ"
                    Case LoadType_CR
                        Return "CR"
                    Case LoadType_DW
                        Return "DW"
                    Case LoadType_DDRAG
                        Return "DD"
                    Case LoadType_EH
                        Return "EH"
                    Case LoadType_EL
                        Return "EL"
                    Case LoadType_ES
                        Return "ES"
                    Case LoadType_EV
                        Return "EV"
                    Case LoadType_PS
                        Return "PS"
                    Case LoadType_SH
                        Return "SH"
                    Case LoadType_BR
                        Return "BR"
                    Case LoadType_CE
                        Return "CE"
                    Case LoadType_CT
                        Return "CT"
                    Case LoadType_CV
                        Return "CV"
                    Case LoadType_FR
                        Return "FR"
                    Case LoadType_IC
                        Return "IC"
                    Case LoadType_IM
                        Return "IM"
                    Case LoadType_LS
                        Return "LS"
                    Case LoadType_PL
                        Return "PL"
                    Case LoadType_SE
                        Return "SE"
                    Case LoadType_TG
                        Return "TG"
                    Case LoadType_TU
                        Return "TU"
                    Case LoadType_WA
                        Return "WA"
                    Case LoadType_WL
                        Return "WL"
                    Case LoadType_WS
                        Return "WS"
                    Case LoadType_TidalLag
                        Return "WT"
                    Case LoadType_Wave
                        Return "WV"
                    Case LoadType_ActionsOnApron_Traffic
                        Return "FA_T"
                    Case LoadType_ActionsOnApron_Cargo
                        Return "FA_C"
                    Case LoadType_ActionsOnApron_LiquidProducts
                        Return "FA_L"
                    Case LoadType_Berthing_CharacteristicEnergy
                        Return "BT_C"
                    Case LoadType_Berthing_DesignEnergy
                        Return "BT_D"
                    Case LoadType_Mooring_NormalOperating_AndExtreme
                        Return "MR"
                    Case LoadTYpe_Mooring_ExtremeOperating_LoadsOnRatedVesselCapacity
                        Return "MRR"

                    Case LoadType_Thermal
                        Return "TH"
                    Case LoadType_Snow
                        Return "SN"
                    Case LoadType_CraneLive
                        Return "C (CAN)"
                    Case LoadType_CraneDead
                        Return "Cd (CAN)"
                    Case LoadType_ICA
                        Return "ICA"
                    Case LoadType_BL
                        Return "BL"

                    Case LoadType_AS1170_FLOORS_DISTRIBUTED
                        Return "LL_FDD"
                    Case LoadType_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER
                        Return "LL_FDSO"
                    Case LoadType_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT
                        Return "LL_RDFL"
                    Case LoadType_AS1170_ROOFS_DISTRIBUTED_OTHER
                        Return "LL_RDO"
                    Case LoadType_AS1170_FLOORS_CONCENTRATED
                        Return "LL_FC"
                    Case LoadType_AS1170_FLOORS_CONCENTRATED_DOMESTIC
                        Return "LL_FCD"
                    Case LoadType_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT
                        Return "LL_RCFL"
                    Case LoadType_AS1170_ROOFS_CONCENTRATED_OTHER
                        Return "LL_RCO"
                    Case LoadType_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES
                        Return "LL_RCB"
                    Case LoadType_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT
                        Return "LL_MTW"

                    Case LoadType_FS_FLOOD_COASTAL
                        Return "FLC"
                    Case LoadType_FS_FLOOD_NONCOASTAL
                        Return "FLNC"

                    Case LoadType_AS1170_FLP_WELLDEFINED
                        Return "FLPW"
                    Case LoadType_AS1170_FLP_NOTWELLDEFINED
                        Return "FLPN"

                    Case LoadType_AS1170_FPND
                        Return "FPND"
                    Case LoadType_AS1170_FEU
                        Return "FEU"
                    Case LoadTYpe_AS1170_FE
                        Return "FE"

                    Case Else
                        Return " "
                End Select
            End Function
            ''' <summary>
            ''' Folds a detailed code into one of the four basic groups by relying on the numeric
            ''' order of the codes, with the tests taken in turn. Values of 2 or less, negatives
            ''' included, come back unchanged. 24 (WA) and 26 (WS) go to the water group before the
            ''' range test for 12 and up can claim them. 3 to 11 (CR through SH) are permanent, and
            ''' everything from 12 (BR) up is variable. Example: 23 gives 1, 26 gives 3 and 8 gives
            ''' 0. The branches cover every integer, so each input gets a result.
            ''' </summary>
            Public Shared Function ReturnBasicLoadType(ByRef Type As Integer) As Integer
                If Type <= 2 Then
                    Return Type
                ElseIf Type = LoadType_WA Or Type = LoadType_WS Then
                    Return BasicType_Water
                ElseIf Type >= LoadType_CR And Type <= LoadType_SH Then
                    Return BasicType_Permanent
                ElseIf Type >= LoadType_BR Then
                    Return BasicType_Variable
                End If
            End Function
            ''' <summary>
            ''' Clears the combo box, then adds the long texts in code order, so an item's index
            ''' equals its load-type code and a selected index can be stored directly as the code.
            ''' The text array is rebuilt on every call.
            ''' </summary>
            Public Shared Sub UpdateComboBox(ByRef c As System.Windows.Forms.ComboBox)
                c.Items.Clear()
                Dim s() As String

                ResetLoadTypeDescriptions(s)
                ' The bound is the last code, 58, so the loop adds 59 items in ascending code
                ' order.
                Dim i As Integer = s.GetUpperBound(0)
                For k As Integer = 0 To i
                    c.Items.Add(s(k))
                Next
            End Sub
            ''' <summary>
            ''' Does the same fill for a grid column's drop-down list and keeps the same rule that
            ''' an item's index equals its code.
            ''' </summary>
            Public Shared Sub UpdateComboBox(ByRef c As System.Windows.Forms.DataGridViewComboBoxColumn)
                c.Items.Clear()
                Dim s() As String

                ResetLoadTypeDescriptions(s)
                Dim i As Integer = s.GetUpperBound(0)
                For k As Integer = 0 To i
                    c.Items.Add(s(k))
                Next
            End Sub
            ''' <summary>
            ''' Returns True only for 0 (DeadLoad) and for 3 to 11 (CR through SH). VB cases do not
            ''' fall through, so empty cases such as LiveLoad, EQ and BR to WS leave the flag False.
            ''' Every code from 29 up has no case at all and is False as well. For every integer the
            ''' result is True exactly when ReturnBasicLoadType returns BasicType_Permanent.
            ''' </summary>
            Public Shared Function IsPermanent(ByRef MyLoadType As Integer) As Boolean

                Dim ISPERM As Boolean = False

                Select Case MyLoadType
                    Case LoadType_DeadLoad
                        ISPERM = True
                    Case LoadType_LiveLoad
                    Case LoadType_EQ
                    Case LoadType_CR
                        ISPERM = True
                    Case LoadType_DW
                        ISPERM = True
                    Case LoadType_DDRAG
                        ISPERM = True
                    Case LoadType_EH
                        ISPERM = True
                    Case LoadType_EL
                        ISPERM = True
                    Case LoadType_ES
                        ISPERM = True
                    Case LoadType_EV
                        ISPERM = True
                    Case LoadType_PS
                        ISPERM = True
                    Case LoadType_SH
                        ISPERM = True
                    Case LoadType_BR
                    Case LoadType_CE
                    Case LoadType_CT
                    Case LoadType_CV
                    Case LoadType_FR
                    Case LoadType_IC
                    Case LoadType_IM
                    Case LoadType_LS
                    Case LoadType_PL
                    Case LoadType_SE
                    Case LoadType_TG
                    Case LoadType_TU
                    Case LoadType_WA
                    Case LoadType_WL
                    Case LoadType_WS

                End Select

                Return ISPERM
            End Function

        End Class
    End Module

End Namespace
