' Holds the input settings of one wall section as public fields, most of which have no logic
' attached here, and derives two values from them. GetSectionWidth asks
' GetPileOffsetBasedOnWallType for an extra offset and adds it to the base width W, giving the
' total width used for depth definitions. The offset depends on WallType, HasFillerPile,
' Secant_EmptyPile_Different, Secant_EmptyPile_Size, UsePileOffset and PileOffset, so those fields
' must be set before either function is called.
Namespace DEEPEX2014
Partial Module MOD_Walls
    Partial Public Class Wall


        ''' <summary>
        ''' Only Name is set here; every other field keeps its declared initializer or the default
        ''' for its type (0, False or Nothing, including the unallocated arrays).
        ''' </summary>
        Sub New()
            Me.Name = "New wall section"
        End Sub

        Public Name As String
        Public Tag As String
        Public ID As Integer
        Public WallType As Integer
        Public WallTypeClassIndex As Integer
        Public PileType As Integer
        Public PipeIsCustom As Boolean
        Public PlainConcreteCodeMode As Integer = 0
        Public Lb As Double
        Public W As Double
        Public S As Double
        Public UseElPass As Boolean
        Public ELpass As Double
        Public UseReinforcement As Boolean
        Public Sheet As MOD_SheetPiles.SheetPile
        Public Beam As MOD_SteelBeams.SteelBeam
        Public UseDoubleChannel As Boolean
        Public ChannelOffset As Double
        Public Diaphragm() As MOD_ConcreteSections.ConcreteSection
        Public UseMultipleSlabs As Boolean
        Public Lslabsection() As Double
        Public Fc As Double
        Public Econc As Double
        Public FyRebar As Double
        Public Esteel As Double
        Public FySteel As Double
        Public FcTP As Double
        Public UsePlainConcrete As Boolean
        Public gConc As Double
        Public gSteel As Double
        Public ConcMatIndex As Integer
        Public ConcSteelIndex As Integer
        Public SteelMatIndex As Integer
        Public UnreinforcedConcMatIndex As Integer
        Public TimberMatIndex As Integer
        Public GFRPmatIndex As Integer
        Public UseGFRP As Boolean
        Public vP As Double
        Public Elcut As Double
        Public Spass As Double
        Public Sact As Double
        Public Swater As Double
        Public UserBeams() As ModMain.UserBeam

        Public SP_ClaysIgnore As Boolean
        Public SP_ClaysM As Double

        Public FillWConcrete As Boolean
        Public ThreadReduce As Double
        Public UsePipeThread As Boolean
        Public LagType As Integer
        Public LagPosition As Integer '0=front;1=back
        Public LagIndex_Conc As Integer
        Public LagIndex_Timber As Integer
        Public LagPositionUser As Double
        Public ConcreteEffectI As Double
        Public PipesIncludeConcreteCap As Boolean
        Public LxUnbraced_Subgrade As Double

        Public UsePileOffset As Boolean
        Public PileOffset As Double
        Public PileOffsetRigidBehavior As Boolean
        Public PileOffsetStiffnessFactor As Double

        Public CutWallFace As Boolean

        Public UseCover As Boolean

        Public CombinedSheet As MOD_SheetPiles.SheetPile
        Public CombinedSheetData As MOD_SheetPiles.CombinedSheetPileAdditionalData
        Public Lag_Settings As MOD_Lagging.LaggingAnalysisSettings

        Public Secant_EmptyPile_Different As Boolean
        Public Secant_EmptyPile_Size As Double
        Public Secant_MultipleEmptyPiles As Boolean
        Public Secant_NemptyPiles As Integer
        Public Lag_SteelT As Double
        Public Lag_SteelFy As Double
        Public Lag_TimberT As Double

        Public MyBoxSheet As MOD_BoxSheetPiles.BoxSheetPile

        Public HasReinforcedSecondaryPile As Boolean
        Public SecondaryPile As MOD_ConcreteSections.ConcreteSection


        Public MyVinylSheet As MOD_VinylSheetPiles.VinylSheetPile = New MOD_VinylSheetPiles.VinylSheetPile
        Public CorrugatedSheet As MOD_CorrugatedSheeting.CorrugatedSheeting = New MOD_CorrugatedSheeting.CorrugatedSheeting
        Public Permeability As Double = -1

        Public Const FEM3DMODE_AUTO As Integer = 0
        Public Const FEM3DMODE_PERCENTAGE As Integer = 1
        Public Const FEM3DMODE_USER As Integer = 2
        ''' <summary>
        ''' Not initialized, so it starts at 0, which equals FEM3DMODE_AUTO.
        ''' </summary>
        Public FEM3DMODE As Integer
        Public USERPLATE As New Plate3Dproperties
        ''' <summary>
        ''' These four ratios start as whole numbers: 5, 10, 33 (100/3 = 33.33 rounded) and 10.
        ''' </summary>
        Public FEM3D_RATIOI2 As Double = System.Math.Round(5, 0)
        Public FEM3D_RATIOI12 As Double = System.Math.Round(10, 0)
        Public FEM3D_RATIOA13 As Double = System.Math.Round(100 / 3, 0)
        Public FEM3D_RATIOA23 As Double = System.Math.Round(10, 0)

        Public IncludeReinforcementEI As Boolean = False
        Public SoldierPileIsDrilled As Boolean = False
        Public HasFillerPile As Boolean = False

        ''' <summary>
        ''' Returns an extra width to add to W, or 0.0 for any WallType other than 0 or 3. For type
        ''' 0, only UsePileOffset decides whether PileOffset applies. For type 3, UsePileOffset is
        ''' not read and the offset depends on HasFillerPile instead.
        ''' </summary>
        Public Function GetPileOffsetBasedOnWallType() As Double
            Dim PO As Double = 0.0
            If WallType = 0 Or WallType = 3 Then
                If WallType = 3 Then

                    If HasFillerPile Then
                        If Secant_EmptyPile_Different Then
                            ' The empty pile shifts the edge by half the difference between its
                            ' size and W, and Math.Max stops the result from going negative. For
                            ' example, PileOffset 0.1, Secant_EmptyPile_Size 1.2 and W 1.0 give
                            ' 0.1 + 0.6 - 0.5 = 0.2. With size 0.8 the sum is 0.0, and any smaller
                            ' size is clamped to 0.0.
                            PO = Math.Max(PileOffset + Secant_EmptyPile_Size / 2 - W / 2, 0.0)
                        Else
                            ' When the empty pile has the same size, PileOffset is used as is,
                            ' with no clamping.
                            PO = PileOffset
                        End If
                    End If
                Else
                    If UsePileOffset Then PO = PileOffset
                End If

            End If
            Return PO
        End Function

        ''' <summary>
        ''' W 1.0 with an offset of 0.2 gives a width of 1.2. When the offset rules give 0.0, the
        ''' width is just W.
        ''' </summary>
        Public Function GetSectionWidth() As Double
            'this returns total width of section for Depth definitions
            Dim PO As Double = GetPileOffsetBasedOnWallType()
            Return W + PO
        End Function
    End Class


End Module
End Namespace
