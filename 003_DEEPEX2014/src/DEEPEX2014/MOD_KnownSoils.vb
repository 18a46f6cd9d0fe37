' Gives each known soil a fixed integer code and maps a code to a long description, a short label,
' or a broad grouping (0 or 1). GenerateKnownSoilArray builds its arrays by passing codes counting
' up from zero to the two text functions. Because every function compares against these constants,
' renumbering one changes the text and grouping returned for that code everywhere.
Namespace DEEPEX2014
Module MOD_KnownSoils

	''' <summary>This is a rough categorization of Known soils.  It is anticipated that these can be used as default criteria, 
	''' or that specific EASPs can be uses
	''' it should be noted that these were derived from DOI based spreadsheets => though postally they are highly over lapping
	''' </summary>
	''' <remarks></remarks>
	Public Class KnownSoil
		''' <summary>
		''' Codes double as array positions in GenerateKnownSoilArray, where slot i holds the text
		''' for code i.
		''' </summary>
		Public Const GeneralSoil As Integer = 0
		Public Const BostonBlueClay As Integer = 1
		Public Const MaineOrganicClay As Integer = 2
		Public Const BangkokClay As Integer = 3
		Public Const AtchafalayaClay As Integer = 4
		Public Const AGS_Clay As Integer = 5
		Public Const Connecticut_Varved_Clay As Integer = 6
		Public Const BostonBlueClay_Crust As Integer = 7
		Public Const LondonClay As Integer = 8
		Public Const SanFranciscoBayMud As Integer = 9
		Public Const ColmaSand As Integer = 10
		Public Const PotomacGroupClay As Integer = 11
		Public Const ChicagoClay As Integer = 12
		Public Const FernandoFormation As Integer = 13
		Public Const GlacialTill As Integer = 14
		Public Const Fill As Integer = 15
		Public Const LowerBayMud As Integer = 16
		Public Const OldBayClayCrust As Integer = 17
		Public Const OldBayClay As Integer = 18
		Public Const ThanetSand As Integer = 19
		Public Const LodgementTILL As Integer = 20
		Public Const Gault_formation As Integer = 21
		Public Const White_chalk_subgroup As Integer = 22
		Public Const Crag_group As Integer = 23
		Public Const Hodder_mudstone_formation As Integer = 24
		Public Const MMG_Mudstone As Integer = 25
		Public Const MMG_Sandstone As Integer = 26
		Public Const MMG_Siltstone As Integer = 27
		Public Const MMG_Gypsum As Integer = 28
		Public Const Lambeth_group_WRB As Integer = 29
		Public Const Lambeth_group_UPR As Integer = 30
		Public Const Lambeth_group_Clay As Integer = 31
		Public Const Lambeth_group_SandGravel As Integer = 32
		Public Const Upper_limestone_formation_UK As Integer = 33
		Public Const Colluvium As Integer = 34
		Public Const Headon_hill_formation As Integer = 35
		Public Const Oxford_clay As Integer = 36
		Public Const LGS_Lower_greensand_group As Integer = 37
		Public Const Ampthill_clay As Integer = 38
		Public Const COD_Coombe_deposits As Integer = 39
		Public Const TPGR_Taplow_gravel_member As Integer = 40
		Public Const KC_Kimmeridge_clay As Integer = 41
		Public Const TFD_Tidal_flat_deposits As Integer = 42
		Public Const BA_Barton_group As Integer = 43
		Public Const EN_Enville_member As Integer = 44
		Public Const TRD_Tidal_River_Or_Creek_deposits As Integer = 45
		Public Const Loam As Integer = 46
		Public Const BoulderClay As Integer = 47
		''' <summary>
		''' This is the last code visited by the loops in GenerateKnownSoilArray. Codes above it,
		''' such as ThanetSand (19) or LodgementTILL (20), are never placed in those arrays.
		''' </summary>
		Public Const NumberOfKnownSoils As Integer = 18
		''' <summary>
		''' The cases are not in numeric order, but each code from 0 to 19 has its own case. Codes
		''' 20 to 47 and any other value fall to Case Else and get a single space, not an empty
		''' string.
		''' </summary>
		Public Shared Function ReturnDescription(ByRef Type As Integer) As String
			Select Case Type
				Case GeneralSoil
					Return "Not defined"
				Case BostonBlueClay
					Return "Boston blue clay"
				Case BostonBlueClay_Crust
					Return "Boston blue clay crust"
				Case MaineOrganicClay
					Return "Maine organic clay"
				Case BangkokClay
					Return "Bangkok clay"
				Case AtchafalayaClay
					Return "Atchafalaya clay"
				Case AGS_Clay
					Return "AGS clay"
				Case Connecticut_Varved_Clay
					Return "Connecticut varved clay"
				Case LondonClay
					Return "London Clay"
				Case SanFranciscoBayMud
					Return "San Francisco Bay Mud"
				Case ColmaSand
					Return "Colma Sand"
				Case PotomacGroupClay
					Return "Potomac Group Clay"
				Case ChicagoClay
					Return "Chicago Lake Clay"
				Case FernandoFormation
					Return "Fernado Formation"
				Case GlacialTill
					Return "Glacial till"
				Case Fill
					Return "Fill"
				Case LowerBayMud
					Return "Lower Bay Mud"
				Case OldBayClayCrust
					Return "Old Bay Clay Crust"
				Case OldBayClay
					Return "Old Bay Clay"
				Case ThanetSand
					Return "Thanet sand"
				Case Else
					Return " "
			End Select
		End Function

		''' <summary>
		''' Gives the short label for the same codes that ReturnDescription covers, so the two
		''' functions agree on which codes have text. Unlisted codes such as Loam (46) also return a
		''' single space.
		''' </summary>
		Public Shared Function ReturnPrefferedName(ByRef Type As Integer) As String
			Select Case Type
				Case GeneralSoil
					Return "Not defined"
				Case BostonBlueClay
					Return "BBC"
				Case BostonBlueClay_Crust
					Return "BBC-OCR"
				Case MaineOrganicClay
					Return "MOC"
				Case BangkokClay
					Return "BNGC"
				Case AtchafalayaClay
					Return "ATC"
				Case AGS_Clay
					Return "AGS-CL"
				Case Connecticut_Varved_Clay
					Return "CTC"
				Case LondonClay
					Return "LNDC"
				Case SanFranciscoBayMud
					Return "SFBmud"
				Case ColmaSand
					Return "CS"
				Case PotomacGroupClay
					Return "PGC"
				Case ChicagoClay
					Return "CL"
				Case FernandoFormation
					Return "FF"
				Case GlacialTill
					Return "GT"
				Case Fill
					Return "FILL"
				Case LowerBayMud
					Return "LBMUD"
				Case OldBayClayCrust
					Return "OBCC"
				Case OldBayClay
					Return "OBC"
				Case ThanetSand
					Return "TAB"
				Case Else
					Return " "
			End Select
		End Function

		''' <summary>
		''' Returns GeneralSoil (0) for the five codes listed with a Return and 1 for everything
		''' else. PotomacGroupClay and ChicagoClay have empty cases, so they fall through to Return
		''' TR. For example, code 12 yields 1, and so does an unlisted code such as 47.
		''' </summary>
		Public Shared Function ReturnSoilType(ByRef TYPE As Integer) As Integer
			Dim TR As Integer = 1 '=> clays
			Select Case TYPE
				Case GeneralSoil
					Return GeneralSoil
				Case ColmaSand
					Return GeneralSoil
				Case FernandoFormation
					Return GeneralSoil
				Case GlacialTill
					Return GeneralSoil
				Case Fill
					Return GeneralSoil
				Case PotomacGroupClay
				Case ChicagoClay
			End Select
			Return TR
		End Function

		''' <summary>
		''' OptFull chooses long descriptions (True) or short labels (False). Both branches build
		''' arrays of the same size with the same code order, so an index refers to the same soil in
		''' either array.
		''' </summary>
		Public Shared Function GenerateKnownSoilArray(ByVal OptFull As Boolean) As String()

			If OptFull Then
				' In Visual Basic the array bound is the highest index. ThanetSand - 1 = 18
				' therefore gives 19 slots for codes 0 through 18, which is exactly the range the
				' loop fills.
				Dim ts() As String = New String(ThanetSand - 1) {}
				' Because slot i gets the text for code i, an index picked from the returned array
				' can be used directly as the soil code.
				For i As Integer = 0 To NumberOfKnownSoils
					ts(i) = KnownSoil.ReturnDescription(i)
				Next
				Return ts
			Else
				Dim ts() As String = New String(ThanetSand - 1) {}
				For i As Integer = 0 To NumberOfKnownSoils
					ts(i) = KnownSoil.ReturnPrefferedName(i)
				Next
				Return ts
			End If
		End Function
	End Class
End Module
End Namespace
