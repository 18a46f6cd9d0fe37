' Builds and uses a table of wall-type presets that drive the wall input settings.
' SetDefaultWallTypeClasses fills the shared WallTypeClasses array with one WallTypeClass per
' TYPE_ code, using that code as the array index. SetWallType gives each entry its description,
' wall and pile codes, material flags and interface factors. PassSettingsToWall copies a chosen
' preset onto a Wall and adjusts the Wall's section data, while DetermineWallTypeClassInteger
' works the other way and reads a Wall's flags back into a TYPE_ code. The table must be built
' before any entry is indexed, and its descriptions follow LangNumber as it was when the table was
' built.
Namespace DEEPEX2014
Public Module MOD_WallTypeClass

''' <summary>
''' Stays Nothing until SetDefaultWallTypeClasses runs. After that it holds 49 entries, indices 0 to
''' 48, and WallTypeClasses(k) is the preset whose TYPE_ constant equals k; for example,
''' WallTypeClasses(TYPE_SheetPile) is entry 7. Indexing before the table is built, or with a code
''' outside 0 to 48, fails.
''' </summary>
Public WallTypeClasses() As WallTypeClass

''' <summary>
''' Creates a temporary WallTypeClass only to reach the instance method SetDefaultWallTypes. The
''' module array is passed ByRef so the ReDim inside can replace it, which means every call discards
''' the old entries and any changes made to them. Calling this again after LangNumber changes
''' rebuilds every Italian/English description.
''' </summary>
Public Sub SetDefaultWallTypeClasses()
    Dim WT As New WallTypeClass
    WT.SetDefaultWallTypes(WallTypeClasses)
End Sub

''' <summary>
''' One preset per wall type: public flags and codes that PassSettingsToWall copies onto a Wall.
''' Each instance starts as a steel sheet pile from New, and SetWallType then overwrites its fields
''' for the chosen TYPE_ code. Only the fields reset at the top of SetWallType or set in the chosen
''' case are guaranteed to match that code.
''' </summary>
Public Class WallTypeClass
    ''' <summary>
    ''' Codes for the SteelBeamType field. PassSettingsToWall turns each code into a Wall Beam.Type
    ''' plus UseDoubleChannel, and the Is... helper functions test them. IsDoubleHType (6) becomes a
    ''' profile beam with UseDoubleChannel True, so it shares the double flag with double channels.
    ''' </summary>
    Public Const NoSteelBeam As Integer = 0
    Public Const IsSteelBeamType As Integer = 1
    Public Const IsSteelPipeType As Integer = 2
    Public Const IsSteelChannelType As Integer = 3
    Public Const IsDoubleChannelType As Integer = 4
    Public Const IsHSSsteelBeamType As Integer = 5
    Public Const IsDoubleHType As Integer = 6


    Public Describe As String 'INFO: WALL DESCRIPTION SHOWN TO USER
    ''' <summary>
    ''' Wall family code, copied as stored to Wall.WallType. Most presets use the Is...Wall
    ''' constants, but the combined sheet pile presets store the literal 8 and the box sheet presets
    ''' the literal 9. DetermineWallTypeClassInteger has no case for 8 or 9.
    ''' </summary>
    Public WallType As Integer 'INFO: CORRESPONDS TO CONSTANTS IN WALL CLASS
    ''' <summary>
    ''' Copied unchanged to Wall.PileType. The sheet pile and custom presets hold -1 here; some
    ''' soldier pile presets store one of this class's TYPE_SP_ codes, and the others store a
    ''' PileOf... constant.
    ''' </summary>
    Public PileType As Integer 'CORRESPONDS TO WHAT IS IN THE CLASS WALL
    Public UsesConcreteMAT As Boolean 'INFO: IF TRUE USE CONCRETE DIALOG/OPTIONS
    Public ShowConcreteTAB As Boolean 'LOOK IF TRUE STAY ON TAB
    Public ShowConcreteEffective As Boolean 'INFO: FALSE IF USE RC OR THERE IS NO STEEL IN WALL.if TRUE SHOW EFFECTIVE BOX
    Public UsesSteelMAT As Boolean 'INFO: IF TRUE SHOW STEELMAT
    ''' <summary>
    ''' Together with IsReinforcedConcrete, decides Wall.UseReinforcement in PassSettingsToWall.
    ''' </summary>
    Public UsesRebarMAT As Boolean
    ''' <summary>
    ''' True only for the three soil mix presets (soldier, secant and tangent). SetWallType clears
    ''' it first, so every other entry ends False.
    ''' </summary>
    Public UsesUnreinforcedPileConcrete As Boolean ' if pile concrete is not reiforced
    Public UsesTimberMAT As Boolean
    ''' <summary>
    ''' PassSettingsToWall feeds this into Wall.UseReinforcement and IsPlainConcrete into
    ''' Wall.UsePlainConcrete. The soil mix presets set both fields True, and
    ''' DetermineWallTypeClassInteger reads that pair as soil mix.
    ''' </summary>
    Public IsReinforcedConcrete As Boolean 'INFO: FULLY REINFORCED 
    Public IsPlainConcrete As Boolean
    ''' <summary>
    ''' Holds one of the ConcSection_Type_ codes. PassSettingsToWall writes it to every
    ''' Wall.Diaphragm element and uses it to pick the web-width rule for diaphragm walls.
    ''' </summary>
    Public ConcreteSectionType As Integer
    Public UsesSteelBeam As Boolean         'INFO: IF TRUE STEEL BEAM GIVEN
    ''' <summary>
    ''' Holds one of the codes 0 to 6 declared at the top of the class. NoSteelBeam leaves
    ''' Wall.Beam.Type untouched in PassSettingsToWall, so the Wall keeps whatever beam kind it had.
    ''' </summary>
    Public SteelBeamType As Integer 'INFO: CORRESPONDS TO CONSTANTS IN WALL CLASS
    Public IsSheetPile As Boolean 'INFO: IF TTRUE SHEET PILE and FIX IT CAN BE CUT 
    Public IsVinylSheet As Boolean
    ''' <summary>
    ''' Of the four fill flags, only FillWithConcrete is copied to the Wall by this code, as
    ''' Wall.FillWConcrete.
    ''' </summary>
    Public ShowFillWithConcrete As Boolean
    Public EnableFillWithConcrete As Boolean
    Public ShowFillWithConcreteOptions As Boolean
    Public FillWithConcrete As Boolean
    ''' <summary>
    ''' SetDefaultWallTypes sets this to the array index, so it equals the preset's TYPE_ code.
    ''' </summary>
    Public ImageIndex As Integer
    Public IsCustom As Boolean
    Public EnableOffsetPiles As Boolean
    ''' <summary>
    ''' True only for the soldier pile presets; all the others end False through the reset at the
    ''' top of SetWallType.
    ''' </summary>
    Public EnableSoldierPileEffects As Boolean
    Public IsCombinedSheetPileWall As Boolean
    ''' <summary>
    ''' Set True only by the two box sheet presets, and reset to False for every other preset by
    ''' SetWallType.
    ''' </summary>
    Public IsBoxSheet As Boolean
    ''' <summary>
    ''' SetWallType does not reset this field. It is True only for the two Reinforced2nd presets and
    ''' stays False elsewhere because each table entry is a new object. PassSettingsToWall copies it
    ''' to Wall.HasReinforcedSecondaryPile.
    ''' </summary>
    Public HasSecondaryPile As Boolean
    Public HasCorrugatedSheet As Boolean
    ''' <summary>
    ''' Interface factors returned by ReturnInterfaceR. These initial values hold only until
    ''' SetWallType runs, which first resets both factors to 0.8 and the option to False; presets
    ''' that set no factors of their own keep 0.8.
    ''' </summary>
    Public RecommendedInterface As Double = 0.66
    Public RecommendedIterfaceRC As Double = 0.8
    Public HasRCInterfaceOption As Boolean = False

    ''' <summary>
    ''' Preset codes. They also serve as the indices of WallTypeClasses and as the Select cases in
    ''' SetWallType and GetTypeDescription. The values are not in declaration order (47, 46 and 48
    ''' sit among lower codes), and every value from 0 to 48 is used, so a new code needs the ReDim
    ''' bound in SetDefaultWallTypes raised as well as new cases in both Selects.
    ''' </summary>
    Public Const TYPE_SP_ReinforcedConcrete As Integer = 0
    Public Const TYPE_SP_SteelBeam_H As Integer = 1
    Public Const TYPE_SP_SteelPipe_Empty As Integer = 2
    Public Const TYPE_SP_SteelPile_Concrete As Integer = 3
    Public Const TYPE_SP_SteelDoubleChannel As Integer = 4
    Public Const TYPE_SP_SteelSingleChannel As Integer = 5
    Public Const TYPE_SP_SoilMix As Integer = 6
    Public Const TYPE_SheetPile As Integer = 7
    Public Const TYPE_Secant_RC As Integer = 8
    Public Const TYPE_Secant_Hbeam As Integer = 9
    Public Const TYPE_Secant_Pipe As Integer = 10
    Public Const TYPE_Secant_SoilMix As Integer = 11
    Public Const TYPE_Secant_DoubleChannel As Integer = 12
    Public Const TYPE_Secant_SingleChannel As Integer = 13
    Public Const TYPE_Tangent_RC As Integer = 14
    Public Const TYPE_Tangent_Hbeam As Integer = 15
    Public Const TYPE_Tangent_PipesConcrete As Integer = 16
    Public Const TYPE_Tangent_DoubleChannels As Integer = 17
    Public Const TYPE_Tangent_SoilMix As Integer = 18
    Public Const TYPE_Tangent_SingleChannel As Integer = 19
    Public Const TYPE_Diaphragm_RECT As Integer = 20
    Public Const TYPE_SPTC_Hbeam As Integer = 21
    Public Const TYPE_SPTC_PIPES As Integer = 22
    Public Const TYPE_SPTC_DoubleChannels As Integer = 23
    Public Const TYPE_SPTC_SingleChannels As Integer = 24
    Public Const TYPE_SPTC_DoubleBeams As Integer = 47
    Public Const TYPE_Custom As Integer = 25
    Public Const TYPE_Combined_SheetPile_SingleH As Integer = 26
    Public Const TYPE_Combined_SheetPile_DoubleH As Integer = 27
    Public Const TYPE_Combined_SheetPile_Pipes As Integer = 28
    Public Const TYPE_Combined_SheetPile_PipeFilledConcrete As Integer = 46
    Public Const TYPE_Diaphragm_Tsection As Integer = 29
    Public Const TYPE_Diaphragm_TsectionInverted As Integer = 30
    Public Const TYPE_SheetPiles_BoxZ As Integer = 31
    Public Const TYPE_SheetPiles_DoubleBoxU As Integer = 32
    Public Const TYPE_SP_TimberPile As Integer = 33
    Public Const TYPE_Secant_RC_Reinforced2nd As Integer = 34
    Public Const TYPE_Secant_Hbeam_Reinforced2nd As Integer = 35
    Public Const TYPE_SP_HS As Integer = 36
    Public Const TYPE_SECANT_HS As Integer = 37
    Public Const TYPE_TANGENT_HS As Integer = 38
    Public Const Type_SheetTimber As Integer = 39
    Public Const TYPE_SP_RECT As Integer = 40
    Public Const TYPE_SheetVinyl As Integer = 41
    Public Const TYPE_SP_TimberRect As Integer = 42
    Public Const TYPE_SP_DOUBLE_H_BEAM As Integer = 43
    Public Const TYPE_SECANT_DOUBLE_H_BEAM As Integer = 44
    Public Const TYPE_CORRUGATED_SHEET As Integer = 45
    Public Const TYPE_STEELPLATE As Integer = 48

    ''' <summary>
    ''' Section shape codes that PassSettingsToWall copies into each Wall.Diaphragm element's Type.
    ''' The values are not in declaration order. Only T_beam and Reversed_T_beam change the
    ''' web-width step for diaphragm walls; every other code sets the web width equal to the flange
    ''' width.
    ''' </summary>
    Public Const ConcSection_Type_Rectangular As Integer = 0
    Public Const ConcSection_Type_T_beam As Integer = 1
    Public Const ConcSection_Type_Reversed_T_beam As Integer = 2
    Public Const ConcSection_Type_G_beam As Integer = 6
    Public Const ConcSection_Type_Circular As Integer = 4
    Public Const ConcSection_Type_Custom As Integer = 5
    Public Const ConcSection_Type_Reversed_G_beam As Integer = 3

    ''' <summary>
    ''' Starts every object as a steel sheet pile so it holds consistent values before SetWallType
    ''' runs. SetDefaultWallTypes then overwrites most of these fields. The interface fields are not
    ''' touched here and keep their declared values (0.66, 0.8, False) until SetWallType resets
    ''' them.
    ''' </summary>
    Sub New()
        ImageIndex = 0
        Describe = "Sheet pile wall"
        WallType = IsSheetPileWall
        PileType = -1
        UsesConcreteMAT = False
        ShowConcreteTAB = False
        ShowConcreteEffective = False 'USE EFFECTIVE PROPERTIES OF STEEL 
        UsesRebarMAT = False
        UsesSteelMAT = True
        IsReinforcedConcrete = False
        IsPlainConcrete = False
        ConcreteSectionType = ConcSection_Type_Circular
        IsSheetPile = True
        UsesSteelBeam = False
        SteelBeamType = NoSteelBeam
        ShowFillWithConcrete = False
        FillWithConcrete = False
        ShowFillWithConcreteOptions = False
        EnableFillWithConcrete = False
        IsCustom = False
        EnableOffsetPiles = False
        EnableSoldierPileEffects = False
    End Sub

    Sub SetDefaultWallTypes(ByRef W() As WallTypeClass)

        ReDim W(48)
        Dim I As Integer
        ' MX is 48, the bound set by the ReDim, so the loop visits each TYPE_ code once.
        Dim MX As Integer = W.GetUpperBound(0)
        For I = 0 To MX
            W(I) = New WallTypeClass
            W(I).ImageIndex = I
            ' The entry configures itself: W(I) is both the object the method is called on and the
            ' target, and the loop index is passed as the type code.
            W(I).SetWallType(W(I), I)
            W(I).ImageIndex = I
        Next

    End Sub

    ''' <summary>
    ''' Configures W for the code iType. The resets at the top cover fields that only some cases
    ''' set, and each case sets its remaining fields itself. A code with no case (below 0 or above
    ''' 48) gets only the resets and keeps its other values. Descriptions use Italian when
    ''' LangNumber is 1 and English otherwise, except in the timber, vinyl and steel plate cases,
    ''' which always use English.
    ''' </summary>
    Sub SetWallType(ByRef W As WallTypeClass, ByRef iType As Integer)
        ' These flags start False so that only the cases that set them True end up True. For
        ' example, TYPE_Secant_RC never sets EnableSoldierPileEffects and so ends False.
        W.EnableSoldierPileEffects = False
        W.IsCombinedSheetPileWall = False
        W.UsesUnreinforcedPileConcrete = False
        W.IsBoxSheet = False
        W.UsesTimberMAT = False
        W.HasCorrugatedSheet = False
        ' Both interface factors start at 0.8 and the RC option starts False. Cases such as
        ' TYPE_SECANT_HS, TYPE_Tangent_RC and the three diaphragm presets set no factor, so
        ' ReturnInterfaceR returns 0.8 for them.
        W.RecommendedIterfaceRC = 0.8
        W.RecommendedInterface = 0.8
        W.HasRCInterfaceOption = False
        Select Case iType

            ' UsesRebarMAT True makes PassSettingsToWall set Wall.UseReinforcement. With
            ' IsPlainConcrete False, DetermineWallTypeClassInteger then maps such a soldier wall
            ' back to this code.
            Case TYPE_SP_ReinforcedConcrete
                If LangNumber = 1 Then
                    W.Describe = "Pali armati con rinforzi"
                Else
                    W.Describe = "Reinforced concrete soldier pile wall"
                End If

                W.WallType = IsSoldierPileWall
                W.PileType = TYPE_SP_ReinforcedConcrete
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = True
                W.UsesRebarMAT = True
                W.UsesSteelMAT = False
                W.ShowConcreteEffective = False
                W.IsReinforcedConcrete = True
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.SteelBeamType = NoSteelBeam
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = True
                W.EnableSoldierPileEffects = True
                W.RecommendedIterfaceRC = 0.8
                W.RecommendedInterface = 0.8
            ' Same flags as TYPE_SP_ReinforcedConcrete except for a rectangular section and 0.5
            ' interface factors. PileType is TYPE_SP_ReinforcedConcrete, the Italian text is
            ' shared with that preset, and the reverse lookup does not read the section type, so a
            ' wall set from here reads back as code 0.
            Case TYPE_SP_RECT
                If LangNumber = 1 Then
                    W.Describe = "Pali armati con rinforzi"
                Else
                    W.Describe = "Reinforced concrete (rect) soldier pile wall"
                End If
                W.WallType = IsSoldierPileWall
                W.PileType = TYPE_SP_ReinforcedConcrete
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = True
                W.UsesRebarMAT = True
                W.UsesSteelMAT = False
                W.ShowConcreteEffective = False
                W.IsReinforcedConcrete = True
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Rectangular
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.SteelBeamType = NoSteelBeam
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = True
                W.EnableSoldierPileEffects = True
                W.RecommendedIterfaceRC = 0.5
                W.RecommendedInterface = 0.5
            ' One of three presets with HasRCInterfaceOption True. ReturnInterfaceR returns 0.8
            ' when the rounded wall diameter exceeds the rounded beam size and 0.66 otherwise.
            Case TYPE_SP_SteelBeam_H
                If LangNumber = 1 Then
                    W.Describe = "Profili metallici con rinforzi"
                Else
                    W.Describe = "Soldier pile wall with steel I beam"
                End If
                W.WallType = IsSoldierPileWall
                W.PileType = TYPE_SP_SteelBeam_H
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.SteelBeamType = IsSteelBeamType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = True
                W.EnableSoldierPileEffects = True
                W.RecommendedIterfaceRC = 0.8
                W.RecommendedInterface = 0.66
                W.HasRCInterfaceOption = True

            Case TYPE_SP_HS
                If LangNumber = 1 Then
                    W.Describe = "Profili metallici con HS rinforzi"
                Else
                    W.Describe = "Soldier pile wall with steel rect beam (HS)"
                End If
                W.WallType = IsSoldierPileWall
                W.PileType = TYPE_SP_SteelBeam_H
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.SteelBeamType = IsHSSsteelBeamType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = True
                W.EnableSoldierPileEffects = True
                W.RecommendedIterfaceRC = 0.8
                W.RecommendedInterface = 0.66
                W.HasRCInterfaceOption = True
            ' IsSteelPipeType gives Beam.Type SteelBeamType_Pipe. With FillWithConcrete False,
            ' Wall.FillWConcrete is False and the reverse lookup returns this code. This preset
            ' also uses the RC interface option.
            Case TYPE_SP_SteelPipe_Empty
                If LangNumber = 1 Then
                    W.Describe = "Micropali (senza riempimento) con rinforzi"
                Else
                    W.Describe = "Soldier pile wall with empty steel pipe"
                End If
                W.WallType = IsSoldierPileWall
                W.PileType = TYPE_SP_SteelPipe_Empty
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.SteelBeamType = IsSteelPipeType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = True
                W.EnableSoldierPileEffects = True
                W.RecommendedIterfaceRC = 0.8
                W.RecommendedInterface = 0.66
                W.HasRCInterfaceOption = True
            ' The fill is shown and set on, while EnableFillWithConcrete stays False. A pipe beam
            ' with FillWConcrete True reads back as this code. The Italian text is the same as the
            ' empty pipe preset's.
            Case TYPE_SP_SteelPile_Concrete
                If LangNumber = 1 Then
                    W.Describe = "Micropali (senza riempimento) con rinforzi"
                Else
                    W.Describe = "Profili con cmcropali (con riempimento) con rinforzi"
                End If
                W.WallType = IsSoldierPileWall
                W.PileType = TYPE_SP_SteelPile_Concrete
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.SteelBeamType = IsSteelPipeType
                W.ShowFillWithConcrete = True
                W.ShowFillWithConcreteOptions = True
                W.FillWithConcrete = True
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = True
                W.EnableSoldierPileEffects = True
                W.RecommendedIterfaceRC = 0.8
                W.RecommendedInterface = 0.8
                W.HasRCInterfaceOption = False
            ' SteelBeamType ends as IsDoubleChannelType, which PassSettingsToWall maps to a
            ' channel beam with UseDoubleChannel True. That pair reads back as
            ' TYPE_SP_SteelDoubleChannel.
            Case TYPE_SP_SteelDoubleChannel
                If LangNumber = 1 Then
                    W.Describe = "Profili a doppio C con rinforzi"
                Else
                    W.Describe = "Soldier pile wall with double channels"
                End If
                W.WallType = IsSoldierPileWall
                W.PileType = TYPE_SP_SteelDoubleChannel
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.SteelBeamType = IsSteelChannelType
                W.SteelBeamType = IsDoubleChannelType
                W.IsCustom = False
                W.EnableOffsetPiles = True
                W.EnableSoldierPileEffects = True
                W.RecommendedIterfaceRC = 0.8
                W.RecommendedInterface = 0.8
                W.HasRCInterfaceOption = False
            ' IsSteelChannelType gives a channel beam with UseDoubleChannel False, which reads
            ' back as TYPE_SP_SteelSingleChannel.
            Case TYPE_SP_SteelSingleChannel
                If LangNumber = 1 Then
                    W.Describe = "Profili a C singoli con rinforzi "
                Else
                    W.Describe = "Soldier pile wall with single channel"
                End If

                W.WallType = IsSoldierPileWall
                W.PileType = TYPE_SP_SteelSingleChannel
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.SteelBeamType = IsSteelChannelType
                W.IsCustom = False
                W.EnableOffsetPiles = True
                W.EnableSoldierPileEffects = True
                W.RecommendedIterfaceRC = 0.8
                W.RecommendedInterface = 0.8
                W.HasRCInterfaceOption = False
            ' Here IsReinforcedConcrete and IsPlainConcrete are both True while UsesRebarMAT and
            ' UsesSteelMAT are False. Concrete is the only material, and no steel beam kind is
            ' set.
            Case TYPE_SP_SoilMix
                If LangNumber = 1 Then
                    W.Describe = "Pali senza armatura con rinforzi"

                Else
                    W.Describe = "Soldier pile wall with soil mix piles"
                End If
                W.UsesUnreinforcedPileConcrete = True
                W.WallType = IsSoldierPileWall
                W.PileType = TYPE_SP_SoilMix
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = False
                W.IsReinforcedConcrete = True
                W.IsPlainConcrete = True
                W.ShowConcreteEffective = False 'Not Used
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = True
                W.EnableSoldierPileEffects = True
                W.RecommendedIterfaceRC = 0.8
                W.RecommendedInterface = 0.8
                W.HasRCInterfaceOption = False
            ' IsSheetPileWall gets no section changes in PassSettingsToWall and maps back to
            ' TYPE_SheetPile whatever the other flags are. EnableSoldierPileEffects is not set
            ' here, so it stays False from the reset.
            Case TYPE_SheetPile
                If LangNumber = 1 Then
                    W.Describe = "Palancole"
                Else
                    W.Describe = "Steel sheet pile wall"

                End If
                W.WallType = IsSheetPileWall
                W.PileType = -1
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = True
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False
                W.RecommendedIterfaceRC = 0.66
                W.RecommendedInterface = 0.66
                W.HasRCInterfaceOption = False
            ' Carries the sheet pile flags with HasCorrugatedSheet True, the only preset that sets
            ' it. No steel or concrete material is enabled.
            Case TYPE_CORRUGATED_SHEET
                If LangNumber = 1 Then
                    W.Describe = "Palancole corrugated"
                Else
                    W.Describe = "Corrugated sheeting"

                End If
                W.WallType = TYPE_Secant_DoubleChannel
                W.PileType = -1
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = False
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = True
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.HasCorrugatedSheet = True
                W.IsCustom = False
                W.EnableOffsetPiles = False
                W.RecommendedIterfaceRC = 0.66
                W.RecommendedInterface = 0.66
                W.HasRCInterfaceOption = False

#Region " SECANT WALLS "
            ' Secant presets set EnableOffsetPiles False, unlike the soldier and tangent ones.
            ' Reinforcement with IsPlainConcrete False reads back as TYPE_Secant_RC.
            Case TYPE_Secant_RC
                If LangNumber = 1 Then
                    W.Describe = "Pali secanti armati"
                Else
                    W.Describe = "Secant pile wall with reinforced concrete piles"
                End If
                W.WallType = IsSecantPileWall
                W.PileType = PileOfReinforcedConcrete
                W.UsesUnreinforcedPileConcrete = False
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = True
                W.UsesRebarMAT = True
                W.UsesSteelMAT = False
                W.IsReinforcedConcrete = True
                W.IsPlainConcrete = False
                W.ShowConcreteEffective = False 'Not Used
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False
                W.RecommendedIterfaceRC = 0.8
                W.RecommendedInterface = 0.8
                W.HasRCInterfaceOption = False
            ' Same as TYPE_Secant_RC plus HasSecondaryPile True, which reaches
            ' Wall.HasReinforcedSecondaryPile. The reverse lookup does not read that flag, so such
            ' a wall comes back as TYPE_Secant_RC.
            Case TYPE_Secant_RC_Reinforced2nd
                If LangNumber = 1 Then
                    W.Describe = "Pali secanti armati"
                Else
                    W.Describe = "Secant pile wall all piles reinforced concrete"
                End If
                W.WallType = IsSecantPileWall
                W.PileType = PileOfReinforcedConcrete
                W.UsesUnreinforcedPileConcrete = False
                W.HasSecondaryPile = True
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = True
                W.UsesRebarMAT = True
                W.UsesSteelMAT = False
                W.IsReinforcedConcrete = True
                W.IsPlainConcrete = False
                W.ShowConcreteEffective = False 'Not Used
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False
                W.RecommendedIterfaceRC = 0.8
                W.RecommendedInterface = 0.8
                W.HasRCInterfaceOption = False
            Case TYPE_Secant_Hbeam
                If LangNumber = 1 Then
                    W.Describe = "Pali secanti armati con profili metallici"
                Else
                    W.Describe = "Secant pile wall with steel I beam"
                End If
                W.WallType = IsSecantPileWall
                W.UsesUnreinforcedPileConcrete = False
                W.PileType = PileOfSteelBeam_H
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.SteelBeamType = IsSteelBeamType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = True
                W.IsCustom = False
                W.EnableOffsetPiles = False
                W.RecommendedIterfaceRC = 0.8
                W.RecommendedInterface = 0.8
                W.HasRCInterfaceOption = False

            ' Sets no interface factors, so both stay at the 0.8 reset and the RC option stays
            ' False. The HSS beam reads back as TYPE_Secant_Hbeam.
            Case TYPE_SECANT_HS
                If LangNumber = 1 Then
                    W.Describe = "Pali secanti armati con profili HS metallici"
                Else
                    W.Describe = "Secant pile wall with steel rect beam (HS)"
                End If
                W.WallType = IsSecantPileWall
                W.UsesUnreinforcedPileConcrete = False
                W.PileType = PileOfSteelBeam_H
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.SteelBeamType = IsHSSsteelBeamType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = True
                W.IsCustom = False
                W.EnableOffsetPiles = False
            Case TYPE_Secant_Hbeam_Reinforced2nd
                If LangNumber = 1 Then
                    W.Describe = "Pali secanti armati con profili metallici"
                Else
                    W.Describe = "Secant pile wall w. steel I beam, + reinf. secondary piles"
                End If
                W.WallType = IsSecantPileWall
                W.UsesUnreinforcedPileConcrete = False
                W.PileType = PileOfSteelBeam_H
                W.HasSecondaryPile = True
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = True
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.SteelBeamType = IsSteelBeamType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = True
                W.IsCustom = False
                W.EnableOffsetPiles = False
            ' FillWithConcrete starts False, but EnableFillWithConcrete is True. The reverse
            ' lookup returns TYPE_Secant_Pipe for any unreinforced secant pipe without checking
            ' the fill.
            Case TYPE_Secant_Pipe
                If LangNumber = 1 Then
                    W.Describe = "  Pali secanti Micropali (con riempimento)"
                Else
                    W.Describe = "Secant pile wall with concrete filled steel pipe"
                End If
                W.WallType = IsSecantPileWall
                W.UsesUnreinforcedPileConcrete = False
                W.PileType = PileOfSteelPipe_Filled
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.SteelBeamType = IsSteelPipeType
                W.ShowFillWithConcrete = True
                W.ShowFillWithConcreteOptions = True
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = True
                W.IsCustom = False
                W.EnableOffsetPiles = False
            ' Both concrete flags are True with no rebar material, the soil mix pair. A secant
            ' wall with that pair reads back as TYPE_Secant_SoilMix.
            Case TYPE_Secant_SoilMix
                If LangNumber = 1 Then
                    W.Describe = "Pali secanti non armati "
                Else
                    W.Describe = "Secant pile wall with soil mix (unreinforced concrete)"
                End If
                W.WallType = IsSecantPileWall
                W.UsesUnreinforcedPileConcrete = True
                W.PileType = PileOfSoilMix_Plain
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = False
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = True
                W.IsPlainConcrete = True
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False
            ' Ends with IsDoubleChannelType, which becomes a channel beam with the double flag and
            ' reads back as TYPE_Secant_DoubleChannel.
            Case TYPE_Secant_DoubleChannel
                If LangNumber = 1 Then
                    W.Describe = "Pali secanti armati con profili a doppio C "
                Else
                    W.Describe = "Secant pile wall with double channels"
                End If
                W.WallType = IsSecantPileWall
                W.UsesUnreinforcedPileConcrete = False
                W.PileType = PileOfSteelDoubleChannel
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.SteelBeamType = IsSteelChannelType
                W.SteelBeamType = IsDoubleChannelType
                W.IsCustom = False
                W.EnableOffsetPiles = False
            Case TYPE_Secant_SingleChannel
                If LangNumber = 1 Then
                    W.Describe = "Pali secanti armati con profili a C singoli"
                Else
                    W.Describe = "Secant pile wall with single channel"
                End If
                W.WallType = IsSecantPileWall
                W.UsesUnreinforcedPileConcrete = False
                W.PileType = PileOfSteelSingleChannel
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.SteelBeamType = IsSteelChannelType
                W.IsCustom = False
                W.EnableOffsetPiles = False

#End Region
#Region " TANGENT PILE WALLS "
            ' The tangent presets keep EnableOffsetPiles True and set no interface factors, so
            ' each one ends with 0.8 from the reset. Their reverse mapping mirrors the secant
            ' branch with tangent codes.
            Case TYPE_Tangent_RC
                If LangNumber = 1 Then
                    W.Describe = "Pali allineati armati"
                Else
                    W.Describe = "Tangent pile wall with reinforced concrete piles"
                End If
                W.WallType = IsTangentPileWall
                W.PileType = PileOfReinforcedConcrete
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = True
                W.UsesRebarMAT = True
                W.UsesSteelMAT = False
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = True
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = True
            Case TYPE_Tangent_Hbeam
                If LangNumber = 1 Then
                    W.Describe = "Pali allineati armati con profili metallici"
                Else
                    W.Describe = "Tangent pile wall with steel I beam"
                End If
                W.WallType = IsTangentPileWall
                W.PileType = PileOfSteelBeam_H
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.SteelBeamType = IsSteelBeamType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = True
            Case TYPE_TANGENT_HS
                If LangNumber = 1 Then
                    W.Describe = "Pali allineati armati con profili HS metallici"
                Else
                    W.Describe = "Tangent pile wall with steel rect beam HS"
                End If
                W.WallType = IsTangentPileWall
                W.PileType = PileOfSteelBeam_H
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.SteelBeamType = IsHSSsteelBeamType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = True
            ' An unreinforced tangent pipe wall reads back as this code whatever the fill flag
            ' holds, even though FillWithConcrete starts False here.
            Case TYPE_Tangent_PipesConcrete
                If LangNumber = 1 Then
                    W.Describe = "Micropali (con riempimento)"
                Else
                    W.Describe = "Tangent pile wall with concrete filled steel pipe"
                End If
                W.WallType = IsTangentPileWall
                W.PileType = PileOfSteelPipe_Filled
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.SteelBeamType = IsSteelPipeType
                W.ShowFillWithConcrete = True
                W.ShowFillWithConcreteOptions = True
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = True
                W.IsCustom = False
                W.EnableOffsetPiles = True
            Case TYPE_Tangent_DoubleChannels
                If LangNumber = 1 Then
                    W.Describe = "Pali allineati armati con profili a doppio C"
                Else
                    W.Describe = "Tangent pile wall with double channels"
                End If
                W.WallType = IsTangentPileWall
                W.PileType = PileOfSteelDoubleChannel
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.SteelBeamType = IsSteelChannelType
                W.SteelBeamType = IsDoubleChannelType
                W.IsCustom = False
                W.EnableOffsetPiles = True
            ' Soil mix pair again: IsReinforcedConcrete and IsPlainConcrete are True with no
            ' rebar, which reads back as TYPE_Tangent_SoilMix.
            Case TYPE_Tangent_SoilMix
                If LangNumber = 1 Then
                    W.Describe = "Pali allineati non armati"
                Else
                    W.Describe = "Tangent pile wall with soil mix (unreinforced concrete)"
                End If
                W.UsesUnreinforcedPileConcrete = True
                W.WallType = IsTangentPileWall
                W.PileType = PileOfSoilMix_Plain
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = False
                W.ShowConcreteEffective = False
                W.IsReinforcedConcrete = True 'Not Used
                W.IsPlainConcrete = True
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = True
            Case TYPE_Tangent_SingleChannel
                If LangNumber = 1 Then
                    W.Describe = "Pali allineati armati con profili a C singoli"
                Else
                    W.Describe = "Tangent pile wall with single channel"
                End If
                W.WallType = IsTangentPileWall
                W.PileType = PileOfSteelSingleChannel
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.SteelBeamType = IsSteelChannelType
                W.IsCustom = False
                W.EnableOffsetPiles = True
#End Region
#Region " Diaphragm wall "
            ' With a rectangular section, PassSettingsToWall sets the web width equal to the
            ' flange width. The two T presets below differ from this one only in
            ' ConcreteSectionType and text, and the reverse lookup returns TYPE_Diaphragm_RECT for
            ' all three.
            Case TYPE_Diaphragm_RECT
                If LangNumber = 1 Then
                    W.Describe = "Diaframmi "
                Else
                    W.Describe = "Diaphragm wall (slurry wall US)"
                End If
                W.WallType = IsDiaphragmWall
                W.PileType = PileOfReinforcedConcrete
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = True
                W.UsesRebarMAT = True
                W.UsesSteelMAT = False
                W.ShowConcreteEffective = False
                W.IsReinforcedConcrete = True
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Rectangular
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False
            ' The T_beam section makes PassSettingsToWall cap Tw at 0.9 times Bf instead of
            ' copying Bf.
            Case TYPE_Diaphragm_Tsection
                If LangNumber = 1 Then
                    W.Describe = "T-Diaframmi "
                Else
                    W.Describe = "T-Diaphragm wall (slurry wall US)"
                End If
                W.WallType = IsDiaphragmWall
                W.PileType = PileOfReinforcedConcrete
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = True
                W.UsesRebarMAT = True
                W.UsesSteelMAT = False
                W.ShowConcreteEffective = False
                W.IsReinforcedConcrete = True
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_T_beam
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False
            ' Reversed_T_beam takes the same capped-web branch as T_beam in PassSettingsToWall.
            Case TYPE_Diaphragm_TsectionInverted
                If LangNumber = 1 Then
                    W.Describe = "T-Diaframmi (reverso)"
                Else
                    W.Describe = "T-Diaphragm wall - inverted (slurry wall US)"
                End If
                W.WallType = IsDiaphragmWall
                W.PileType = PileOfReinforcedConcrete
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = True
                W.UsesRebarMAT = True
                W.UsesSteelMAT = False
                W.ShowConcreteEffective = False
                W.IsReinforcedConcrete = True
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Reversed_T_beam
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False
#End Region
#Region "  SOLDIER PILE TANGENT CONCRETE PANEL "
            ' The SPTC presets use IsSoldierPileTangentPanel, for which PassSettingsToWall changes
            ' no section data. The reverse lookup chooses among the SPTC codes by beam kind only.
            Case TYPE_SPTC_Hbeam
                If LangNumber = 1 Then
                    W.Describe = "Paratie SPTC con profili metallici"
                Else
                    W.Describe = "SPTC wall with steel I beam"
                End If
                W.WallType = IsSoldierPileTangentPanel
                W.PileType = PileOfSteelBeam_H
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.SteelBeamType = IsSteelBeamType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False
            ' The only SPTC preset with FillWithConcrete and EnableOffsetPiles True. A pipe beam
            ' reads back as TYPE_SPTC_PIPES.
            Case TYPE_SPTC_PIPES
                If LangNumber = 1 Then
                    W.Describe = "Paratie SPTC con micropali (con riempimento)"
                Else
                    W.Describe = "SPTC wall with steel pipe filled with concrete"
                End If
                W.WallType = IsSoldierPileTangentPanel
                W.PileType = PileOfSteelPipe_Filled
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.SteelBeamType = IsSteelPipeType
                W.ShowFillWithConcrete = True
                W.ShowFillWithConcreteOptions = True
                W.FillWithConcrete = True
                W.EnableFillWithConcrete = True
                W.IsCustom = False
                W.EnableOffsetPiles = True
            ' IsDoubleChannelType becomes a channel beam with the double flag, which reads back as
            ' TYPE_SPTC_DoubleChannels.
            Case TYPE_SPTC_DoubleChannels
                If LangNumber = 1 Then
                    W.Describe = " Paratie SPTC con profili a doppio C"
                Else
                    W.Describe = "SPTC with double channels"
                End If
                W.WallType = IsSoldierPileTangentPanel
                W.PileType = PileOfSteelDoubleChannel
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.SteelBeamType = IsDoubleChannelType
                W.IsCustom = False
                W.EnableOffsetPiles = False

            ' Code 47, with IsDoubleHType and a rectangular section. Double H maps to a profile
            ' beam, which is not a channel or a pipe, so such a wall reads back as
            ' TYPE_SPTC_Hbeam.
            Case TYPE_SPTC_DoubleBeams
                If LangNumber = 1 Then
                    W.Describe = " Paratie SPTC con profili a doppio H"
                Else
                    W.Describe = "SPTC with double H beams"
                End If
                W.WallType = IsSoldierPileTangentPanel
                W.PileType = PileOfSteelDoubleChannel
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Rectangular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.SteelBeamType = IsDoubleHType
                W.IsCustom = False
                W.EnableOffsetPiles = False
            Case TYPE_SPTC_SingleChannels
                If LangNumber = 1 Then
                    W.Describe = "Paratie SPTC con profili a C singoli"
                Else
                    W.Describe = "SPTC wall with single channel"
                End If
                W.WallType = IsSoldierPileTangentPanel
                W.PileType = PileOfSteelSingleChannel
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.SteelBeamType = IsSteelChannelType
                W.IsCustom = False
                W.EnableOffsetPiles = False
#End Region
            ' No material is enabled. The wall is marked by WallType IsCustomWall, which the
            ' reverse lookup maps to TYPE_Custom.
            Case TYPE_Custom
                If LangNumber = 1 Then
                    W.Describe = "Paratia personalizzata"
                Else
                    W.Describe = "Custom wall - user defined"
                End If
                W.WallType = IsCustomWall
                W.PileType = -1
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = False
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False
                W.RecommendedIterfaceRC = 0.66
                W.RecommendedInterface = 0.66
                W.HasRCInterfaceOption = False

            ' The combined sheet pile presets store WallType 8 as a literal. PassSettingsToWall
            ' has an empty case for 8, and the reverse lookup has none, so it returns 0 for them.
            ' IsCombinedSheetPileWall is True only in these four cases.
            Case TYPE_Combined_SheetPile_SingleH
                If LangNumber = 1 Then
                    W.Describe = "Palancole combinate"
                Else
                    W.Describe = "Combined sheet pile wall, single king pile"
                End If
                W.WallType = 8
                W.PileType = PileOfSteelBeam_H
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular

                W.IsSheetPile = True
                W.UsesSteelBeam = True
                W.SteelBeamType = IsSteelBeamType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False

                W.IsCombinedSheetPileWall = True

                W.RecommendedIterfaceRC = 0.66
                W.RecommendedInterface = 0.66
                W.HasRCInterfaceOption = False
            ' SteelBeamType is overwritten below and ends as IsDoubleHType: a profile beam with
            ' UseDoubleChannel True.
            Case TYPE_Combined_SheetPile_DoubleH
                If LangNumber = 1 Then
                    W.Describe = "Palancole combinate"
                Else
                    W.Describe = "Combined sheet pile wall with double king piles"
                End If
                W.WallType = 8
                W.PileType = PileOfSteelBeam_H
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular

                W.IsSheetPile = True
                W.UsesSteelBeam = True
                W.SteelBeamType = IsSteelBeamType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.SteelBeamType = IsDoubleHType
                W.IsCustom = False
                W.EnableOffsetPiles = False

                W.IsCombinedSheetPileWall = True

                W.RecommendedIterfaceRC = 0.66
                W.RecommendedInterface = 0.66
                W.HasRCInterfaceOption = False

            ' Pipe king piles: IsSteelPipeType gives Beam.Type SteelBeamType_Pipe, while PileType
            ' holds PileOfSteelDoubleChannel.
            Case TYPE_Combined_SheetPile_Pipes
                If LangNumber = 1 Then
                    W.Describe = "Palancole combinate"
                Else
                    W.Describe = "Combined sheet pile wall with pipe king piles"
                End If
                W.WallType = 8
                W.PileType = PileOfSteelDoubleChannel
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular

                W.IsSheetPile = True
                W.UsesSteelBeam = True
                W.SteelBeamType = IsSteelPipeType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False

                W.IsCombinedSheetPileWall = True
                W.RecommendedIterfaceRC = 0.66
                W.RecommendedInterface = 0.66
                W.HasRCInterfaceOption = False

            ' The only combined preset with rebar and reinforced concrete on, so
            ' Wall.UseReinforcement is True. Because WallType is 8, PassSettingsToWall runs no
            ' bar-width step for it.
            Case TYPE_Combined_SheetPile_PipeFilledConcrete
                If LangNumber = 1 Then
                    W.Describe = "Palancole combinate"
                Else
                    W.Describe = "Combined sheet pile wall with RC pipe king piles"
                End If
                W.WallType = 8
                W.PileType = PileOfSteelPipe_Filled

                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = True
                W.UsesRebarMAT = True
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = True
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = True
                W.UsesSteelBeam = True
                W.SteelBeamType = IsSteelPipeType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False

                W.IsCombinedSheetPileWall = True
                W.RecommendedIterfaceRC = 0.66
                W.RecommendedInterface = 0.66
                W.HasRCInterfaceOption = False

            ' The box sheet presets store WallType 9, which has no case in PassSettingsToWall or
            ' in the reverse lookup. IsSheetPile and UsesSteelBeam are False, yet SteelBeamType
            ' IsSteelPipeType still sets Beam.Type to SteelBeamType_Pipe in PassSettingsToWall.
            Case TYPE_SheetPiles_BoxZ
                If LangNumber = 1 Then
                    W.Describe = "Palancole box z"
                Else
                    W.Describe = "Z shape box sheet piles"
                End If
                W.WallType = 9
                W.PileType = PileOfSteelDoubleChannel
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular

                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.SteelBeamType = IsSteelPipeType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False

                W.IsCombinedSheetPileWall = False
                W.IsBoxSheet = True
                W.RecommendedIterfaceRC = 0.66
                W.RecommendedInterface = 0.66
                W.HasRCInterfaceOption = False

            Case TYPE_SheetPiles_DoubleBoxU
                If LangNumber = 1 Then
                    W.Describe = "Palancole doppio U"
                Else
                    W.Describe = "Double U box sheet piles"
                End If
                W.WallType = 9
                W.PileType = PileOfSteelDoubleChannel

                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular

                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.SteelBeamType = IsSteelPipeType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False

                W.IsCombinedSheetPileWall = False
                W.IsBoxSheet = True

                W.RecommendedIterfaceRC = 0.66
                W.RecommendedInterface = 0.66
                W.HasRCInterfaceOption = False

            ' Timber presets set UsesTimberMAT and turn off concrete and steel. SteelBeamType
            ' stays NoSteelBeam, so PassSettingsToWall leaves Beam.Type as the Wall had it. The
            ' unreinforced soldier branch of the reverse lookup then decides from that existing
            ' Beam.Type.
            Case TYPE_SP_TimberPile
                W.Describe = "Timber pile soldier pile wall"
                W.WallType = IsSoldierPileWall
                W.PileType = PileOfTimberPile
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = False
                W.UsesTimberMAT = True
                W.ShowConcreteEffective = False
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = True
                W.EnableSoldierPileEffects = True
                W.RecommendedIterfaceRC = 0.5
                W.RecommendedInterface = 0.5
                W.HasRCInterfaceOption = False
            ' Timber sheeting: timber material only, with offset piles and soldier pile effects
            ' off and 0.5 interface factors.
            Case Type_SheetTimber
                W.Describe = "Timber sheet pile"
                W.WallType = TYPE_Secant_Pipe
                W.PileType = PileOfTimberPile
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = False
                W.UsesTimberMAT = True
                W.ShowConcreteEffective = False
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False
                W.EnableSoldierPileEffects = False
                W.RecommendedIterfaceRC = 0.5
                W.RecommendedInterface = 0.5
                W.HasRCInterfaceOption = False
            ' Steel material only, with no beam kind, so Beam.Type is left as it was on the Wall.
            Case TYPE_STEELPLATE
                W.Describe = "Steel plate"
                W.WallType = TYPE_Secant_Pipe
                W.PileType = PileOfReinforcedConcrete
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.UsesTimberMAT = False
                W.ShowConcreteEffective = False
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False
                W.EnableSoldierPileEffects = False
                W.RecommendedIterfaceRC = 0.5
                W.RecommendedInterface = 0.5
                W.HasRCInterfaceOption = False
            ' The only preset that sets IsVinylSheet. SetWallType does not reset that flag, so the
            ' other entries have it False only because each one is a new object.
            Case TYPE_SheetVinyl
                W.Describe = "Vinyl sheet pile"
                W.WallType = TYPE_Secant_SoilMix
                W.PileType = PileOfReinforcedConcrete
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = False
                W.UsesTimberMAT = False
                W.IsVinylSheet = True
                W.ShowConcreteEffective = False
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = True
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = False
                W.EnableSoldierPileEffects = False
                W.RecommendedIterfaceRC = 0.5
                W.RecommendedInterface = 0.5
                W.HasRCInterfaceOption = False
            ' Same as TYPE_SP_TimberPile except for a rectangular section, which
            ' PassSettingsToWall writes to each diaphragm element.
            Case TYPE_SP_TimberRect
                W.Describe = "Timber pile soldier pile wall"
                W.WallType = IsSoldierPileWall
                W.PileType = PileOfTimberPile
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = False
                W.UsesTimberMAT = True
                W.ShowConcreteEffective = False
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Rectangular
                W.IsSheetPile = False
                W.UsesSteelBeam = False
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.IsCustom = False
                W.EnableOffsetPiles = True
                W.EnableSoldierPileEffects = True
                W.RecommendedIterfaceRC = 0.5
                W.RecommendedInterface = 0.5
                W.HasRCInterfaceOption = False

            ' IsDoubleHType maps to a profile beam with UseDoubleChannel True. The reverse lookup
            ' sees a non-channel beam and returns TYPE_SP_SteelBeam_H. The factors are 0.8 for RC
            ' and 0.5 otherwise, but HasRCInterfaceOption is False, so ReturnInterfaceR returns
            ' 0.5.
            Case TYPE_SP_DOUBLE_H_BEAM
                If LangNumber = 1 Then
                    W.Describe = "Profili a doppio H con rinforzi"
                Else
                    W.Describe = "Soldier pile wall with double H beams"
                End If
                W.WallType = IsSoldierPileWall
                W.PileType = TYPE_SP_SteelDoubleChannel
                W.UsesConcreteMAT = False
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = False 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = False
                W.SteelBeamType = IsDoubleHType
                W.IsCustom = False
                W.EnableOffsetPiles = True
                W.EnableSoldierPileEffects = True
                W.RecommendedIterfaceRC = 0.8
                W.RecommendedInterface = 0.5
                W.HasRCInterfaceOption = False

            ' Double H in a secant wall with no reinforcement reads back as TYPE_Secant_Hbeam
            ' through the non-channel branch.
            Case TYPE_SECANT_DOUBLE_H_BEAM

                If LangNumber = 1 Then
                    W.Describe = "Pali secanti armati con 2 profili metallici"
                Else
                    W.Describe = "Secant pile wall with double steel I beam"
                End If
                W.WallType = IsSecantPileWall
                W.UsesUnreinforcedPileConcrete = False
                W.PileType = PileOfSteelBeam_H
                W.UsesConcreteMAT = True
                W.ShowConcreteTAB = False
                W.UsesRebarMAT = False
                W.UsesSteelMAT = True
                W.ShowConcreteEffective = True 'Not Used
                W.IsReinforcedConcrete = False
                W.IsPlainConcrete = False
                W.ConcreteSectionType = ConcSection_Type_Circular
                W.IsSheetPile = False
                W.UsesSteelBeam = True
                W.SteelBeamType = IsDoubleHType
                W.ShowFillWithConcrete = False
                W.ShowFillWithConcreteOptions = False
                W.FillWithConcrete = False
                W.EnableFillWithConcrete = True
                W.IsCustom = False
                W.EnableOffsetPiles = False
                W.RecommendedIterfaceRC = 0.8
                W.RecommendedInterface = 0.8
                W.HasRCInterfaceOption = False
        End Select

    End Sub
    ''' <summary>
    ''' Copies this preset onto W in a fixed order: codes and concrete flags first, then the beam
    ''' kind, then every diaphragm element's section type, and last the width and section updates
    ''' chosen by W.WallType. The pile and diaphragm branches read W.Diaphragm(0), so they need at
    ''' least one element.
    ''' </summary>
    Sub PassSettingsToWall(ByRef W As Wall, ByRef MyI As ProjectInformation)
        ' WallType and PileType are copied as stored, including the literals 8 and 9 and -1 for no
        ' pile.
        W.WallType = Me.WallType
        W.PileType = Me.PileType
        ' UseReinforcement is True when either UsesRebarMAT or IsReinforcedConcrete is set, so the
        ' soil mix entries, which set only IsReinforcedConcrete, also give a wall with
        ' reinforcement and take the W.W step below.
        W.UseReinforcement = UsesRebarMAT Or IsReinforcedConcrete
        W.UsePlainConcrete = IsPlainConcrete
        W.HasReinforcedSecondaryPile = HasSecondaryPile
        ' Cleared before the Select so that presets without a double beam end with the flag False.
        ' Beam.Type gets no such reset and keeps the Wall's value for NoSteelBeam.
        W.UseDoubleChannel = False
        Select Case Me.SteelBeamType
            Case WallTypeClass.NoSteelBeam

            Case WallTypeClass.IsSteelBeamType
                W.Beam.Type = SteelBeamType_Profile
                W.UseDoubleChannel = False

            Case WallTypeClass.IsSteelChannelType
                W.Beam.Type = SteelBeamType_Channel
                W.UseDoubleChannel = False
                W.Beam.Type = SteelBeamType_Channel

            Case WallTypeClass.IsDoubleChannelType
                W.Beam.Type = SteelBeamType_Channel
                W.UseDoubleChannel = True
                W.Beam.Type = SteelBeamType_Channel

            Case WallTypeClass.IsSteelPipeType
                W.Beam.Type = SteelBeamType_Pipe
                W.UseDoubleChannel = False

            Case WallTypeClass.IsHSSsteelBeamType
                W.Beam.Type = SteelBeamType_HSS
                W.UseDoubleChannel = False
                W.Beam.Type = SteelBeamType_HSS
            ' Double H and double channel share UseDoubleChannel and are told apart only by
            ' Beam.Type (profile versus channel).
            Case WallTypeClass.IsDoubleHType
                W.Beam.Type = SteelBeamType_Profile
                W.UseDoubleChannel = True
        End Select
        ' The reverse lookup reads this flag only for soldier pile pipes.
        W.FillWConcrete = Me.FillWithConcrete

        ' Stamps the preset's section shape on each diaphragm element. The loop is skipped when W
        ' has no Diaphragm array, but the branches below still index element 0.
        If W.Diaphragm IsNot Nothing Then
            Dim I As Integer
            Dim MX As Integer = W.Diaphragm.GetUpperBound(0)
            For I = 0 To MX
                W.Diaphragm(I).Type = Me.ConcreteSectionType
            Next
        End If

        Select Case W.WallType
            ' Unlike the diaphragm case, no section update follows here. Unreinforced steel beam
            ' piles keep their existing W.W.
            Case IsSoldierPileWall, IsSecantPileWall, IsTangentPileWall
                'THESE WALLS USE DIAPHRAGM TO DESCRIBE THE PILE
                If W.UseReinforcement Then
                    'There is reinforcement, saves the position of the bars because these 
                    'walls inputs the reinforcemnt as bars
                    W.W = Math.Round(W.Diaphragm(0).H * MyI.ConvDX, 2)
                End If
            ' Sheet pile walls keep their section data unchanged.
            Case IsSheetPileWall


            Case IsDiaphragmWall
                ' Diaphragm walls always get W.W from the first element's H times MyI.ConvDX,
                ' rounded to 2 decimals; for example, H 0.8 with ConvDX 1 gives 0.8. This value
                ' then feeds the section update below.
                W.W = Math.Round(W.Diaphragm(0).H * MyI.ConvDX, 2)
                ' T and reversed T sections keep their web width, capped at 90 percent of the
                ' flange: Bf 1.2 with Tw 1.5 gives Tw 1.08, while Tw 0.6 stays 0.6. All other
                ' section codes copy Bf into Tw.
                If Me.ConcreteSectionType = ConcSection_Type_T_beam Or Me.ConcreteSectionType = ConcSection_Type_Reversed_T_beam Then
                    'ADJUST TW
                    W.Diaphragm(0).Tw = Math.Min(W.Diaphragm(0).Bf * 0.9, W.Diaphragm(0).Tw)
                    ' Recomputes the section from W.W and W.S after Tw has been set. Both branches
                    ' make this call after the Tw step, so the new width is used. Only element 0
                    ' is updated.
                    W.Diaphragm(0).Update_Section_PropertiesWall(W.W, W.S, True, MyI)
                Else
                    'Helps convert from rectangular section to the right section in program
                    W.Diaphragm(0).Tw = W.Diaphragm(0).Bf
                    W.Diaphragm(0).Update_Section_PropertiesWall(W.W, W.S, True, MyI)
                End If
            ' SPTC walls and WallType 8 pass through with no section change.
            Case IsSoldierPileTangentPanel
                'DO NOTHING
            Case 8

        End Select
        ' Caps the channel offset. When it exceeds W.S times MyI.ConvLD, it is reset to twice the
        ' first tieback's Dfix, rounded to one decimal place fewer than GeneralInfo.RoundDX; for
        ' example, Dfix 0.25 with RoundDX 3 gives 0.5. This reads the global Project3D, so
        ' Tiebacks needs an element whenever the cap applies.
        If W.ChannelOffset > W.S * MyI.ConvLD Then W.ChannelOffset = Math.Round(Project3D.Tiebacks(0).Dfix * 2.0, Project3D.GeneralInfo.RoundDX - 1)
    End Sub
    ''' <summary>
    ''' Does the reverse of PassSettingsToWall: picks a TYPE_ code from MyW.WallType, then the
    ''' reinforcement flags, then the beam kind. It returns only the basic codes, so HSS, double H,
    ''' T diaphragm, rectangular, secondary-pile and similar presets come back as a related basic
    ''' code. A WallType with no case gives 0, the default value of the function result.
    ''' </summary>
    Function DetermineWallTypeClassInteger(ByRef MyW As Wall) As Integer

        Select Case MyW.WallType
            ' The soldier branch checks UseReinforcement first, so a reinforced wall never reaches
            ' the beam branches even if it also has a steel beam.
            Case IsSoldierPileWall
                ' The soil mix results need UseReinforcement and UsePlainConcrete both True.
                ' PassSettingsToWall sets UseReinforcement from UsesRebarMAT or IsReinforcedConcrete.
                If MyW.UseReinforcement Then
                    'Has Reinforcement
                    If MyW.UsePlainConcrete = False Then

                        DetermineWallTypeClassInteger = TYPE_SP_ReinforcedConcrete
                    Else
                        DetermineWallTypeClassInteger = TYPE_SP_SoilMix
                    End If
                Else
                    'DOES NOT HAVE REINFORCEMENT

                    If MyW.Beam.Type = SteelBeamType_Pipe Then
                        ' Only soldier pile pipes look at FillWConcrete: True gives
                        ' TYPE_SP_SteelPile_Concrete (3), and False gives TYPE_SP_SteelPipe_Empty
                        ' (2).
                        If MyW.FillWConcrete Then
                            DetermineWallTypeClassInteger = TYPE_SP_SteelPile_Concrete
                        Else
                            DetermineWallTypeClassInteger = TYPE_SP_SteelPipe_Empty
                        End If
                    ElseIf MyW.Beam.Type = SteelBeamType_Channel Then

                        If MyW.UseDoubleChannel Then
                            DetermineWallTypeClassInteger = TYPE_SP_SteelDoubleChannel
                        Else
                            DetermineWallTypeClassInteger = TYPE_SP_SteelSingleChannel
                        End If
                    Else
                        ' Any other beam kind falls through to here, including
                        ' SteelBeamType_Profile and SteelBeamType_HSS. HS and double H soldier
                        ' walls therefore read back as TYPE_SP_SteelBeam_H.
                        DetermineWallTypeClassInteger = TYPE_SP_SteelBeam_H
                    End If
                End If
            ' Every sheet pile wall maps to the one steel sheet pile code, whatever its other
            ' flags.
            Case IsSheetPileWall
                DetermineWallTypeClassInteger = TYPE_SheetPile
            Case IsSecantPileWall
                If MyW.UseReinforcement Then
                    'Has Reinforcement
                    If MyW.UsePlainConcrete = False Then
                        DetermineWallTypeClassInteger = TYPE_Secant_RC
                    Else
                        DetermineWallTypeClassInteger = TYPE_Secant_SoilMix
                    End If
                Else
                    'DOES NOT HAVE REINFORCEMENT
                    If MyW.Beam.Type = SteelBeamType_Pipe Then
                        ' Secant pipes ignore FillWConcrete and always give TYPE_Secant_Pipe.
                        DetermineWallTypeClassInteger = TYPE_Secant_Pipe
                    ElseIf MyW.Beam.Type = SteelBeamType_Channel Then
                        If MyW.UseDoubleChannel Then
                            DetermineWallTypeClassInteger = TYPE_Secant_DoubleChannel
                        Else
                            DetermineWallTypeClassInteger = TYPE_Secant_SingleChannel
                        End If
                    Else
                        DetermineWallTypeClassInteger = TYPE_Secant_Hbeam
                    End If
                End If
            Case IsTangentPileWall
                If MyW.UseReinforcement Then
                    'Has Reinforcement
                    If MyW.UsePlainConcrete = False Then

                        DetermineWallTypeClassInteger = TYPE_Tangent_RC
                    Else
                        DetermineWallTypeClassInteger = TYPE_Tangent_SoilMix
                    End If
                Else
                    'DOES NOT HAVE REINFORCEMENT
                    If MyW.Beam.Type = SteelBeamType_Pipe Then

                        ' Tangent pipes map to the concrete-filled code whatever FillWConcrete
                        ' holds.
                        DetermineWallTypeClassInteger = TYPE_Tangent_PipesConcrete
                    ElseIf MyW.Beam.Type = SteelBeamType_Channel Then

                        If MyW.UseDoubleChannel Then
                            DetermineWallTypeClassInteger = TYPE_Tangent_DoubleChannels
                        Else
                            DetermineWallTypeClassInteger = TYPE_Tangent_SingleChannel
                        End If
                    Else
                        DetermineWallTypeClassInteger = TYPE_Tangent_Hbeam
                    End If
                End If

            Case IsDiaphragmWall
                ' All three diaphragm section shapes return the rectangular code, because this
                ' branch does not read the section type.
                DetermineWallTypeClassInteger = TYPE_Diaphragm_RECT
            Case IsSoldierPileTangentPanel
                ' SPTC walls skip the reinforcement test and go straight to the beam kind.
                If MyW.Beam.Type = SteelBeamType_Pipe Then
                    DetermineWallTypeClassInteger = TYPE_SPTC_PIPES
                ElseIf MyW.Beam.Type = SteelBeamType_Channel Then
                    If MyW.UseDoubleChannel Then
                        DetermineWallTypeClassInteger = TYPE_SPTC_DoubleChannels

                    Else

                        DetermineWallTypeClassInteger = TYPE_SPTC_SingleChannels
                    End If
                Else
                    ' Profile and HSS beams, and double H with its double flag, all map to
                    ' TYPE_SPTC_Hbeam.
                    DetermineWallTypeClassInteger = TYPE_SPTC_Hbeam

                End If
            Case IsCustomWall
                DetermineWallTypeClassInteger = TYPE_Custom
            ' Case 7, and any WallType without a case (such as the 8 and 9 stored by the combined
            ' and box sheet presets), assigns nothing, so the function returns 0.
            Case 7

        End Select
    End Function
    Function IsSteelBeam() As Boolean
        If Me.SteelBeamType = IsSteelBeamType Or Me.SteelBeamType = IsDoubleChannelType Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' True only for the pipe code; every other code, including NoSteelBeam, gives False.
    ''' </summary>
    Function IsSteelPipe() As Boolean
        If Me.SteelBeamType = IsSteelPipeType Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' True for single and double channels. Double H (code 6) is not counted as a channel here,
    ''' although PassSettingsToWall gives it the double flag.
    ''' </summary>
    Function IsSteelChannel() As Boolean
        If Me.SteelBeamType = IsSteelChannelType Or Me.SteelBeamType = IsDoubleChannelType Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' True only for code 4. Double H shares UseDoubleChannel on the Wall but is excluded here.
    ''' </summary>
    Function IsDoubleSteelChannel() As Boolean
        If Me.SteelBeamType = IsDoubleChannelType Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' True only for code 5, the HSS presets.
    ''' </summary>
    Function IsHSSsteelBeam() As Boolean
        If Me.SteelBeamType = IsHSSsteelBeamType Then
            Return True
        Else
            Return False
        End If
    End Function
    'This function returns the Interface to be used for strength checks of the wall in the program
    'if you have diameters greater than diameter beam value then a different n factor is used
    Public Function ReturnInterfaceR(ByRef DiamWallDX As Double, ByRef BeamsizeDX As Double, ByRef iROUND As Integer) As Double
        ' Presets without the RC option return RecommendedInterface at once, without comparing
        ' sizes.
        If HasRCInterfaceOption = False Then Return RecommendedInterface
        ' Both sizes are rounded to iROUND decimals before the comparison, so nearly equal values
        ' count as equal and give RecommendedInterface. For TYPE_SP_SteelBeam_H with iROUND 2, a
        ' wall diameter of 0.61 against a beam size of 0.30 gives 0.8, while 0.304 against 0.3
        ' gives 0.66.
        If Math.Round(DiamWallDX, iROUND) > Math.Round(BeamsizeDX, iROUND) Then Return RecommendedIterfaceRC Else Return RecommendedInterface
    End Function
    ''' <summary>
    ''' Returns the constant's own name as text for any code from 0 to 48, and "Unknown Type" for
    ''' any other value. It is Shared, so it needs no instance and no built table, and unlike
    ''' Describe it does not depend on LangNumber.
    ''' </summary>
    Public Shared Function GetTypeDescription(ByVal MyType As Integer) As String

        Select Case MyType
            Case TYPE_SP_ReinforcedConcrete : Return "TYPE_SP_ReinforcedConcrete"
            Case TYPE_SP_SteelBeam_H : Return "TYPE_SP_SteelBeam_H"
            Case TYPE_SP_SteelPipe_Empty : Return "TYPE_SP_SteelPipe_Empty"
            Case TYPE_SP_SteelPile_Concrete : Return "TYPE_SP_SteelPile_Concrete"
            Case TYPE_SP_SteelDoubleChannel : Return "TYPE_SP_SteelDoubleChannel"
            Case TYPE_SP_SteelSingleChannel : Return "TYPE_SP_SteelSingleChannel"
            Case TYPE_SP_SoilMix : Return "TYPE_SP_SoilMix"

            Case TYPE_SheetPile : Return "TYPE_SheetPile"

            Case TYPE_Secant_RC : Return "TYPE_Secant_RC"
            Case TYPE_Secant_Hbeam : Return "TYPE_Secant_Hbeam"
            Case TYPE_Secant_Pipe : Return "TYPE_Secant_Pipe"
            Case TYPE_Secant_SoilMix : Return "TYPE_Secant_SoilMix"
            Case TYPE_Secant_DoubleChannel : Return "TYPE_Secant_DoubleChannel"
            Case TYPE_Secant_SingleChannel : Return "TYPE_Secant_SingleChannel"

            Case TYPE_Tangent_RC : Return "TYPE_Tangent_RC"
            Case TYPE_Tangent_Hbeam : Return "TYPE_Tangent_Hbeam"
            Case TYPE_Tangent_PipesConcrete : Return "TYPE_Tangent_PipesConcrete"
            Case TYPE_Tangent_DoubleChannels : Return "TYPE_Tangent_DoubleChannels"
            Case TYPE_Tangent_SoilMix : Return "TYPE_Tangent_SoilMix"
            Case TYPE_Tangent_SingleChannel : Return "TYPE_Tangent_SingleChannel"

            Case TYPE_Diaphragm_RECT : Return "TYPE_Diaphragm_RECT"
            Case TYPE_SPTC_Hbeam : Return "TYPE_SPTC_Hbeam"
            Case TYPE_SPTC_PIPES : Return "TYPE_SPTC_PIPES"
            Case TYPE_SPTC_DoubleChannels : Return "TYPE_SPTC_DoubleChannels"
            Case TYPE_SPTC_SingleChannels : Return "TYPE_SPTC_SingleChannels"
            Case TYPE_SPTC_DoubleBeams : Return "TYPE_SPTC_DoubleBeams"
            Case TYPE_Custom : Return "TYPE_Custom"
            Case TYPE_Combined_SheetPile_SingleH : Return "TYPE_Combined_SheetPile_SingleH"
            Case TYPE_Combined_SheetPile_DoubleH : Return "TYPE_Combined_SheetPile_DoubleH"
            Case TYPE_Combined_SheetPile_Pipes : Return "TYPE_Combined_SheetPile_Pipes"
            Case TYPE_Combined_SheetPile_PipeFilledConcrete : Return "TYPE_Combined_SheetPile_PipeFilledConcrete"
            Case TYPE_Diaphragm_Tsection : Return "TYPE_Diaphragm_Tsection"
            Case TYPE_Diaphragm_TsectionInverted : Return "TYPE_Diaphragm_TsectionInverted"
            Case TYPE_SheetPiles_BoxZ : Return "TYPE_SheetPiles_BoxZ"
            Case TYPE_SheetPiles_DoubleBoxU : Return "TYPE_SheetPiles_DoubleBoxU"
            Case TYPE_SP_TimberPile : Return "TYPE_SP_TimberPile"

            Case TYPE_Secant_RC_Reinforced2nd : Return "TYPE_Secant_RC_Reinforced2nd"
            Case TYPE_Secant_Hbeam_Reinforced2nd : Return "TYPE_Secant_Hbeam_Reinforced2nd"

            Case TYPE_SP_HS : Return "TYPE_SP_HS"
            Case TYPE_SECANT_HS : Return "TYPE_SECANT_HS"
            Case TYPE_TANGENT_HS : Return "TYPE_TANGENT_HS"

            Case Type_SheetTimber : Return "Type_SheetTimber"
            Case TYPE_SP_RECT : Return "TYPE_SP_RECT"

            Case TYPE_SheetVinyl : Return "TYPE_SheetVinyl"
            Case TYPE_SP_TimberRect : Return "TYPE_SP_TimberRect"
            Case TYPE_SP_DOUBLE_H_BEAM : Return "TYPE_SP_DOUBLE_H_BEAM"
            Case TYPE_SECANT_DOUBLE_H_BEAM : Return "TYPE_SECANT_DOUBLE_H_BEAM"

            Case TYPE_CORRUGATED_SHEET : Return "TYPE_CORRUGATED_SHEET"

            Case TYPE_STEELPLATE : Return "TYPE_STEELPLATE"

            Case Else : Return "Unknown Type"
        End Select

    End Function


End Class
End Module
End Namespace
