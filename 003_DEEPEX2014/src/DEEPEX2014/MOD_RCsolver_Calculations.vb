' Holds the settings and helpers of the reinforced-concrete solver: one shared RCsolver instance
' stores the chosen design code, seismic and spectrum parameters, problem type and element counts,
' with the integer constants those fields take. CreateDefaultProject resets materials, rebar
' tables, section libraries and elements, then sets the seismic defaults. The Pass_Sections_*
' methods copy a library section into each element and compute design strengths from
' ConcreteCodes(CurrentConcreteCode), so that index must be set first. The module-level unit
' routines convert every section, element, joint and node to another unit system, rebuild the
' rebar table for it, and clear IsCalculated.
Option Strict Off
Imports System.Math
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.RC_BEAM_ANALYSIS_DEEPEX
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_BarCalc
Imports DEEPEX2014.MOD_DESIGNSPECTRUM
Imports DEEPEX2014.ModYieldPointCalc
Imports DEEPEX2014.MOD_ConcreteElements
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_Spectrum
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_ConcreteDetailSection
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.Reports

Namespace DEEPEX2014
Partial Public Module MOD_RCsolver_Calculations
    ''' <summary>
    ''' Consecutive integer ids, 0 to 10, so the selected view can be stored and compared as a
    ''' single Integer.
    ''' </summary>
    Public Const btn_view_top As Integer = 0, btn_view_side As Integer = 1, btn_view_front As Integer = 2, btn_view_All As Integer = 3, btn_view_Conc As Integer = 4, btn_view_Reinf As Integer = 5, btn_view_Axis As Integer = 6, btn_view_Outline As Integer = 7, btn_view_Moment As Integer = 8, btn_view_Shear As Integer = 9, btn_view_AxialForce As Integer = 10
    ''' <summary>
    ''' Single shared solver instance; the unit routines at the end of this module read its
    ''' RebarStandard and reset its IsCalculated flag.
    ''' </summary>
    Public MyRCsolver As New RCsolver

    Public Version_Show_Equations As Boolean = True

    Public Partial Class RCsolver

        ''' <summary>
        ''' Set to RebarStandardEU by the constructor; ModifyUnits_RcSolver passes it to
        ''' PassClosestUSbars when section bars are snapped to the rebar table.
        ''' </summary>
        Public RebarStandard As Integer 'If 2 then Modify ALL REBARS to EU if 1 to US

        ''' <summary>
        ''' m starts at 0, which equals Code_Selected_EC2, so a code that is neither ACI nor EC2
        ''' leaves Code_Selected at the EC2 value. ConcCodeIndex becomes CurrentConcreteCode, the
        ''' index the Pass_Sections_to_* methods use to read gConc, acc, kt and gSteel.
        ''' </summary>
        Public Sub PassConcreteCodeSettings(ByRef CC As MOD_ConcreteCode.ConcreteCode, ByRef ConcCodeIndex As Integer)
            Dim n = ConcCodeIndex
            Dim m As Integer
            If CC.IsACI Then
                m = Code_Selected_ACI
            ElseIf CC.IsEC2 Then
                m = Code_Selected_EC2
            End If

            Code_Selected = m
            CurrentConcreteCode = n
        End Sub

#Region "Introduce the concept of spectrum in the current RC solver"

        Public MySpectrum As Spectrum

        'SPECTRUM THAT IS CURRENTLY USED IN OUR ANALYSIS, NOT FROM THE SPECTRUMS
        Public q_behavior As Double
        Public UserDefined_q As Boolean = False
        Public T_in_Frame_plane, T_out_of_Frame_plane As Double
        Public Defined_Problem_Type As Boolean = False

        ' CONTROL RESULTS FOR DUCTILITY DETAILING
        Public DesignSpectrum As Spectrum
        Public Ductility As Integer

        Public Const Design_Mode As Integer = 0
        Public Const Design_Mode_Charts As Integer = 1
        Public Const Check_Mode As Integer = 2
        ''' <summary>
        ''' Defaults to 1, the Design_Mode_Charts value, not Design_Mode.
        ''' </summary>
        Public Program_Mode As Integer = 1

        Public Const RebarStandardUSA As Integer = 1
        Public Const RebarStandardEU As Integer = 2

        ''' <summary>
        ''' Index into ConcreteCodes; it must point at a valid entry before any Pass_Sections_to_*
        ''' call, since each reads its partial factors from there.
        ''' </summary>
        Public CurrentConcreteCode As Integer

        Public GeneralMode As Integer
        Public Const Mode_Design As Integer = 0
        Public Const Mode_Analysis As Integer = 1
        Public Const Mode_SectionAnalysis As Integer = 2

        ''' <summary>
        ''' Kept in step with Problem_Type_Str; CreateDefaultProject sets both to the Not_Defined
        ''' pair, whose value 100 lies outside the 0 to 7 range of real problem types.
        ''' </summary>
        Public Problem_Type As Integer
        Public Problem_Type_Str As String
        Public Const Problem_Type_Beams As Integer = 0
        Public Const Problem_Type_Slabs As Integer = 1
        Public Const Problem_Type_Columns As Integer = 2
        Public Const Problem_Type_Walls As Integer = 3
        Public Const Problem_Type_LightWalls As Integer = 4
        Public Const Problem_Type_Joint As Integer = 5
        Public Const Problem_Type_Footing As Integer = 6
        Public Const problem_Type_Frame As Integer = 7
        Public Const Problem_Type_Not_Defined As Integer = 100

        Public Problem_Type_Beams_Str As String = "Single beam"
        Public Problem_Type_Slabs_Str As String = "Single slab"
        Public Problem_Type_Columns_Str As String = "Single column"
        Public Problem_Type_Walls_Str As String = "Single Wall"
        Public Problem_Type_LightWalls_Str As String = "Lightly reinforced wall"
        Public Problem_Type_Joint_Str As String = "Beam - column joint"
        Public Problem_Type_Frame_Str As String = "Frame"
        Public Problem_Type_Not_Defined_Str As String = "Not defined"

        Public SoilClass As Integer
        Public Const SC_A As Integer = 0
        Public Const SC_B As Integer = 1
        Public Const SC_C As Integer = 2
        Public Const SC_D As Integer = 3
        Public Const SC_E As Integer = 4
        Public Const SC_S1 As Integer = 5
        Public Const SC_S2 As Integer = 6

        Public Const DCL As Integer = 0
        Public Const DCM As Integer = 1
        Public Const DCH As Integer = 2
        Public Allow_Low_Ductility As Boolean

        ''' <summary>
        ''' Damp_Integer is a 0-based list index and Damping_Ratio the matching value (Damp_Int_3
        ''' pairs with Damp_3, and so on). Damping_n is derived from Damping_Ratio through
        ''' Return_damping_EC8, so it must be recomputed whenever the ratio changes.
        ''' </summary>
        Public Damping_n As Double
        Public Damp_Integer As Integer
        Public Damping_Ratio As Double
        Public Const Damp_Int_3 As Integer = 0
        Public Const Damp_Int_4 As Integer = 1
        Public Const Damp_Int_5 As Integer = 2
        Public Const Damp_Int_6 As Integer = 3
        Public Const Damp_Int_7 As Integer = 4
        Public Const Damp_3 As Double = 3
        Public Const Damp_4 As Double = 4
        Public Const Damp_5 As Double = 5
        Public Const Damp_6 As Double = 6
        Public Const Damp_7 As Double = 7

        Public SpectrumType As Integer
        Public Const Type_1 As Integer = 0
        Public Const Type_2 As Integer = 1

        Public Peak_GR_Acc As Double
        ''' <summary>
        ''' Index and value are stored as a pair, e.g. Peak_Gr_Acc_Int_024 (1) goes with
        ''' Peak_Gr_Acc_Double_024 (0.24); setting one without the other lets them disagree.
        ''' </summary>
        Public Peak_Gr_Acc_Int As Integer
        Public Const Peak_Gr_Acc_Double_016 As Double = 0.16
        Public Const Peak_Gr_Acc_Double_024 As Double = 0.24
        Public Const Peak_Gr_Acc_Double_036 As Double = 0.36
        Public Const Peak_Gr_Acc_Int_016 As Integer = 0
        Public Const Peak_Gr_Acc_Int_024 As Integer = 1
        Public Const Peak_Gr_Acc_Int_036 As Integer = 2

        Public StructuralSystem As Integer
        Public Const SS_Frame As Integer = 0
        Public Const SS_Wall As Integer = 1
        Public Const SS_Dual_Frame As Integer = 2
        Public Const SS_Dual_Wall As Integer = 3
        Public Const SS_InvertedPendum As Integer = 4

        Public Irregularity As Integer
        Public Irreg_InPlan As Boolean
        Public Irreg_InElevation As Boolean

        ''' <summary>
        ''' Code_Selected uses only 0 to 2, a numbering separate from the Code_* constants below,
        ''' where 0 means Code_ACI_318; a value from one set must not be stored in a field that uses
        ''' the other.
        ''' </summary>
        Public Code_Selected As Integer
        Public Code_Selected_Str As String
        Public Const Code_Selected_EC2 As Integer = 0
        Public Const Code_Selected_EC8 As Integer = 1
        Public Const Code_Selected_ACI As Integer = 2
        Public Code_Selected_EC2_Str As String = "Eurocode 2"
        Public Code_Selected_EC8_Str As String = "Eurocode 8"
        Public Code_Selected_ACI_Str As String = "ACI 318-11"
        Public Code_Selected_AS3600_Str As String = "AS 3600-2009"

        ''' <summary>
        ''' National_Annex_Selected takes its values from this list; CreateDefaultProject stores
        ''' Code_EC2_Greek there.
        ''' </summary>
        Public Const Code_ACI_318 As Integer = 0
        Public Const Code_EC2_GENERAL As Integer = 1
        Public Const Code_EC2_German As Integer = 2
        Public Const Code_EC2_Cyprus As Integer = 3
        Public Const Code_EC2_French As Integer = 4
        Public Const Code_EC2_Austrian As Integer = 5
        Public Const Code_EC2_Italian As Integer = 6
        Public Const Code_EC2_Netherlands As Integer = 7
        Public Const Code_EC2_Czech As Integer = 8
        Public Const Code_EC2_Belgium As Integer = 9
        Public Const Code_EC2_Slovakian As Integer = 10
        Public Const Code_EC2_Danish As Integer = 11
        Public Const Code_EC2_Finish As Integer = 12
        Public Const Code_EC2_Swedish As Integer = 13
        Public Const Code_EC8_Greek As Integer = 14
        Public Const Code_EC8_Italian As Integer = 15
        Public Const Code_EC8_Austrian As Integer = 16
        Public Const Code_EC8_Bulgarian As Integer = 17
        Public Const Code_EC8_Cyprus As Integer = 18
        Public Const Code_EC8_Slovenian As Integer = 19
        Public Const Code_EC8_French As Integer = 20
        Public Const Code_EC2_Greek As Integer = 21
        Public Const Code_EC2_UK As Integer = 22
        Public Const Code_AS3600 As Integer = 23
        Public Const Code_ACI_318_2019 As Integer = 25
        Public Const Code_AS3600_2018 As Integer = 26
        Public Const Code_IS456_2000 As Integer = 28
        Public Const Code_CSA_A23_3_19 As Integer = 29
        Public Const CODE_AREMA_2021 As Integer = 30
        Public Const Code_EC2_SINGAPORE As Integer = 31
        Public Const CODE_NTC_2018 As Integer = 32

        Public National_Annex_Selected As Integer
        Public National_Annex_Selected_Str As String
        Public Greek_Annex_Str As String = "Greek National Annex"
        Public Italian_Annex_Str As String = "Italian National Annex"
        Public German_Annex_Str As String = "German National Annex"
        Public Cyprus_Annex_Str As String = "Cyprus National Annex"
        Public French_Annex_Str As String = "French National Annex"
        Public Austrian_Annex_Str As String = "Austrian National Annex"
        Public Bulgarian_Annex_Str As String = "Bulgarian National Annex"
        Public Slovenian_Annex_Str As String = "Slovenian National Annex"
        Public UK_Annex_Str As String = "United Kingdom National Annex"
        Public Netherlands_Annex_Str As String = "Netherlands National Annex"
        Public Czech_Annex_Str As String = "Czech National Annex"
        Public Belgium_Annex_Str As String = "Belgium National Annex"
        Public Slovakian_Annex_Str As String = "Slovakian National Annex"
        Public Danish_Annex_Str As String = "Danish National Annex"
        Public Finish_Annex_Str As String = "Finish National Annex"
        Public Swedish_Annex_Str As String = "Swedish National Annex"
        Public ACI_Annex_Str As String = "ACI 318-11 (US)"
        Public AS3600_Annex_Str As String = "AS 3600-2009 (Australia)"
        Public CN_Annex_Str As String = "CN (China)"

        ''' <summary>
        ''' Passed by reference to SetDefaultBeams, SetDefaultColumns and SetDefaultSlabs in
        ''' CreateDefaultProject, so those setters can update the counts.
        ''' </summary>
        Public number_of_columns As Integer = 0
        Public number_of_beams As Integer = 0
        Public number_of_slabs As Integer = 0
        Public number_of_footings As Integer = 0
        Public number_of_walls As Integer = 0
        Public General_member_index As Integer = 0

        ''' <summary>
        ''' Two overlapping numberings: the column pair uses 0 and 1, and the joint-neighbour set
        ''' uses 0 to 10, so the same integer can mean different positions depending on which set is
        ''' in use.
        ''' </summary>
        Public Const Column_index_left As Integer = 0
        Public Const Column_index_right As Integer = 1
        Public Const Beam_center As Integer = 0
        Public Const Beam_left As Integer = 1
        Public Const Beam_left_back As Integer = 2
        Public Const Beam_left_front As Integer = 3
        Public Const Column_left_up As Integer = 4
        Public Const Column_left_down As Integer = 5
        Public Const Beam_right As Integer = 6
        Public Const Beam_right_back As Integer = 7
        Public Const Beam_right_front As Integer = 8
        Public Const Column_right_up As Integer = 9
        Public Const Column_right_down As Integer = 10

        Public Sub New()
            RebarStandard = RebarStandardEU
        End Sub
#End Region

        ''' <summary>
        ''' Materials are set first because the default beam and column sections are built from
        ''' P3.Concrete and P3.RebarSteel; the metric rebar table is then prepared for MyU before
        ''' any section is created.
        ''' </summary>
        Public Sub CreateDefaultProject(ByRef MyU As Integer, ByRef P3 As Project3D_Deep)
            SetDefaultConcreteCodes()
            Call SetDefaultMaterials(MyU, P3)

            SetUpMETRICrebars(Rebars, MyU)

            ' This object only serves to call the default-section setters on the shared
            ' Sections_Beams and Sections_Columns arrays.
            Dim MySection As New ConcreteSection(0)
            Call MySection.SetDefaultConcreteSections_for_Beams(Sections_Beams, P3.Concrete, P3.RebarSteel)
            Call MySection.SetDefaultConcreteSections_for_Columns(Sections_Columns, P3.Concrete, P3.RebarSteel)
            Dim MySlabSection As New Slab_Section
            Call MySlabSection.SetDefaultSlabSectionsRC(Sections_Slabs)

            Call SetDefaultBeams(Elements_Beams, number_of_beams)
            Call SetDefaultColumns(Elements_Columns, number_of_columns)
            Dim MySlab As New Slab_RC
            Call MySlab.SetDefaultSlabs(Elements_Slabs, number_of_slabs)

            Call SetDefaultSlabReinfStrings(SlabReinforcementDescritions)
            ' Joints and project nodes are reset with a count of 0.
            Call SetDefaultJoints(Joints, 0)
            Call SetDefaultProjectNodes(Project_nodes, 0)

            ' Each index field is set together with its matching string or value, so displayed
            ' text and stored choice agree from the start.
            StructuralSystem = SS_Frame
            Code_Selected = Code_Selected_EC2
            Code_Selected_Str = Code_Selected_EC2_Str
            National_Annex_Selected = Code_EC2_Greek
            National_Annex_Selected_Str = Greek_Annex_Str

            Irreg_InPlan = False
            Irreg_InElevation = False
            Irregularity = 0   'ShapeIrregularity_Regular

            Ductility = DCL
            Allow_Low_Ductility = True

            UserDefined_q = False
            q_behavior = 1

            T_in_Frame_plane = 0.5
            T_out_of_Frame_plane = 0.5

            SoilClass = SC_A
            Peak_Gr_Acc_Int = Peak_Gr_Acc_Int_016
            Peak_GR_Acc = Peak_Gr_Acc_Double_016

            Damp_Integer = Damp_Int_3
            Damping_Ratio = Damp_3
            ' Must follow the Damping_Ratio assignment, since Damping_n is computed from it.
            Damping_n = Return_damping_EC8(Damping_Ratio)


            Problem_Type = Problem_Type_Not_Defined
            Problem_Type_Str = Problem_Type_Not_Defined_Str

            SpectrumType = Type_1

        End Sub

        ''' <summary>
        ''' Replaces the built-in English labels with text from lstr by fixed string ids; fields not
        ''' assigned here keep their initial text. Fields such as Problem_Type_Str hold a copy of a
        ''' label, so any copy made before this call keeps the old language until it is set again.
        ''' </summary>
        Public Sub Public_String_Localization()

            Problem_Type_Beams_Str = lstr(622)
            Problem_Type_Slabs_Str = lstr(623) '' "Single slab"
            Problem_Type_Columns_Str = lstr(624) '' "Single column"
            Problem_Type_Walls_Str = lstr(625) ''"Single Wall"
            Problem_Type_LightWalls_Str = lstr(626) ''"Lightly reinforced wall"
            Problem_Type_Joint_Str = lstr(627)
            Problem_Type_Frame_Str = lstr(628)
            Problem_Type_Not_Defined_Str = lstr(629)
            Code_Selected_EC2_Str = lstr(630)
            Code_Selected_EC8_Str = lstr(631)
            Greek_Annex_Str = lstr(632)
            Italian_Annex_Str = lstr(633)
            German_Annex_Str = lstr(634)
            Cyprus_Annex_Str = lstr(635)
            French_Annex_Str = lstr(636)
            Austrian_Annex_Str = lstr(637)
            Bulgarian_Annex_Str = lstr(638)
            Slovenian_Annex_Str = lstr(639)
            UK_Annex_Str = lstr(640)

            Slab_Fixed_All_Str = lstr(641)
            Slab_Free_bot_Str = lstr(642)
            Slab_Free_right_Str = lstr(643)
            Slab_Free_top_Str = lstr(644)
            Slab_Free_left_Str = lstr(645)
            Slab_Free_right_bot_Str = lstr(646)
            Slab_Free_right_top_Str = lstr(647)
            Slab_Free_left_top_Str = lstr(648)
            Slab_Free_left_bot_Str = lstr(649)
            Slab_Free_top_bot_Str = lstr(650)
            Slab_Free_left_right_Str = lstr(651)
            Slab_Fixed_left_Str = lstr(652)
            Slab_Fixed_bot_Str = lstr(653)
            Slab_Fixed_right_Str = lstr(654)
            Slab_Fixed_top_Str = lstr(655)
            Slab_Free_All_Str = lstr(656)

        End Sub

        ''' <summary>
        ''' Clamps the element's section index to the last entry of the matching library and writes
        ''' it back before copying; with five beam sections (upper bound 4) an index of 7 becomes 4.
        ''' Only the upper end is clamped, and element types other than Beam and Column are left
        ''' unchanged.
        ''' </summary>
        Public Sub Pass_Sections_used_to_Elements(ByRef MyCE As ConcreteElement, ByRef MyI As ProjectInformation)
            Select Case MyCE.Type
                Case ConcreteElement.enumType.Beam
                    MyCE.Sec_Index = Min(MyCE.Sec_Index, Sections_Beams.GetUpperBound(0))
                    Call Pass_Sections_to_Beams(MyCE, MyCE.Sec_Index, Sections_Beams, MyI)
                Case ConcreteElement.enumType.Column
                    MyCE.Sec_Index = Min(MyCE.Sec_Index, Sections_Columns.GetUpperBound(0))
                    Call Pass_Sections_to_Columns(MyCE, MyCE.Sec_Index, Sections_Columns, MyI)
            End Select
        End Sub

        ''' <summary>
        ''' Gives a beam three separate section objects, each a copy of the chosen library section,
        ''' with Fcd from gConc, acc and kt and Fyd from gSteel of the current code. The constructor
        ''' argument 0 equals the BeamSection constant.
        ''' </summary>
        Public Sub Pass_Sections_to_Beams(ByRef MyCE As ConcreteElement, ByRef Section_index As Integer, ByRef BeamSections() As ConcreteSection, ByRef MyI As ProjectInformation)
            Dim i As Integer

            Dim pgc As Double = ConcreteCodes(CurrentConcreteCode).gConc
            Dim pat As Double = ConcreteCodes(CurrentConcreteCode).acc
            Dim pkt As Double = ConcreteCodes(CurrentConcreteCode).kt
            Dim Ps As Double = ConcreteCodes(CurrentConcreteCode).gSteel

            ' ReDim without Preserve discards any sections the element held before.
            ReDim MyCE.Sections(2)

            For i = 0 To 2
                MyCE.Sections(i) = New ConcreteSection(0)
                CopySections(BeamSections(Section_index), MyCE.Sections(i))
                ' Both strengths are computed from the library section's Fc and Fy rather than
                ' from the copy.
                MyCE.Sections(i).Fcd = Return_Fcd(BeamSections(Section_index).Fc, pgc, pat, pkt)
                MyCE.Sections(i).Fyd = Return_Fyd(ConcreteCodes(CurrentConcreteCode), BeamSections(Section_index).Fy, Ps, MyI)
            Next
        End Sub

        ''' <summary>
        ''' Same as the beam version with two section slots; the constructor argument 1 equals the
        ''' ColumnSection constant.
        ''' </summary>
        Public Sub Pass_Sections_to_Columns(ByRef MyCE As ConcreteElement, ByRef Section_index As Integer, ByRef ColumnSections() As ConcreteSection, ByRef MyI As ProjectInformation)
            Dim i As Integer

            Dim pgc As Double = ConcreteCodes(CurrentConcreteCode).gConc
            Dim pat As Double = ConcreteCodes(CurrentConcreteCode).acc
            Dim pkt As Double = ConcreteCodes(CurrentConcreteCode).kt
            Dim Ps As Double = ConcreteCodes(CurrentConcreteCode).gSteel

            ReDim MyCE.Sections(1)

            For i = 0 To 1
                MyCE.Sections(i) = New ConcreteSection(1)
                CopySections(ColumnSections(Section_index), MyCE.Sections(i))
                MyCE.Sections(i).Fcd = Return_Fcd(ColumnSections(Section_index).Fc, pgc, pat, pkt)
                MyCE.Sections(i).Fyd = Return_Fyd(ConcreteCodes(CurrentConcreteCode), ColumnSections(Section_index).Fy, Ps, MyI)
            Next
        End Sub

        ''' <summary>
        ''' Builds five slab section copies. Unlike beams and columns, the strengths are obtained
        ''' from the element and slot i through Return_Fcd_Slab and Return_Fyd_slab, which run only
        ''' after the copy is stored in MyCE.Sections(i).
        ''' </summary>
        Public Sub Pass_Sections_to_Slabs(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef SlabSections() As Slab_Section, ByRef MyXML As MyXML_Result)
            Dim i As Integer

            Dim pgc As Double = ConcreteCodes(CurrentConcreteCode).gConc
            Dim pat As Double = ConcreteCodes(CurrentConcreteCode).acc
            Dim pkt As Double = ConcreteCodes(CurrentConcreteCode).kt
            Dim Ps As Double = ConcreteCodes(CurrentConcreteCode).gSteel

            ReDim MyCE.Sections(4)

            For i = 0 To 4
                MyCE.Sections(i) = New Slab_Section
                Copy_Slab_Sections(SlabSections(Section_index), MyCE.Sections(i))
                MyCE.Sections(i).Fcd = Return_Fcd_Slab(MyCE, i, pgc, pkt, pat)
                MyCE.Sections(i).Fyd = Return_Fyd_slab(MyCE, i, Ps, MyXML)
            Next
        End Sub

        ''' <summary>
        ''' Same upper-bound clamp as for beams and columns, against the Sections_Slabs library.
        ''' </summary>
        Public Sub Pass_Sections_used_to_Slabs(ByRef MyCE As Slab_RC, ByRef MyXML As MyXML_Result)
            MyCE.Sec_Index = Min(MyCE.Sec_Index, Sections_Slabs.GetUpperBound(0))
            Call Pass_Sections_to_Slabs(MyCE, MyCE.Sec_Index, Sections_Slabs, MyXML)
        End Sub

        ''' <summary>
        ''' Sizes DetailSec to the same upper bound as Sections and fills each slot with a new empty
        ''' ConcreteDetailedSection, so both arrays share indices; Sections must already exist,
        ''' otherwise GetUpperBound fails on Nothing. Earlier detailed sections are discarded.
        ''' </summary>
        Public Sub Generate_DetailedSections(ByRef MyCE As ConcreteElement, ByRef MySEC() As ConcreteSection)
            Dim n As Integer = MyCE.Sections.GetUpperBound(0)

            ReDim MyCE.DetailSec(n)
            Dim i As Integer
            For i = 0 To n
                MyCE.DetailSec(i) = New ConcreteDetailedSection

            Next

        End Sub
        ''' <summary>
        ''' Same pairing for slabs: after Pass_Sections_to_Slabs, DetailSec gets indices 0 to 4.
        ''' </summary>
        Public Sub Generate_DetailedSections_slab(ByRef MyCE As Slab_RC, ByRef MySEC() As Slab_Section)
            Dim n As Integer = MyCE.Sections.GetUpperBound(0)

            ReDim MyCE.DetailSec(n)
            Dim i As Integer
            For i = 0 To n
                MyCE.DetailSec(i) = New ConcreteDetailedSection

            Next

        End Sub

        ''' <summary>
        ''' Returns MyCode.kt as stored; the starting value of 1 is always overwritten.
        ''' </summary>
        Public Function Return_kt(ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode) As Double
            Dim result As Double = 1
            result = MyCode.kt
            'EC2 Value [ two plenty seasons 0.4  |  only short term 0.6 ]
            Return result
        End Function

        ''' <summary>
        ''' A negative moment selects top reinforcement; zero or positive gives False, e.g. M = -12
        ''' returns True and M = 0 returns False.
        ''' </summary>
        Public Function Get_If_Top_Reinforcement(ByRef M As Double) As Boolean
            If M >= 0 Then
                Get_If_Top_Reinforcement = False
            Else
                Get_If_Top_Reinforcement = True
            End If
        End Function

        ''' <summary>
        ''' Converts Fc from the project units (UnitSystem is 1-based, hence the -1) to the scale of
        ''' UnitConvert(1), adds 8 there, and converts the sum back. When both factors are equal, Fc
        ''' = 30 gives 38.
        ''' </summary>
        Public Function Return_Fcm(ByRef MyCE As ConcreteSection, ByRef MyI As ProjectInformation) As Double
            Dim fck1 As Double = MyCE.Fc * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
            Return_Fcm = fck1 + 8
            Return_Fcm *= UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
        End Function

        ''' <summary>
        ''' Scales by UnitConvert(1).fc over the project factor; same formula as Return_FcFromMPA,
        ''' and the inverse of Return_FcMPA.
        ''' </summary>
        Public Shared Function Return_FcKsi(ByRef fc As Double, ByRef MyI As ProjectInformation) As Double
            Return_FcKsi = fc * UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
        End Function
        ''' <summary>
        ''' Scales by the project factor over UnitConvert(1).fc; same formula as Return_FcToKsi.
        ''' </summary>
        Public Shared Function Return_FcMPA(ByRef fc As Double, ByRef MyI As ProjectInformation) As Double
            Return_FcMPA = fc * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
        End Function

        Public Shared Function Return_FcFromMPA(ByRef fc As Double, ByRef MyI As ProjectInformation) As Double
            Return_FcFromMPA = fc * UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
        End Function
        Public Function Return_FcToKsi(ByRef fc As Double, ByRef MyI As ProjectInformation) As Double
            Return_FcToKsi = fc * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
        End Function

        '****************************************************************
        ' Design Values Dim's
        '****************************************************************

        Public TempECHO As String

        ''' <summary>
        ''' Values match the constructor arguments used for section copies: 0 for beam sections, 1
        ''' for column sections.
        ''' </summary>
        Public Const BeamSection = 0
        Public Const ColumnSection = 1

        Public Calc_progress_S_Beam_Left As String
        Public Calc_progress_S_Beam_Middle As String
        Public Calc_progress_S_Beam_Right As String

        Public Calc_progress_S_Column_top As String
        Public Calc_progress_S_Column_bot As String


        Public Calc_progress_S_Beam_Shear_Left As String
        Public Calc_progress_S_Beam_Shear_Middle As String
        Public Calc_progress_S_Beam_Shear_Right As String

        Public Calc_progress_S_Column_Shear_Top As String
        Public Calc_progress_S_Column_Shear_Bot As String

        Public Calc_progress_S_Slab As String
        Public Calc_progress_S_Slab_Shear As String

        Public gm As Double = 2.5 'GAMMA UNCERTAINITY RATION FOR SHEAR OUT OF PLANE 
        Public fc_ft As Double = 10
        '###############################################################################################
        '     FOR SLAB CALCULATIONS
        '###############################################################################################
        Public Const Xdirection = 0
        Public Const Ydirection = 1

        ''' <summary>
        ''' Cleared by both ModifyAllRCsolverUnits overloads after a unit change, so results
        ''' computed in the old units count as stale.
        ''' </summary>
        Public IsCalculated As Boolean = False

    End Class

    ''' <summary>
    ''' Converts all solver data from the project's unit system to system n (1-based): the converter
    ''' is built first, the rebar table is rebuilt for n, then every object is converted with
    ''' rounding on. OptPassClosestBars also snaps beam and column section bars to the new table.
    ''' </summary>
    Public Sub ModifyAllRCsolverUnits(ByVal n As Integer, OptPassClosestBars As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation)
        'Passes Project units to Rc solver units

        'PASS UNITS TO RCSOLVER ELEMETS

        On Error Resume Next
        ' Both unit systems are 1-based, hence the -1 when indexing UnitConvert.
        Dim MyP As UnitConversion = DetermineUnitConvertor(UnitConvert(MyI.UnitSystem - 1), UnitConvert(n - 1))

        ' The table is rebuilt in the target units before conversion, so closest-bar matching
        ' inside ModifyUnits_RcSolver compares against bars in the new units.
        SetUpAllDefaultRebars(Rebars, n)

        ' STEP I SET ALL ELEMENTS TO THE CORRECT UNITS
        ModifyUnits_RcSolver(MyP, True, OptPassClosestBars)

        ' Under On Error Resume Next, an error raised inside ModifyUnits_RcSolver abandons the
        ' rest of that routine and resumes here, so this flag is still cleared even when only part
        ' of the data was converted.
        MyRCsolver.IsCalculated = False

    End Sub


    ''' <summary>
    ''' Same steps as the other overload, but the source unit system U1 is given directly instead of
    ''' being read from a ProjectInformation.
    ''' </summary>
    Public Sub ModifyAllRCsolverUnits(ByVal U1 As Integer, ByVal n As Integer, OptPassClosestBars As Boolean)
        'Passes Project units to Rc solver units

        'PASS UNITS TO RCSOLVER ELEMETS

        On Error Resume Next
        Dim MyP As UnitConversion = DetermineUnitConvertor(UnitConvert(U1 - 1), UnitConvert(n - 1))

        SetUpAllDefaultRebars(Rebars, n)

        ' STEP I SET ALL ELEMENTS TO THE CORRECT UNITS
        ModifyUnits_RcSolver(MyP, True, OptPassClosestBars)

        MyRCsolver.IsCalculated = False
    End Sub

    ''' <summary>
    ''' Applies one converter to every shared collection in turn: beam, column and slab section
    ''' libraries, then beam and column elements, joints, project nodes and slab elements. Rebars
    ''' must already hold the target table when OptResetBarsToStandard is True, because section bars
    ''' are matched against it.
    ''' </summary>
    Public Sub ModifyUnits_RcSolver(ByRef U As UnitConversion, ByRef DoRound As Boolean, OptResetBarsToStandard As Boolean)
        '##########################################################################################
        '                     1.  SET BEAM SECTION -  UNITS
        '##########################################################################################
        For Each MySec In Sections_Beams
            Call MySec.ModifyUnits(U, DoRound)

            If OptResetBarsToStandard Then
                ' Only beam and column sections are snapped to the table; slab sections are
                ' converted without this step.
                Call MySec.PassClosestUSbars(Rebars, MyRCsolver.RebarStandard)
            End If

        Next

        '##########################################################################################
        '                    2.   SET COLUMN SECTION -  UNITS
        '##########################################################################################
        For Each col As ConcreteSection In Sections_Columns
            Call col.ModifyUnits(U, DoRound)

            If OptResetBarsToStandard Then
                Call col.PassClosestUSbars(Rebars, MyRCsolver.RebarStandard)
            End If

        Next

        '##########################################################################################
        '                   3.    SET SLAB SECTION -  UNITS
        '##########################################################################################
        For Each slbsec In Sections_Slabs
            ' Slab section libraries receive the same converter and rounding flag as beam and
            ' column sections.
            Call slbsec.ModifyUnits(U, DoRound)
        Next

        '##########################################################################################
        '                  4.     SET BEAM  -  UNITS
        '##########################################################################################
        For Each beam_el In Elements_Beams
            ' Elements are converted after the section libraries, using the same converter and
            ' rounding flag.
            Call beam_el.ModifyUnits(U, DoRound)
        Next

        '##########################################################################################
        '                  5.    SET COLUMN  -  UNITS
        '##########################################################################################
        For Each col_el In Elements_Columns
            Call col_el.ModifyUnits(U, DoRound)
        Next


        '##########################################################################################
        '                  5.    SET JOINTS  -  UNITS
        '##########################################################################################
        For Each jt In Joints
            Call jt.ModifyUnits(U, DoRound)
        Next
        '##########################################################################################
        '                  6.    SET Project Nodes  -  UNITS
        '##########################################################################################
        For Each nd In Project_nodes
            Call nd.ModifyUnits(U, DoRound)
        Next

        '##########################################################################################
        '                   7.    SET SLAB ELEMENT -  UNITS
        '##########################################################################################
        For Each slb In Elements_Slabs
            ' Slab elements are converted last, after joints and project nodes.
            Call slb.ModifyUnits(U, DoRound)
        Next


    End Sub


End Module
End Namespace
