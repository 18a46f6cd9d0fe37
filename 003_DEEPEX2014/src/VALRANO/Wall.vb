Imports DEEPEX2014.MOD_XML
Imports DEEPEX2014.MOD_SoilMaterial
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_CriticalZones_v2
Imports DEEPEX2014.MOD_ConcreteSections
Imports System.Xml
Imports DEEPEX2014.MOD_Lagging
Imports DEEPEX2014.MOD_FlexuralPileSections
Imports DEEPEX2014.MOD_BoxSheetPiles
Imports DEEPEX2014.MOD_VinylSheetPiles
Imports DEEPEX2014.MOD_Timber_Materials
Imports DEEPEX2014.MOD_GFRP_Material
Imports DEEPEX2014.MOD_CorrugatedSheeting

Namespace DEEPEX2014
Partial Module MOD_Walls

    Partial Public Class Wall

        'Determine type of wall (sheet pile, soldier pile, slurry etc.)


        'In case the wall is a pipe pile based wall, this shows the type of pipe used

        'If true, pipe or H pile used as soldier piles


        'Defines the spacing between pile rows

        'Pile diameter

        'Defines the spacing between consecutive piles

        'If true, then pipes are reinforced

        'Defines the section of sheet pile wall

        'Steel beam section for Soldier pile and slurry wall

        'Defines if a steel hollow beam is used

        'Defines the offset of the I section when coupled channels are used to form the equivalent I section

        'Defines the cross section of the concrete diaphragm

        'If true, a multiple slab section will be used

        'Defines the layout of multiple slabs

        'Defines the concrete class of the concrete wall

        'Defines the steel properties of the steel wall / pile

        'Defines the concrete class of the plain concrete filler material

        'If true, then TP is used

        'Defines the specific weight of reinforces concrete & steel

        'Defines the material index of the reinforced concrete material

        'Defines the material index of the steel material


        'Defines if GFRP material is used for diaphragms

        'Vertical spacing of props

        'Passive side in contact with empty space (H or A<1)

        'Active side in contact with soil

        'Empty space on water side (when water side in contact with soil)

        'Defines custom numbers for the wall

        'If true, the program ignores clay material when estimating MD

        'Xm multiplier for the full static water load on active side of an individual wall

        'If true, concrete is to be used instead of mortar

        'Defines pipe wall thickness reduction to account for tolerances
        'e.g. t_effective = t_nominal - ThreadReduce

        'If true, then threaded piles are considered

        'Defines the type of lagging
        'Lag type = 0 no lagging
        'Lag type = 1 timber lagging

        'Defines the position of the lagging
        '0 .. active side
        '1 .. passive side

        'Defines the index of timber/conc material

        'Defines the ratio Eeffective / Ecnominal for the reinforced concrete pile/wall section

        'Defines if the concrete cap is also used in the analysis for steel pipes and the moment resisted by the full section

        'Defines the unbraced length of pipe or plain concrete pile to avoid failure of section due to buckling

        'Defines if there is offset between the pile and the wall system of any type

        'Defines the offset from the line of the piles

        'If true, then the pile is assumed to behave as rigid in compare to other piles

        'Defines the stiffness factor (User defined) of the pile offset
        'Used to compensate for higher stiffness of the offset pile

        'If true, then sheet pile is used as cover to other pile section

        'Defines a combined sheet pile section (both sheet pile + main)

        'This defines specific properties for the combined sheet pile section

        'Defines analysis settings for lagging (if any)

        'If true, an empty pile is used as reinforcement

        'Defines the size of an empty pile to be inserted when secant piles are used

        'If true, then multiple empty piles are used

        'Number of empty piles to be added to the rebar section when secant piles are used
        'and Secant_EmptyPile_Different = True

        'Defines the wall thickness of a lag steel pipe

        'Defines the Fy of the pipe material of the lag

        'Defines a box sheet pile section

        'Defines if a reinforced secondary pile is used as troch connection

        'Defines the data for a secondary weak pile used as trough connection

        'Defines a Vinyl sheet pile material

        'Defines the cross section of the corrugated sheet

        'Defines the coefficient of permeability of the wall

        'Defines the mode of adoption for 3D FEM analysis

        'Defines the FEM3D for custom devices


        'Defines if the reinforcement is to be included in the calculation of rigidity of the wall section

        'Defines if the soldier pile is drilled in the soil (grouted) (e.g. caissons)

        'If true, then a filler pile is used

        ''' <summary>
        ''' Runs the per-wall check on every element of the array. The array and each element must
        ''' be set, because the loop calls into every entry.
        ''' </summary>
        Public Shared Sub PerformGFRPconsistencyChecks(ByRef w() As Wall)

            For i = 0 To w.GetUpperBound(0)
                w(i).PerformGFRPconsistencyChecks()
            Next

        End Sub

        ''' <summary>
        ''' Keeps the GFRP choice on the wall and on each of its diaphragm sections the same. The
        ''' wall's own values win over whatever the diaphragms held before.
        ''' </summary>
        Public Sub PerformGFRPconsistencyChecks()

            ' Clamps the index into 0 to GFRP_Materials.Count - 1 before it is copied to the
            ' diaphragms, so the diaphragms always get the corrected value. For example, with 4
            ' materials an index of 7 becomes 3 and -2 becomes 0. With an empty material list the
            ' result is -1.
            GFRPmatIndex = Math.Min(Math.Max(0, GFRPmatIndex), GFRP_Materials.Count - 1)

            ' Diaphragm may be Nothing, and then only the wall's index is clamped.
            If Diaphragm IsNot Nothing Then
                For i = 0 To Diaphragm.GetUpperBound(0)
                    Diaphragm(i).UseGFRP = UseGFRP
                    Diaphragm(i).GFRPmatIndex = GFRPmatIndex
                Next i

            End If


        End Sub


        ''' <summary>
        ''' Writes one element holding all walls. When WL is Nothing, only the empty element with
        ''' its ID attribute is written and there is no Number child.
        ''' </summary>
        Public Shared Sub WriteArrayToXML(ByRef wn As XmlWriter, ByRef WL() As Wall, ByRef GENNAME As String, ByRef ID As String)

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            If WL IsNot Nothing Then
                Dim i As Integer = -1
                Dim GENUB As Integer = WL.GetUpperBound(0)
                ' Number holds the upper bound, not the count. For example, 3 walls give 2, and an
                ' empty array gives -1.
                wn.WriteElementString("Number", GENUB)


                For Each rn As Wall In WL
                    ' A Nothing entry is written as a default Wall so the written IDs stay in step
                    ' with array positions. Assigning the For Each variable does not put the new
                    ' Wall into WL.
                    If rn Is Nothing Then
                        rn = New Wall
                    End If
                    ' Incremented before the write, so the IDs run 0 to GENUB and match Number.
                    i += 1
                    rn.WriteToXML(wn, "WallSection", i)
                Next
            End If

            ' Closes the element opened with GENNAME at the start, whether or not WL was Nothing.
            wn.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Writing also changes this object. An empty Tag becomes " ", and missing Lag_Settings,
        ''' MyBoxSheet and SecondaryPile are replaced with new default objects that stay on the wall
        ''' afterwards.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID1 As String)


            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID1", ID1)
            wn.WriteElementString("ID", ID)
            ' In Visual Basic this test is also true when Tag is Nothing, so the Tag element
            ' always has at least one space of content.
            If Tag = "" Then Tag = " "
            wn.WriteElementString("Tag", Tag)

            ' Created before writing so the Lag_Settings element is always present in the file.
            If Lag_Settings Is Nothing Then
                Lag_Settings = New LaggingAnalysisSettings
            End If

            Lag_Settings.WriteToXML(wn, "Lag_Settings", "opts")


            ' The child elements are written in a fixed order, and that order is the file layout.
            ' Moving a line changes where the value appears in the file.
            wn.WriteElementString("Name", Name)
            wn.WriteElementString("WallType", WallType)
            wn.WriteElementString("PileType", PileType)
            wn.WriteElementString("WallTypeClassIndex", WallTypeClassIndex)
            wn.WriteElementString("PipeIsCustom", PipeIsCustom)
            wn.WriteElementString("PipesIncludeConcreteCap", PipesIncludeConcreteCap)
            wn.WriteElementString("Lb", Lb)
            wn.WriteElementString("W", W)
            wn.WriteElementString("S", S)
            wn.WriteElementString("Swater", Swater)

            wn.WriteElementString("Fc", Fc)
            wn.WriteElementString("Econc", Econc)
            wn.WriteElementString("FyRebar", FyRebar)
            wn.WriteElementString("Esteel", Esteel)
            wn.WriteElementString("FySteel", FySteel)


            wn.WriteElementString("vP", vP)
            wn.WriteElementString("Spass", Spass)
            wn.WriteElementString("Sact", Sact)

            wn.WriteElementString("PileOffset", PileOffset)
            wn.WriteElementString("PileOffsetRigidBehavior", PileOffsetRigidBehavior)
            wn.WriteElementString("PileOffsetStiffnessFactor", PileOffsetStiffnessFactor)

            wn.WriteElementString("UsePileOffset", UsePileOffset)

            wn.WriteElementString("gSteel", gSteel)
            wn.WriteElementString("gConc", gConc)
            wn.WriteElementString("UseReinforcement", UseReinforcement)
            wn.WriteElementString("UsePlainConcrete", UsePlainConcrete)
            wn.WriteElementString("FcTP", FcTP)
            wn.WriteElementString("FillWConcrete", FillWConcrete)
            wn.WriteElementString("UseCover", UseCover)

            wn.WriteElementString("UsePipeThread", UsePipeThread)
            wn.WriteElementString("ThreadReduce", ThreadReduce)
            wn.WriteElementString("ConcreteEffectI", ConcreteEffectI)

            wn.WriteElementString("LxUnbraced_Subgrade", LxUnbraced_Subgrade)

            wn.WriteElementString("ConcMatIndex", ConcMatIndex)
            wn.WriteElementString("ConcSteelIndex", ConcSteelIndex)
            wn.WriteElementString("SteelMatIndex", SteelMatIndex)
            wn.WriteElementString("UnreinforcedConcMatIndex", UnreinforcedConcMatIndex)
            wn.WriteElementString("TimberMatIndex", TimberMatIndex)
            wn.WriteElementString("UseGFRP", UseGFRP)
            wn.WriteElementString("GFRPmatIndex", GFRPmatIndex)


            WriteSheetPileToXML(wn, Sheet, "Sheet", "basic")
            WriteSteelBeamToXML(Beam, wn, "Beam", "Beam")
            WriteSheetPileToXML(wn, CombinedSheet, "CombinedSheet", "CombinedSheet")
            WriteCombinedSheetPileToXML(wn, CombinedSheetData, "CB", "CombinedSheetData")
            ' Replaced with a default section so the MyBoxSheet element is always written, even
            ' when no box sheet pile is set.
            If MyBoxSheet Is Nothing Then
                MyBoxSheet = New BoxSheetPile
            End If
            MyBoxSheet.WriteToXML(wn, "MyBoxSheet", "BXS") 'write custom section to xml - only for future extensions

            wn.WriteElementString("UseDoubleChannel", UseDoubleChannel)
            wn.WriteElementString("ChannelOffset", ChannelOffset)

            wn.WriteElementString("SP_ClaysIgnore", SP_ClaysIgnore)
            wn.WriteElementString("SP_ClaysM", SP_ClaysM)

            wn.WriteElementString("Secant_EmptyPile_Different", Secant_EmptyPile_Different)
            wn.WriteElementString("Secant_EmptyPile_Size", Secant_EmptyPile_Size)
            wn.WriteElementString("Secant_MultipleEmptyPiles", Secant_MultipleEmptyPiles)
            wn.WriteElementString("Secant_NemptyPiles", Secant_NemptyPiles)
            wn.WriteElementString("Secant_NemptyPiles", Secant_NemptyPiles)

            wn.WriteElementString("UseMultipleSlabs", UseMultipleSlabs)
            ' k is the upper bound of the diaphragm array, or -1 when there is none. It uses the
            ' same Number convention as the wall list.
            Dim i, k As Integer
            If Diaphragm IsNot Nothing Then
                k = Diaphragm.GetUpperBound(0)
            Else
                k = -1
            End If
            ' Written between computing k and opening Diaphragms. This places LslabSection before
            ' the Diaphragms element in the file.
            WriteDoubleArrayToXM(wn, "LslabSection", Lslabsection, "array")

            i = -1
            wn.WriteStartElement("Diaphragms")
            wn.WriteAttributeString("ID", "all")
            wn.WriteElementString("Number", k)
            ' When Number is -1, the Diaphragms element contains only its Number child.
            If k >= 0 Then
                For Each m In Diaphragm
                    ' IDs start at 0 and follow array order, so the last ID equals Number.
                    i += 1
                    m.WriteConcreteSectionToXML(wn, i, "Concrete_Section")
                Next
            End If


            wn.WriteEndElement()

            ' Same layout as Diaphragms, with Number as the upper bound or -1 and IDs from 0.
            ' Unlike Diaphragms, this element has no ID attribute.
            wn.WriteStartElement("UserBeams")
            i = -1
            If UserBeams IsNot Nothing Then
                k = UserBeams.GetUpperBound(0)
            Else
                k = -1
            End If
            wn.WriteElementString("Number", k)
            If k >= 0 Then
                For Each m In UserBeams
                    i += 1

                    WriteUserBeamToXML(wn, m, "UserBeam", i)
                Next
            End If
            wn.WriteEndElement()

            wn.WriteElementString("LagIndex_Conc", LagIndex_Conc)
            wn.WriteElementString("LagIndex_Timber", LagIndex_Timber)
            wn.WriteElementString("LagPosition", LagPosition)
            wn.WriteElementString("LagType", LagType)
            wn.WriteElementString("Lag_SteelFy", Lag_SteelFy)
            wn.WriteElementString("Lag_SteelT", Lag_SteelT)

            wn.WriteElementString("HasReinforcedSecondaryPile", HasReinforcedSecondaryPile)
            ' A missing secondary pile is replaced with ConcreteSection(0) so the SecondaryPile
            ' element is always present, even when HasReinforcedSecondaryPile is False.
            If SecondaryPile Is Nothing Then
                SecondaryPile = New ConcreteSection(0)
            End If
            SecondaryPile.WriteConcreteSectionToXML(wn, "2", "SecondaryPile")

            MyVinylSheet.WriteToXML(wn, "VinylData")

            CorrugatedSheet.WriteToXML(wn, "COR", "CorrugatedSheet")

            wn.WriteElementString("Permeability", Permeability)
            wn.WriteElementString("FEM3DMODE", FEM3DMODE.ToString())
            wn.WriteElementString("FEM3D_RATIOI2", FEM3D_RATIOI2.ToString())
            wn.WriteElementString("FEM3D_RATIOI12", FEM3D_RATIOI12.ToString())
            wn.WriteElementString("FEM3D_RATIOA13", FEM3D_RATIOA13.ToString())
            wn.WriteElementString("FEM3D_RATIOA23", FEM3D_RATIOA23.ToString())

            ' The USERPLATE element is written only when a plate is set, so some saved walls lack
            ' it.
            If USERPLATE IsNot Nothing Then
                USERPLATE.WriteToXML(wn, "UserPLT", "USERPLATE")
            End If

            wn.WriteElementString("IncludeReinforcementEI", IncludeReinforcementEI)
            wn.WriteElementString("SoldierPileIsDrilled", SoldierPileIsDrilled)
            wn.WriteElementString("PlainConcreteCodeMode", PlainConcreteCodeMode)
            wn.WriteElementString("HasFillerPile", HasFillerPile)
            ' Closes the element opened with GENNAME at the start. Every nested start element
            ' above must already be closed for the output to be well formed.
            wn.WriteEndElement()

        End Sub

    End Class
End Module
End Namespace
