' Defines integer codes for soil types, sand classes, p-y models, rock types and rock strength
' classes, and works on lists of Soil objects built from them. ResetSoils fills indexes 0 to 7
' with a fixed set of default soils, computes the derived fields of each from its own friction
' angle, modulus and bond values, and then converts all of them from the base unit table into the
' project's unit system. CompareSoils checks two soils field by field through reflection.
' ResetSoilTestParameters restores the test-data defaults that ResetSoils also writes.
' SOIL_Statistical draws new values for flagged properties of one soil into a second soil,
' rescaling the earth pressure coefficients to match a new friction angle.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MODsoils
    ' DEFINE SOME SOIL CONSTANTS GOES HERE
    '----------------------------------
    ' SOIL Type
    Public Const SOIL_TYPE_SAND As Integer = 0
    ''' <summary>
    ''' Soil type codes are stored in Soil.SoilType; SOIL_Statistical checks for SOIL_TYPE_CLAY
    ''' before it varies Su.
    ''' </summary>
    Public Const SOIL_TYPE_CLAY As Integer = 1
    Public Const SOIL_TYPE_SILT As Integer = 2
    Public Const SOIL_TYPE_GRAVEL As Integer = 3 ' gravel
    Public Const SOIL_TYPE_IGM As Integer = 4 ' Intermediate Geologic Materials
    Public Const SOIL_TYPE_ROCK As Integer = 5 ' rock

    '----------------------------------
    ' SOIL CLASSIFICATION
    Public Const SOIL_CHARACTER_FINE_SANDS As Integer = 0
    Public Const SOIL_CHARACTER_MEDIUM_SANDS As Integer = 1
    Public Const SOIL_CHARACTER_COARSE_SAND As Integer = 2
    '----------------------------------
    ' PY MODELS
    Public Const PYmodel_Sand_API As Integer = 0
    ''' <summary>
    ''' Model codes are stored in Soil.Model; ResetSoils gives every default soil PYmodel_Sand_API
    ''' (0), whatever its soil type.
    ''' </summary>
    Public Const PYmodel_Sand_Reese As Integer = 1
    Public Const PYmodel_Silt_Reese As Integer = 2
    Public Const PYmodel_StiffClayNW As Integer = 3
    Public Const PYmodel_StiffClayW As Integer = 4
    Public Const PYmodel_WeakRockReese As Integer = 5
    Public Const PYmodel_SoftClay As Integer = 6
    '----------------------------------
    ' ROCK TYPES
    Public Const Item_RockType_NotDefined As Integer = -1
    ''' <summary>
    ''' Codes follow the -1 NotDefined marker but are not contiguous: 10, 20 and 22 to 25 have no
    ''' constant, so these values cannot serve as a gap-free array index.
    ''' </summary>
    Public Const Item_RockType_Limestone As Integer = 0
    Public Const Item_RockType_Marble As Integer = 1
    Public Const Item_RockType_Mudstone As Integer = 2
    Public Const Item_RockType_Siltstone As Integer = 3
    Public Const Item_RockType_Shale As Integer = 4
    Public Const Item_RockType_Slate As Integer = 5
    Public Const Item_RockType_Sandstone As Integer = 6
    Public Const Item_RockType_Quartzite As Integer = 7
    Public Const Item_RockType_Andesite As Integer = 8
    Public Const Item_RockType_Dolerite As Integer = 9
    Public Const Item_RockType_Rhyolite As Integer = 11
    Public Const Item_RockType_Amphibole As Integer = 12
    Public Const Item_RockType_Gabbro As Integer = 13
    Public Const Item_RockType_Gneiss As Integer = 14
    Public Const Item_RockType_Granite As Integer = 15
    Public Const Item_RockType_Rorite As Integer = 16
    Public Const Item_RockType_QuartzDiorite As Integer = 17
    Public Const Item_RockType_WoodbineShale As Integer = 18
    Public Const Item_RockType_Conglomerate As Integer = 19
    Public Const Item_RockType_Dolomite As Integer = 21
    Public Const Item_RockType_Basalt As Integer = 26
    Public Const Item_RockType_Dacite As Integer = 27
    Public Const Item_RockType_Tuff As Integer = 28
    Public Const Item_RockType_Obsidian As Integer = 29
    Public Const Item_RockType_Pumice As Integer = 30
    Public Const Item_RockType_Peridotite As Integer = 31
    Public Const Item_RockType_Syenite As Integer = 32
    Public Const Item_RockType_Diorite As Integer = 33
    Public Const Item_RockType_Amphibolite As Integer = 34
    Public Const Item_RockType_Gypsum As Integer = 35
    '----------------------------------
    ' IRS
    Public Const Item_Rock_VeryWeak As Integer = 0
    ''' <summary>
    ''' Strength classes rise from VeryWeak (0) to ExtremelyStrong (5), so a larger code means a
    ''' stronger class.
    ''' </summary>
    Public Const Item_Rock_Weak As Integer = 1
    Public Const Item_Rock_MediumStrong As Integer = 2
    Public Const Item_Rock_Strong As Integer = 3
    Public Const Item_Rock_VeryStrong As Integer = 4
    Public Const Item_Rock_ExtremelyStrong As Integer = 5
    '-------------------------------------
    Public Nsoils As Integer

    ''' <summary>
    ''' Replaces the contents of Soils with eight default soils at indexes 0 to 7. Each one is built
    ''' in three steps: its own values are set, then fields derived from them are computed, and
    ''' finally every entry is converted from UnitConvert(0) units into the project's unit system
    ''' chosen by MyI.UnitSystem.
    ''' </summary>
    Public Sub ResetSoils(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Soils As List(Of Soil))

        ' Nsoils holds the highest index used (7), not the count of soils, which is eight.
        Nsoils = 7
        ' The counter is reset before the loop below creates the new Soil objects and calls
        ' SetNextDBIDNegative on each one.
        Soil.NextSoilCounter = -1

        ' An upper bound of 7 makes sure slots 0 to 7 exist. The loop then puts a new object in
        ' every slot, so nothing kept in those slots survives.
        Soil.RedimPreserve(Soils, 7, False)

        Dim j As Integer
        For j = 0 To 7
            Soils(j) = New Soil(False)
            Soils(j).SetNextDBIDNegative()
        Next
        '-----------------------------------
        Soils(1).SoilType = SOIL_TYPE_SAND
        ' Numbers in this block and in the blocks below are written in the base unit system,
        ' UnitConvert(0). They only reach the project's units through the conversion loop at the
        ' end.
        Soils(1).Name = "F"
        Soils(1).Description = "Miscellaneous fill"

        Soils(1).c = 0
        Soils(1).FR = 30
        Soils(1).yAngle = 0
        Soils(1).gt = 120
        Soils(1).gd = 120
        Soils(1).UseInVariation = False
        Soils(1).Color = Color.Khaki
        Soils(1).Kx = 0.1
        Soils(1).Kz = 0.1
        Soils(1).Model = PYmodel_Sand_API
        Soils(1).IsDrained = True
        Soils(1).IsUndrained = False
        Soils(1).E = 300
        Soils(1).m = 0.5
        Soils(1).v = 0.35
        Soils(1).vur = 0.2
        Soils(1).Pref = 2
        Soils(1).Eoed = 300
        Soils(1).Cv = 100
        Soils(1).Ch = 300
        Soils(1).Cc = 0.5
        Soils(1).Cr = 0.05
        Soils(1).e0 = 0.5
        Soils(1).kReese = 30
        Soils(1).e50 = 0
        Soils(1).f = 20
        Soils(1).Bond = 20

        ' soil 0 ---------------------------
        Soils(0).SoilType = SOIL_TYPE_CLAY
        ' Soil 0 has the same name and description as soil 1 but is typed as clay, with smaller
        ' Kx/Kz, E of 200 and e50 of 0.01.
        Soils(0).Name = "F"
        Soils(0).Description = "Miscellaneous fill"

        Soils(0).c = 0
        Soils(0).FR = 30
        Soils(0).yAngle = 0
        Soils(0).gt = 120
        Soils(0).gd = 120
        Soils(0).UseInVariation = False
        Soils(0).Color = Color.Coral
        Soils(0).Kx = 0.01
        Soils(0).Kz = 0.01
        Soils(0).Bond = 20
        Soils(0).Model = PYmodel_Sand_API
        Soils(0).IsDrained = True
        Soils(0).IsUndrained = False
        Soils(0).E = 200
        Soils(0).m = 0.5
        Soils(0).v = 0.35
        Soils(0).vur = 0.2
        Soils(0).Pref = 2
        Soils(0).Eoed = 300
        Soils(0).Cv = 100
        Soils(0).Ch = 300
        Soils(0).Cc = 0.5
        Soils(0).Cr = 0.05
        Soils(0).e0 = 0.5
        Soils(0).kReese = 30
        Soils(0).e50 = 0.01
        Soils(0).f = 20

        ' soil 2 ---------------------------
        Soils(2).SoilType = SOIL_TYPE_CLAY
        Soils(2).Name = "O1"
        Soils(2).Description = "Soft organic clay/peat"

        Soils(2).c = 400
        Soils(2).FR = 20
        Soils(2).yAngle = 0
        Soils(2).gt = 105
        Soils(2).gd = 90
        Soils(2).UseInVariation = True
        Soils(2).Color = Color.LightGreen
        Soils(2).Kx = 0.01
        Soils(2).Kz = 0.01
        Soils(2).Model = PYmodel_Sand_API
        Soils(2).IsDrained = True
        Soils(2).IsUndrained = True
        Soils(2).E = 60
        Soils(2).m = 0.5
        Soils(2).v = 0.45
        Soils(2).vur = 0.2
        Soils(2).Pref = 2
        Soils(2).Eoed = 60
        Soils(2).Cv = 100
        Soils(2).Ch = 300
        Soils(2).Cc = 0.5
        Soils(2).Cr = 0.05
        Soils(2).e0 = 1.5
        Soils(2).kReese = 0 'NOT USED
        Soils(2).e50 = 0.02
        Soils(2).f = 20
        Soils(2).Bond = 5

        ' soil 3 ---------------------------
        Dim i As Integer
        '-----------------------
        i = 3
        ' From here on the blocks index through i instead of a literal, but they set the same
        ' fields in the same way as the blocks above.
        Soils(i).SoilType = SOIL_TYPE_SILT
        Soils(i).Name = "O2"
        Soils(i).Description = "Organic Silt"

        Soils(i).c = 0
        Soils(i).FR = 28
        Soils(i).yAngle = 0
        Soils(i).gt = 110
        Soils(i).gd = 100
        Soils(i).UseInVariation = False
        Soils(i).Color = Color.Yellow
        Soils(i).Kx = 0.05
        Soils(i).Kz = 0.05
        Soils(i).Model = PYmodel_Sand_API
        Soils(i).IsDrained = False
        Soils(i).IsUndrained = True
        Soils(i).E = 150
        Soils(i).m = 0.5
        Soils(i).v = 0.35
        Soils(i).vur = 0.2
        Soils(i).Pref = 2
        Soils(i).Eoed = 150
        Soils(i).Cv = 100
        Soils(i).Ch = 300
        Soils(i).Cc = 0.5
        Soils(i).Cr = 0.05
        Soils(i).e0 = 1
        Soils(i).kReese = 30
        Soils(i).e50 = 0
        Soils(i).f = 20
        Soils(i).Bond = 20

        ' soil 4 ---------------------------
        i = 4
        Soils(i).SoilType = SOIL_TYPE_SILT
        Soils(i).Name = "S1"
        Soils(i).Description = "Medium dense sand"

        Soils(i).c = 0
        Soils(i).FR = 34
        Soils(i).yAngle = 0
        Soils(i).gt = 125
        Soils(i).gd = 105
        Soils(i).UseInVariation = False
        Soils(i).Color = Color.SandyBrown
        Soils(i).Kx = 0.01
        Soils(i).Kz = 0.01
        Soils(i).Model = PYmodel_Sand_API
        Soils(i).IsDrained = True
        Soils(i).IsUndrained = False
        Soils(i).E = 400
        Soils(i).m = 0.5
        Soils(i).v = 0.35
        Soils(i).vur = 0.2
        Soils(i).Pref = 2
        Soils(i).Eoed = 400
        Soils(i).Cv = 100
        Soils(i).Ch = 300
        Soils(i).Cc = 0.5
        Soils(i).Cr = 0.05
        Soils(i).e0 = 0.6
        Soils(i).kReese = 50
        Soils(i).e50 = 0
        Soils(i).f = 30
        Soils(i).Bond = 30

        ' soil 5 ---------------------------
        i = 5
        Soils(i).SoilType = SOIL_TYPE_CLAY
        Soils(i).Name = "V"
        Soils(i).Description = "Varved clay (glacial)"

        Soils(i).c = 300
        ' Only soil 5 gets an explicit Su. The other soils keep whatever value the Soil
        ' constructor gave them.
        Soils(i).Su = 1500
        Soils(i).FR = 28
        Soils(i).yAngle = 0
        Soils(i).gt = 125
        Soils(i).gd = 105
        Soils(i).UseInVariation = False
        Soils(i).Color = Color.Tan
        Soils(i).Kx = 0.001
        Soils(i).Kz = 0.001
        Soils(i).Model = PYmodel_Sand_API
        Soils(i).IsDrained = False
        Soils(i).IsUndrained = True
        Soils(i).E = 300
        Soils(i).m = 0.5
        Soils(i).v = 0.45
        Soils(i).vur = 0.2
        Soils(i).Pref = 2
        Soils(i).Eoed = 300
        Soils(i).Cv = 100
        Soils(i).Ch = 300
        Soils(i).Cc = 0.5
        Soils(i).Cr = 0.05
        Soils(i).e0 = 0.6
        Soils(i).kReese = 0
        Soils(i).e50 = 0.005
        Soils(i).f = 30
        Soils(i).Bond = 30

        ' soil 6 ---------------------------
        i = 6
        Soils(i).SoilType = SOIL_TYPE_SAND
        Soils(i).Name = "GT"
        Soils(i).Description = "Dense glacial till"

        Soils(i).c = 200
        Soils(i).FR = 36
        Soils(i).yAngle = 0
        Soils(i).gt = 130
        Soils(i).gd = 110
        Soils(i).UseInVariation = False
        Soils(i).Color = Color.Teal
        Soils(i).Kx = 0.01
        Soils(i).Kz = 0.01
        Soils(i).Model = PYmodel_Sand_API
        Soils(i).IsDrained = True
        Soils(i).IsUndrained = False
        Soils(i).E = 300
        Soils(i).m = 0.5
        Soils(i).v = 0.45
        Soils(i).vur = 0.2
        Soils(i).Pref = 2
        Soils(i).Eoed = 300
        Soils(i).Cv = 100
        Soils(i).Ch = 300
        Soils(i).Cc = 0.5
        Soils(i).Cr = 0.05
        Soils(i).e0 = 0.6
        Soils(i).kReese = 100
        Soils(i).e50 = 0.005
        Soils(i).f = 70
        Soils(i).Bond = 40

        ' soil 7 ---------------------------
        i = 7
        ' The rock default has the largest E, Eoed, f and Bond. Its derived Go below therefore
        ' comes out far above that of the soils.
        Soils(i).SoilType = SOIL_TYPE_ROCK
        Soils(i).Name = "R"
        Soils(i).Description = "Bedrock (good condition)"

        Soils(i).c = 2000
        Soils(i).FR = 30
        Soils(i).yAngle = 0
        Soils(i).gt = 170
        Soils(i).gd = 160
        Soils(i).UseInVariation = False
        Soils(i).Color = Color.LightGray
        Soils(i).Kx = 0.01
        Soils(i).Kz = 0.01
        Soils(i).Model = PYmodel_Sand_API
        Soils(i).IsDrained = True
        Soils(i).IsUndrained = False
        Soils(i).E = 10000
        Soils(i).m = 0.5
        Soils(i).v = 0.45
        Soils(i).vur = 0.2
        Soils(i).Pref = 2
        Soils(i).Eoed = 10000
        Soils(i).Cv = 100
        Soils(i).Ch = 300
        Soils(i).Cc = 0.5
        Soils(i).Cr = 0.05
        Soils(i).e0 = 0.2
        Soils(i).kReese = 300
        Soils(i).e50 = 0.001
        Soils(i).f = 200
        Soils(i).Bond = 100
        '--------------------------------------
        ' complete definition data
        For j = 0 To 7
            ' These fields are set after all the per-soil blocks because KaP, KpP, KaCV, KpCV,
            ' KoNC, Kwu, Ks_Nails, BondNails and Go are computed from the FR, yAngle, f, Bond, E
            ' and v values set above.
            Soils(j).OCR = 1
            Soils(j).KaP = Rankine_Ka(Soils(j).FR)
            Soils(j).KpP = Rankine_Kp(Soils(j).FR)
            ' KaCV and KpCV use FR minus yAngle. Every default has a yAngle of 0, so they come out
            ' equal to KaP and KpP.
            Soils(j).KaCV = Rankine_Ka(Soils(j).FR - Soils(j).yAngle)
            Soils(j).KpCV = Rankine_Kp(Soils(j).FR - Soils(j).yAngle)
            Soils(j).Coefh = 0.5
            Soils(j).Coefv = 0.5
            Soils(j).Kwu = Soils(j).f ' same values
            Soils(j).nOCR = 0.5
            ' KoNC is 1 - sin(FR). For example, FR 30 gives 0.5, and FR 36 gives 1 - 0.588 =
            ' 0.412.
            Soils(j).KoNC = 1 - Math.Sin(Soils(j).FR * Math.PI / 180)
            ' This overrides the UseInVariation value set in each block above, so all eight
            ' defaults are marked for variation.
            Soils(j).UseInVariation = True
            ' These test-data values (qNK 15, nSPT 0, -1 markers, OCR 1, nHammer 65) match the
            ' ones ResetSoilTestParameters writes, so the two should be changed together.
            Soils(j).qNK = 15
            Soils(j).nSPT = 0
            Soils(j).qS = -1
            Soils(j).qC = -1
            Soils(j).MinK = 0
            Soils(j).MinSh = 0
            Soils(j).UseParatieResistance = False
            Soils(j).FRcv = Soils(j).FR
            Soils(j).FRpeak = Soils(j).FR
            Soils(j).SVeff = -1
            Soils(j).SVtot = -1
            Soils(j).PIindex = -1
            Soils(j).N60 = -1
            Soils(j).nHammer = 65
            Soils(j).PL = -1
            Soils(j).Ks_Nails = Soils(j).f
            Soils(j).SimpleClayType = 0
            ' For example, soil 1 with a Bond of 20 gets a BondNails of 13.33.
            Soils(j).BondNails = Soils(j).Bond / 1.5
            Soils(j).D10 = -1
            Soils(j).D30 = -1
            Soils(j).D60 = -1
            Soils(j).Cu = 4 ' Parameter for Padfoundtion design
            Soils(j).Ccc = -1
            Soils(j).eVoid = -1
            Soils(j).gSolids = 2.7
            Soils(j).LLlimit = -1
            Soils(j).PLlimit = -1
            Soils(j).pPRES_DRY = 0.026
            Soils(j).pPRES_WET = 0.014
            Soils(j).rEur = 3
            Soils(j).rKur = 3
            Soils(j).UseClaySVEslope = False
            Soils(j).fClaySVEslope = 0
            Soils(j).SuStart = 0
            ' Go is four times E / (2(1 + v)). For soil 1, 4 * 300 / (2 * 1.35) gives 444.4, in
            ' the base units.
            Soils(j).Go = 4 * Soils(j).E / (2 * (1 + Soils(j).v))
            Soils(j).g70 = 0.0005
        Next j
        ' unit converion
        Dim uc As ModMain.UnitConversion
        ' UnitSystem is treated as 1-based here: system 1 selects UnitConvert(0), the same table
        ' the defaults are written in.
        uc = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
        For j = 0 To Soils.Count - 1
            ' The loop runs over Soils.Count, so it converts every entry in the list, including
            ' any beyond index 7 that RedimPreserve left in place.
            ModifyUnits_Soil(Soils(j), uc, True)
        Next

    End Sub

    ''' <summary>
    ''' Reflects over the public instance properties of Soil and returns False at the first one that
    ''' differs. Public fields are not returned by GetProperties, so they take no part in the
    ''' comparison.
    ''' </summary>
    Public Function CompareSoils(ByRef MyS1 As Soil, ByRef MyS2 As Soil) As Boolean
        ' Handle null cases
        If MyS1 Is Nothing AndAlso MyS2 Is Nothing Then Return True
        ' Two Nothing soils count as equal; one Nothing and one object count as different.
        If MyS1 Is Nothing OrElse MyS2 Is Nothing Then Return False

        ' Get the type of the Soil class
        Dim soilClass As Type = GetType([Soil])

        ' Get all public instance properties
        Dim properties = soilClass.GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)

        ' Compare each property
        For Each prop In properties
            ' Skip write-only properties
            If Not prop.CanRead Then Continue For

            ' Get values using reflection
            Dim val1 = prop.GetValue(MyS1)
            Dim val2 = prop.GetValue(MyS2)

            ' Both could be null
            If val1 Is Nothing AndAlso val2 Is Nothing Then Continue For
            ' A property that is Nothing on only one side is a difference, while Nothing on both
            ' sides is skipped.
            If val1 Is Nothing OrElse val2 Is Nothing Then Return False

            ' For double types, compare with tolerance
            If prop.PropertyType Is GetType(Double) Then
                ' The tolerance is absolute, not relative. For example, 30 and 30.00000005 count
                ' as equal, but 1E-9 and 1E-8 count as equal too. Single and Decimal properties do
                ' not get this tolerance and go to exact Equals.
                Dim tolerance As Double = 0.0000001 ' Define an appropriate tolerance value
                If Math.Abs(CType(val1, Double) - CType(val2, Double)) > tolerance Then Return False
            ElseIf TypeOf val1 Is ICollection Then
                ' Strings are not ICollection, so they are handled by the Equals branch below, not
                ' by element comparison.
                If Not CompareCollections(TryCast(val1, ICollection), TryCast(val2, ICollection)) Then Return False
            Else
                ' Standard comparison for other types
                If Not val1.Equals(val2) Then Return False
            End If
        Next

        ' All readable properties matched within tolerance or by Equals.
        Return True
    End Function

    ''' <summary>
    ''' Compares the two collections element by element in enumeration order, after checking that
    ''' their counts match. Order matters, so {1, 2} and {2, 1} are different.
    ''' </summary>
    Private Function CompareCollections(col1 As ICollection, col2 As ICollection) As Boolean
        If col1.Count <> col2.Count Then Return False

        Dim enumerator1 = col1.GetEnumerator()
        Dim enumerator2 = col2.GetEnumerator()

        While enumerator1.MoveNext() AndAlso enumerator2.MoveNext()
            ' Elements are compared with Equals, so Double elements need an exact match, unlike
            ' Double properties at the top level of CompareSoils.
            If Not enumerator1.Current.Equals(enumerator2.Current) Then Return False
        End While

        Return True
    End Function

    Public KpTableIsBeingRead As Boolean = False

    ''' <summary>
    ''' Puts the in-situ and lab test inputs back to the defaults ResetSoils uses. It also sets DR
    ''' and D50 to -1, which ResetSoils does not write.
    ''' </summary>
    Public Sub ResetSoilTestParameters(ByRef S As Soil)
        S.qNK = 15
        S.nSPT = 0
        S.qS = -1
        S.qC = -1
        S.SVeff = -1
        S.SVtot = -1
        S.PIindex = -1
        S.N60 = -1
        S.DR = -1
        S.D50 = -1
        S.OCR = 1
        S.nHammer = 65
    End Sub


    ''' <summary>
    ''' Pairs SL1(i) with SL2(i) from iStart to the end of SL1 and passes each pair to
    ''' SOIL_Statistical_Enhanced. SL2 needs at least as many entries as SL1, and entries before
    ''' iStart are left untouched.
    ''' </summary>
    Public Sub SOIL_AllSoilsStatistical(ByRef SL1 As List(Of Soil), ByRef SL2 As List(Of Soil), iStart As Integer)
        Dim i As Integer
        For i = iStart To SL1.Count - 1
            SOIL_Statistical_Enhanced(SL1(i), SL2(i))
        Next
    End Sub

    ''' <summary>
    ''' Writes new values into S2 for each property of S1 whose VAR_ flag is set, using S1 as the
    ''' mean. Properties that are not flagged keep whatever S2 already holds. Limits are the mean
    ''' plus STD times the LIMmD/LIMmU factors, each clamped to a floor, and the draw comes from
    ''' GetGausse using those limits.
    ''' </summary>
    Public Sub SOIL_Statistical(ByRef S1 As Soil, ByRef S2 As Soil)
        ' When S1 is not marked for variation, S2 is left completely unchanged.
        If (S1.UseInVariation) = False Then
            Exit Sub
        End If
        Dim cr As Double
        Dim FRr As Double
        Dim Sur As Double
        Dim Er As Double
        Dim kr As Double
        Dim STD As Double
        Dim llim As Double
        Dim ulim As Double
        Dim kaP As Double
        Dim kaN As Double
        Dim nur As Double
        Dim mur As Double


        ' In percentage mode, each STD_ value is a percent of the mean. A mean of 0, such as c =
        ' 0, gives STD 0, so both limits equal the mean.
        If (S1.Use_Percentages) Then

            If (S1.VAR_C = True) Then
                ' Example: c 400 with STD_c 10 gives STD 40. A LIMmD_c of -2 and a LIMmU_c of 2
                ' then give limits of 320 and 480.
                STD = S1.c * S1.STD_c / 100
                llim = S1.c + STD * S1.LIMmD_c
                llim = Math.Max(llim, 0)
                ulim = S1.c + STD * S1.LIMmU_c
                ulim = Math.Max(ulim, 0)
                cr = GetGausse(S1.c, STD, True, llim, ulim)
                S2.c = cr
            End If

            If (S1.VAR_FR = True) Then
                STD = S1.FR * S1.STD_Fr / 100
                llim = S1.FR + STD * S1.LIMmD_Fr
                llim = Math.Max(llim, 0)
                ulim = S1.FR + STD * S1.LIMmU_Fr
                ulim = Math.Max(ulim, 0)
                FRr = GetGausse(S1.FR, STD, True, llim, ulim)
                S2.FR = FRr
                ' KaP is scaled by the ratio of Rankine Ka at the new and old FR, which keeps any
                ' adjustment already present in S1.KaP. For example, FR going from 30 to 33 gives
                ' 0.2948 / 0.3333, so S2.KaP = 0.8846 * S1.KaP.
                kaP = (1 - Math.Sin(S2.FR * Math.PI / 180)) / (1 + Math.Sin(S2.FR * Math.PI / 180))
                kaN = (1 - Math.Sin(S1.FR * Math.PI / 180)) / (1 + Math.Sin(S1.FR * Math.PI / 180))
                S2.KaP = S1.KaP * kaP / kaN

                ' The CV ratios use yAngle plus FR, with S2.yAngle for the new value and S1.yAngle
                ' for the old. yAngle itself is not varied here.
                kaP = (1 - Math.Sin((S2.yAngle + S2.FR) * Math.PI / 180)) / (1 + Math.Sin((S2.yAngle + S2.FR) * Math.PI / 180))
                kaN = (1 - Math.Sin((S1.yAngle + S1.FR) * Math.PI / 180)) / (1 + Math.Sin((S1.yAngle + S1.FR) * Math.PI / 180))
                S2.KaCV = S1.KaCV * kaP / kaN

                kaP = (1 + Math.Sin(S2.FR * Math.PI / 180)) / (1 - Math.Sin(S2.FR * Math.PI / 180))
                kaN = (1 + Math.Sin(S1.FR * Math.PI / 180)) / (1 - Math.Sin(S1.FR * Math.PI / 180))
                S2.KpP = S1.KpP * kaP / kaN

                kaP = (1 + Math.Sin((S2.yAngle + S2.FR) * Math.PI / 180)) / (1 - Math.Sin((S2.yAngle + S2.FR) * Math.PI / 180))
                kaN = (1 + Math.Sin((S1.yAngle + S1.FR) * Math.PI / 180)) / (1 - Math.Sin((S1.yAngle + S1.FR) * Math.PI / 180))
                S2.KpCV = S1.KpCV * kaP / kaN
            End If

            ' Su is varied only for clay soils. For other types it stays as it is even when VAR_Su
            ' is set.
            If (S1.VAR_Su = True) And (S1.SoilType = SOIL_TYPE_CLAY) Then
                STD = S1.Su * S1.STD_Su / 100
                llim = S1.Su + STD * S1.LIMmD_Su
                llim = Math.Max(llim, 0)
                ulim = S1.Su + STD * S1.LIMmU_Su
                ulim = Math.Max(ulim, 0)
                Sur = GetGausse(S1.Su, STD, True, llim, ulim)
                S2.Su = Sur
            End If
            ' nur is set again to rKur before anything reads it. The VAR_Rur draw therefore
            ' centres on rKur and writes its result to both rEur and rKur.
            nur = S1.rEur
            If (S1.VAR_E = True) Then
                STD = S1.E * S1.STD_E / 100
                llim = S1.E + STD * S1.LIMmD_E
                ' The floor of 0.1 keeps the sampled modulus positive even when the lower factor
                ' reaches below zero.
                llim = Math.Max(llim, 0.1)
                ulim = S1.E + STD * S1.LIMmU_E
                ulim = Math.Max(ulim, 0.1)
                Er = GetGausse(S1.E, STD, True, llim, ulim)
                S2.E = Er
            End If
            nur = S1.rKur
            If (S1.VAR_K = True) Then
                ' VAR_K varies f, using STD_K and the K limit factors, and Er is reused to hold
                ' the result.
                STD = S1.f * S1.STD_K / 100
                llim = S1.f + STD * S1.LIMmD_K
                llim = Math.Max(llim, 0.1)
                ulim = S1.f + STD * S1.LIMmU_K
                ulim = Math.Max(ulim, 0.1)
                Er = GetGausse(S1.f, STD, True, llim, ulim)
                S2.f = Er
            End If
            If (S1.VAR_Rur = True) Then
                STD = nur * S1.STD_Rur / 100
                llim = nur + STD * S1.LIMmD_Rur
                ' The floor of 1.01 keeps the sampled unload/reload ratio above 1.
                llim = Math.Max(llim, 1.01)
                ulim = nur + STD * S1.LIMmU_Rur
                ulim = Math.Max(ulim, 1.01)
                Er = GetGausse(nur, STD, True, llim, ulim)
                S2.rEur = Er
                S2.rKur = Er
            End If
            If (S1.VAR_mE = True) Then
                STD = S1.m * S1.STD_mE / 100
                llim = S1.m + STD * S1.LIMmD_mE
                ' The exponent m is floored at 0.05.
                llim = Math.Max(llim, 0.05)
                ulim = S1.m + STD * S1.LIMmU_mE
                ulim = Math.Max(ulim, 0.05)
                mur = GetGausse(S1.m, STD, True, llim, ulim)
                S2.m = mur
            End If
            '----------
        Else  ' absolute values
            ' In absolute mode, each STD_ value is a standard deviation in the property's own
            ' units. Otherwise the steps are the same as in the percentage branch.
            If (S1.VAR_C = True) Then
                STD = S1.STD_c
                llim = S1.c + STD * S1.LIMmD_c
                llim = Math.Max(llim, 0)
                ulim = S1.c + STD * S1.LIMmU_c
                ulim = Math.Max(ulim, 0)
                cr = GetGausse(S1.c, STD, True, llim, ulim)
                S2.c = cr
            End If

            If (S1.VAR_FR = True) Then
                ' Example: FR 30 with STD_Fr 2 and a LIMmD_Fr of -1.5 gives a lower limit of 27.
                STD = S1.STD_Fr
                llim = S1.FR + STD * S1.LIMmD_Fr
                llim = Math.Max(llim, 0)
                ulim = S1.FR + STD * S1.LIMmU_Fr
                ulim = Math.Max(ulim, 0)
                FRr = GetGausse(S1.FR, STD, True, llim, ulim)
                S2.FR = FRr
                kaP = (1 - Math.Sin(S2.FR * Math.PI / 180)) / (1 + Math.Sin(S2.FR * Math.PI / 180))
                kaN = (1 - Math.Sin(S1.FR * Math.PI / 180)) / (1 + Math.Sin(S1.FR * Math.PI / 180))
                S2.KaP = S1.KaP * kaP / kaN

                kaP = (1 - Math.Sin((S2.yAngle + S2.FR) * Math.PI / 180)) / (1 + Math.Sin((S2.yAngle + S2.FR) * Math.PI / 180))
                kaN = (1 - Math.Sin((S1.yAngle + S1.FR) * Math.PI / 180)) / (1 + Math.Sin((S1.yAngle + S1.FR) * Math.PI / 180))
                S2.KaCV = S1.KaCV * kaP / kaN

                kaP = (1 + Math.Sin(S2.FR * Math.PI / 180)) / (1 - Math.Sin(S2.FR * Math.PI / 180))
                kaN = (1 + Math.Sin(S1.FR * Math.PI / 180)) / (1 - Math.Sin(S1.FR * Math.PI / 180))
                S2.KpP = S1.KpP * kaP / kaN

                kaP = (1 + Math.Sin((S2.yAngle + S2.FR) * Math.PI / 180)) / (1 - Math.Sin((S2.yAngle + S2.FR) * Math.PI / 180))
                kaN = (1 + Math.Sin((S1.yAngle + S1.FR) * Math.PI / 180)) / (1 - Math.Sin((S1.yAngle + S1.FR) * Math.PI / 180))
                S2.KpCV = S1.KpCV * kaP / kaN
            End If

            If (S1.VAR_Su = True) And (S1.SoilType = SOIL_TYPE_CLAY) Then
                STD = S1.STD_Su
                llim = S1.Su + STD * S1.LIMmD_Su
                llim = Math.Max(llim, 0)
                ulim = S1.Su + STD * S1.LIMmU_Su
                ulim = Math.Max(ulim, 0)
                Sur = GetGausse(S1.Su, STD, True, llim, ulim)
                S2.Su = Sur
            End If

            ' As in the percentage branch, nur ends up as rKur before the Rur draw.
            nur = S1.rEur
            If (S1.VAR_E = True) Then
                STD = S1.STD_E
                llim = S1.E + STD * S1.LIMmD_E
                llim = Math.Max(llim, 0.1)
                ulim = S1.E + STD * S1.LIMmU_E
                ulim = Math.Max(ulim, 0.1)
                Er = GetGausse(S1.E, STD, True, llim, ulim)
                S2.E = Er
            End If
            nur = S1.rKur
            If (S1.VAR_K = True) Then
                STD = S1.STD_K
                llim = S1.f + STD * S1.LIMmD_K
                llim = Math.Max(llim, 0.1)
                ulim = S1.f + STD * S1.LIMmU_K
                ulim = Math.Max(ulim, 0.1)
                Er = GetGausse(S1.f, STD, True, llim, ulim)
                S2.f = Er
            End If
            If (S1.VAR_Rur = True) Then
                STD = S1.STD_Rur
                llim = nur + STD * S1.LIMmD_Rur
                llim = Math.Max(llim, 1.01)
                ulim = nur + STD * S1.LIMmU_Rur
                ulim = Math.Max(ulim, 1.01)
                Er = GetGausse(nur, STD, True, llim, ulim)
                S2.rEur = Er
                S2.rKur = Er
            End If
            If (S1.VAR_mE = True) Then
                STD = S1.STD_mE
                llim = S1.m + STD * S1.LIMmD_mE
                llim = Math.Max(llim, 0.05)
                ulim = S1.m + STD * S1.LIMmU_mE
                ulim = Math.Max(ulim, 0.05)
                mur = GetGausse(S1.m, STD, True, llim, ulim)
                S2.m = mur
            End If

        End If
    End Sub


End Module
End Namespace
