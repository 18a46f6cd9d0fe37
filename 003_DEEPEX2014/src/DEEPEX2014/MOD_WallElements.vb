Option Strict Off
Option Explicit On
Imports DeepEx2014.ModMain
Imports DEEPEX.ModMain
Imports ElegantData
Imports System.Drawing
Namespace DEEPEX2014
Partial Public Module MOD_WallElements

#Region "WALL_Elements class"
    ''' <summary>
    ''' Element of wall with uniform section
    ''' </summary>
    ''' <remarks></remarks>
    Partial Class WallElement
        ''' <summary>
        ''' name of the element
        ''' </summary>
        ''' <remarks></remarks>
        Public Name As String
        ''' <summary>
        ''' index of the wall
        ''' </summary>
        ''' <remarks></remarks>
        Public WallIndex As Integer
        ''' <summary>
        ''' indication if the wall is active in the stage
        ''' </summary>
        ''' <remarks></remarks>
        Public IsActive() As Boolean
        ''' <summary>
        ''' index of the sheet pile used for each stage (if different for each stage)
        ''' </summary>
        ''' <remarks></remarks>
        Public WallProperty() As Integer

        ''' <summary>
        ''' Indicator that wall section is the same as the master wall or not
        ''' </summary>
        ''' <remarks></remarks>
        Public IsSlave As Boolean


        ''' <summary>
        ''' offset in x location from wall section
        ''' </summary>
        ''' <remarks></remarks>
        Public Xoff As Double

        ''' <summary>
        ''' x-coordinate
        ''' </summary>
        ''' <remarks></remarks>
        Public X As Double
        ''' <summary>
        ''' the top elevation
        ''' </summary>
        ''' <remarks></remarks>
        Public Top As Double
        ''' <summary>
        ''' the bottom elevation
        ''' </summary>
        ''' <remarks></remarks>
        Public Bottom As Double
        ''' <summary>
        ''' the length between top and bottom elevations
        ''' </summary>
        ''' <remarks></remarks>
        Public L As Double
        ''' <summary>
        ''' position option: (2) both side of the element are not connected to a face
        ''' (1) the top of the element is connected to a face, the bottom is not connected
        ''' (0) the bottom of the element is connected to a face, the top is not connected
        ''' (-1) both top and bottom are connected to a face
        ''' </summary>
        ''' <remarks></remarks>
        Public PositionOption As Integer

        ''' <summary>
        ''' DOF at top nodes
        ''' </summary>
        ''' <remarks></remarks>
        Public FIX_ROT_top As Boolean
        ''' <summary>
        ''' DOF at bottom nodes
        ''' </summary>
        ''' <remarks></remarks>
        Public FIX_ROT_bot As Boolean
        ''' <summary>
        ''' DOF at top nodes
        ''' </summary>
        ''' <remarks></remarks>
        Public FIX_TR_top As Boolean
        ''' <summary>
        ''' DOF at bottom nodes
        ''' </summary>
        ''' <remarks></remarks>
        Public FIX_TR_bot As Boolean

        ''' <summary>
        ''' an indicator that each element might have distinct set of properties (ID_property) per stage 
        ''' if false, then all elements follows Wall(ID) properties
        ''' </summary>
        ''' <remarks></remarks>
        Public UseDifferentWallSections As Boolean


        ''' <summary>
        ''' few elevations
        ''' </summary>
        ''' <remarks></remarks>
        Public EL() As Double
        ''' <summary>
        ''' moment i for the element
        ''' </summary>
        ''' <remarks></remarks>
        Public MI(, ) As Double
        ''' <summary>
        ''' moment j for the element
        ''' </summary>
        ''' <remarks></remarks>
        Public MJ(, ) As Double
        ''' <summary>
        ''' shear i for the element
        ''' </summary>
        ''' <remarks></remarks>
        Public VI(, ) As Double
        ''' <summary>
        ''' shear J for the element
        ''' </summary>
        ''' <remarks></remarks>
        Public VJ(, ) As Double
        ''' <summary>
        ''' deflection for the element
        ''' </summary>
        ''' <remarks></remarks>
        Public dx(, ) As Double
        ''' <summary>
        ''' soil pressure for the element
        ''' </summary>
        ''' <remarks></remarks>
        Public P(, ) As Double

        ''' <summary>
        ''' wall resistance for leftside
        ''' </summary>
        ''' <remarks></remarks>
        Public MultL(,) As Double
        ''' <summary>
        ''' wall resistance for rightside
        ''' </summary>
        ''' <remarks></remarks>
        Public MultR(,) As Double
        ''' <summary>
        ''' shear resistance for leftside
        ''' </summary>
        ''' <remarks></remarks>
        Public VultL(,) As Double
        ''' <summary>
        ''' shear resistance for rightside
        ''' </summary>
        ''' <remarks></remarks>
        Public VultR(,) As Double

        ''' <summary>
        ''' total stress checks in each element
        ''' </summary>
        ''' <remarks></remarks>
        Public StressCheck(,) As Double
        ''' <summary>
        ''' moment stress checks in each element
        ''' </summary>
        ''' <remarks></remarks>
        Public StressCheckM(,) As Double
        ''' <summary>
        ''' shear stress checks in each element
        ''' </summary>
        ''' <remarks></remarks>
        Public StressCheckV(,) As Double

        ''' <summary>
        ''' hoop stress on inside at each element
        ''' </summary>
        ''' <remarks></remarks>
        Public HoopI(,) As Double  'kPa
        ''' <summary>
        ''' hoop stress on outside at each element
        ''' </summary>
        ''' <remarks></remarks>
        Public HoopJ(,) As Double   'kPa
        ''' <summary>
        ''' max hoop stress on inside and outside
        ''' </summary>
        ''' <remarks></remarks>
        Public HoopMax() As Double
        ''' <summary>
        ''' min hoop stress on inside and outside
        ''' </summary>
        ''' <remarks></remarks>
        Public HoopMin() As Double

        ''' <summary>
        ''' max hoop stress
        ''' </summary>
        ''' <remarks></remarks>
        Public HoopMaxALL As Double
        ''' <summary>
        ''' min hoop stress
        ''' </summary>
        ''' <remarks></remarks>
        Public HoopMinALL As Double

        ''' <summary>
        ''' hoop stress check on max side
        ''' </summary>
        ''' <remarks></remarks>
        Public HoopSigmaMAX() As Double
        ''' <summary>
        ''' hoop stress check on min side
        ''' </summary>
        ''' <remarks></remarks>
        Public HoopSigmaMIN() As Double

        ''' <summary>
        ''' factor of safety in buckling
        ''' </summary>
        ''' <remarks></remarks>
        Public FS_HoopBuck() As Double
        ''' <summary>
        ''' indicator that factor of safety in buckling was carried out
        ''' </summary>
        ''' <remarks></remarks>
        Public HasFS_Buckling_Hoop() As Boolean


        'envelope values
        ''' <summary>
        ''' positive moment envelope values
        ''' </summary>
        ''' <remarks></remarks>
        Public MenvP() As Double
        ''' <summary>
        ''' negative moment envelope values
        ''' </summary>
        ''' <remarks></remarks>
        Public MenvN() As Double
        ''' <summary>
        ''' shear i positive envelope values
        ''' </summary>
        ''' <remarks></remarks>
        Public VIenvP() As Double
        ''' <summary>
        ''' shear j positive envelope values
        ''' </summary>
        ''' <remarks></remarks>
        Public VJenvP() As Double
        ''' <summary>
        ''' shear i negative envelope values
        ''' </summary>
        ''' <remarks></remarks>
        Public VIenvN() As Double
        ''' <summary>
        ''' shear j negative envelope values
        ''' </summary>
        ''' <remarks></remarks>
        Public VJenvN() As Double

        'positive and negative moments
        ''' <summary>
        ''' moment capacity at left side where peak positive moment occurs
        ''' </summary>
        ''' <remarks></remarks>
        Public McapCritL As Double
        ''' <summary>
        ''' moment capacity at right side where peak negative moment occurs
        ''' </summary>
        ''' <remarks></remarks>
        Public McapCritR As Double

        'positive and negative shears
        ''' <summary>
        ''' max positive shear in element
        ''' </summary>
        ''' <remarks></remarks>
        Public VmaxN As Double
        ''' <summary>
        ''' max negative shear in element
        ''' </summary>
        ''' <remarks></remarks>
        Public VmaxP As Double
        ''' <summary>
        ''' shear capacity at top node where peak shear occurs
        ''' </summary>
        ''' <remarks></remarks>
        Public VcapCritL As Double
        ''' <summary>
        ''' shear capacity at bottom node where peak shear occurs
        ''' </summary>
        ''' <remarks></remarks>
        Public VcapCritR As Double

        'moment and shear with stages
        ''' <summary>
        ''' max positive moments in stage
        ''' </summary>
        ''' <remarks></remarks>
        Public MmaxST() As Double
        ''' <summary>
        ''' max negative moments in stage
        ''' </summary>
        ''' <remarks></remarks>
        Public MminST() As Double
        ''' <summary>
        ''' max positive shears in stage
        ''' </summary>
        ''' <remarks></remarks>
        Public VmaxST() As Double
        ''' <summary>
        ''' max negative shears in stage
        ''' </summary>
        ''' <remarks></remarks>
        Public VminST() As Double

        'global envelopes
        ''' <summary>
        ''' global envelope of positive moments
        ''' </summary>
        ''' <remarks></remarks>
        Public MenvPglobal() As Double
        ''' <summary>
        ''' global envelope of negative moments
        ''' </summary>
        ''' <remarks></remarks>
        Public MenvNglobal() As Double
        ''' <summary>
        ''' max negative moment of the global envelope
        ''' </summary>
        ''' <remarks></remarks>
        Public MmaxNglobal As Double
        ''' <summary>
        ''' max positive moment of the global envelope
        ''' </summary>
        ''' <remarks></remarks>
        Public MmaxPglobal As Double

        ''' <summary>
        ''' global envelope of positive shears
        ''' </summary>
        ''' <remarks></remarks>
        Public VIenvGlobalP() As Double
        ''' <summary>
        ''' global envelope of positive shears
        ''' </summary>
        ''' <remarks></remarks>
        Public VJenvGlobalP() As Double
        ''' <summary>
        ''' global envelope of negative shears
        ''' </summary>
        ''' <remarks></remarks>
        Public VIenvGlobalN() As Double
        ''' <summary>
        ''' global envelope of negative shears
        ''' </summary>
        ''' <remarks></remarks>
        Public VJenvGlobalN() As Double
        ''' <summary>
        ''' max global shear
        ''' </summary>
        ''' <remarks></remarks>
        Public VmaxGlobal As Double
        ''' <summary>
        ''' min global shear
        ''' </summary>
        ''' <remarks></remarks>
        Public VminGlobal As Double

        ''' <summary>
        ''' max stress ratio for moment for each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public STRmaxM As Double
        ''' <summary>
        ''' max stress ratio for shear for each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public STRmaxV As Double
        ''' <summary>
        ''' max stress ratio for each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public STRmax As Double

        ''' <summary>
        ''' max stress ratio for moment for each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public STRmaxMST() As Double
        ''' <summary>
        ''' max stress ratio for shear for each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public STRmaxVST() As Double
        ''' <summary>
        ''' max stress ratio for each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public STRmaxST() As Double

        ''' <summary>
        ''' index of the stage for max stress ratio for moment for each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public iST_STRmaxM As Integer
        ''' <summary>
        ''' index of the stage for max stress ratio for shear for each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public iST_STRmaxV As Integer
        ''' <summary>
        ''' index of the stage for max stress ratio for each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public iST_STRmax As Integer

        'index of the element along the elevations for max quantity
        ''' <summary>
        ''' index of the element along the elevations for max stress ratio for moment
        ''' </summary>
        ''' <remarks></remarks>
        Public i_STRmaxM As Integer
        ''' <summary>
        ''' index of the element along the elevations for max stress ratio for shear
        ''' </summary>
        ''' <remarks></remarks>
        Public i_STRmaxV As Integer
        ''' <summary>
        ''' index of the element along the elevations for max stress ratio
        ''' </summary>
        ''' <remarks></remarks>
        Public i_STRmax As Integer

        'index of the stage where max positive moment and shear occur
        ''' <summary>
        ''' index of the stage where max positive moment occur
        ''' </summary>
        ''' <remarks></remarks>
        Public iST_MMaxP As Integer
        ''' <summary>
        ''' index of the stage where max negative moment occur
        ''' </summary>
        ''' <remarks></remarks>
        Public iST_MMaxN As Integer

        'service stress combinations
        ''' <summary>
        ''' indicator that stress combination is defined
        ''' </summary>
        ''' <remarks></remarks>
        Public ServiceStressesExistB() As Boolean

        ''' <summary>
        ''' factor of safety for tension in each element
        ''' </summary>
        ''' <remarks></remarks>
        Public FIC(,) As Double
        ''' <summary>
        ''' factor of safety for compression in each element
        ''' </summary>
        ''' <remarks></remarks>
        Public FIS(,) As Double

        ''' <summary>
        ''' max factor of safety for tension in each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public FICmaxST() As Double
        ''' <summary>
        ''' envelope max factor of safety for tension for all stages
        ''' </summary>
        ''' <remarks></remarks>
        Public FICmaxENV As Double
        ''' <summary>
        ''' max factor of safety for compression in each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public FISmaxST() As Double
        ''' <summary>
        ''' envelope max factor of safety for compression for all stages
        ''' </summary>
        ''' <remarks></remarks>
        Public FISmaxENV As Double


        'soil reactions
        ''' <summary>
        ''' max soil reaction in each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public PmaxST() As Double
        ''' <summary>
        ''' min soil reaction in each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public PminST() As Double
        ''' <summary>
        ''' envelope max soil reaction for all stages
        ''' </summary>
        ''' <remarks></remarks>
        Public Pmax As Double
        ''' <summary>
        ''' envelope min soil reaction for all stages
        ''' </summary>
        ''' <remarks></remarks>
        Public Pmin As Double

        ''' <summary>
        ''' indicator that crack checks are carried out or not
        ''' </summary>
        ''' <remarks></remarks>
        Public Crack_Checked() As Boolean
        ''' <summary>
        ''' crack width in each element
        ''' </summary>
        ''' <remarks></remarks>
        Public Crack_Width() As Double  'in mm
        ''' <summary>
        ''' is crack ok at top or bottom
        ''' </summary>
        ''' <remarks></remarks>
        Public Crack_IsTop() As Double
        ''' <summary>
        ''' ratio: crack width vs min crack width per code
        ''' </summary>
        ''' <remarks></remarks>
        Public Crack_Good() As Double

        ''' <summary>
        ''' is reinforcement based on shear checked
        ''' </summary>
        ''' <remarks></remarks>
        Public Shear_ReinforcementIsChecked() As Boolean
        ''' <summary>
        ''' max space between vertical reinforcement based on shear effects
        ''' </summary>
        ''' <remarks></remarks>
        Public Shear_MaxSpaceV() As Double  'in m
        ''' <summary>
        ''' min space between vertical reinforcement based on shear effects
        ''' </summary>
        ''' <remarks></remarks>
        Public Shear_MinSpaceV() As Double  'in mm
        ''' <summary>
        ''' is spacing verified
        ''' </summary>
        ''' <remarks></remarks>
        Public Shear_MeetsSpacing() As Boolean
        ''' <summary>
        ''' does it meets min size
        ''' </summary>
        ''' <remarks></remarks>
        Public Shear_MeetsMinSize() As Boolean
        ''' <summary>
        ''' min size per code
        ''' </summary>
        ''' <remarks></remarks>
        Public Shear_MinSize() As Double 'in mm
        ''' <summary>
        ''' min area for one row of reinforcement per code
        ''' </summary>
        ''' <remarks></remarks>
        Public Shear_MinShearAreaCode() As Double 'in mm^2/m
        ''' <summary>
        ''' area provided as vertical reinforcement in (mm^2/m)
        ''' </summary>
        ''' <remarks></remarks>
        Public Shear_ShearAreaProvided() As Double 'in mm^2/m
        ''' <summary>
        ''' is vertical reinforcement area provided good?
        ''' </summary>
        ''' <remarks></remarks>
        Public Shear_MeetsMinArea() As Double 'in mm^2/m

        'tender
        ''' <summary>
        ''' lagging moment capacity at each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public LagMcap() As Double
        ''' <summary>
        ''' lagging shear capacity at each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public LagVcap() As Double
        ''' <summary>
        ''' FS in moment
        ''' </summary>
        ''' <remarks></remarks>
        Public LagFSm() As Double
        ''' <summary>
        ''' FS in shear
        ''' </summary>
        ''' <remarks></remarks>
        Public LagFSv() As Double

        ''' <summary>
        ''' lagging moment at each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public LagM() As Double
        ''' <summary>
        ''' lagging shear at each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public LagV() As Double
        ''' <summary>
        ''' lagging pressure at each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public LagP() As Double
        ''' <summary>
        ''' lagging pressure at each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public LagPressure() As Double
        ''' <summary>
        ''' span for lagging at each stage
        ''' </summary>
        ''' <remarks></remarks>
        Public LagSpan() As Double


        'conventional results
        ''' <summary>
        ''' Structure to keep detection path for conventional results
        ''' </summary>
        ''' <remarks></remarks>
        Public DetectPath As MOD_NewDrawingFunctions.DetectionPath

        ''' <summary>
        ''' creates a new wall element
        ''' </summary>
        ''' <param name="MyName"></param>
        ''' <param name="Windex"></param>
        ''' <param name="iST"></param>
        ''' <param name="DS"></param>
        ''' <param name="MyX1"></param>
        ''' <param name="Top1"></param>
        ''' <param name="Bottom1"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal MyName As String, ByVal Windex As Integer, ByRef iST As Integer, ByRef DS As DesignSection, ByRef MyX1 As Double, ByRef Top1 As Double, ByRef Bottom1 As Double)
            Dim i As Integer
            Dim nST As Integer

            Name = MyName
            WallIndex = Windex
            nST = DS.GetNumberOfStages()

            X = MyX1
            ' Xoff is taken relative to DS.Staging(Windex).MyWall.X at construction, and later
            ' moves of that wall do not change it here. Example: X = 12.5 with the wall at 10
            ' gives 2.5.
            Xoff = X - DS.Staging(Windex).MyWall.X
            Top = Top1
            Bottom = Bottom1
            ' L is positive only when Top is above Bottom; AddNewWallElement orders them.
            L = Top - Bottom

            ' ResetStages must size IsActive to at least nST + 1 entries, since the loop below
            ' writes index nST.
            ResetStages(nST)

            ' All four degrees of freedom start fixed at both ends.
            FIX_ROT_top = True
            FIX_ROT_bot = True
            FIX_TR_bot = True
            FIX_TR_top = True

            ' The element is active from stage iST through the last stage; iST = 0 makes it active
            ' in every stage.
            For i = iST To nST
                IsActive(i) = True
            Next

            UseDifferentWallSections = False

        End Sub

        ''' <summary>
        ''' Only Name is set; all arrays stay Nothing until Copy or another routine fills them.
        ''' </summary>
        Public Sub New()
            Name = " "
        End Sub
        ''' <summary>
        ''' Unlike the overload above, this one does not call ResetStages, so IsActive, WallProperty
        ''' and the result arrays stay Nothing.
        ''' </summary>
        Public Sub New(ByVal MyName As String, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef MyX1 As Double, ByRef Top1 As Double, ByRef Bottom1 As Double)

            Name = MyName
            WallIndex = Windex
            X = MyX1
            Xoff = X - DS.Staging(Windex).MyWall.X
            Top = Top1
            Bottom = Bottom1
            L = Top - Bottom

            FIX_ROT_top = True
            FIX_ROT_bot = True
            FIX_TR_bot = True
            FIX_TR_top = True

            UseDifferentWallSections = False

        End Sub

        ''' <summary>
        ''' Input/Output the properties of the wall element
        ''' </summary>
        ''' <param name="DIVS"></param>
        ''' <param name="MyVER"></param>
        ''' <remarks></remarks>
        Public Overloads Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            Dim tempSTR As String
            Dim i, jmax As Integer

            tempSTR = ""

            tempSTR = tempSTR & "*START: WALL ELEMENT DATA" & vbCrLf

            ' An empty name is replaced by a space on the object itself, so the name line is never
            ' blank.
            If Name = "" Then
                Name = " "
            End If
            tempSTR = tempSTR & Name & vbCrLf

            ' The field order is fixed: WallIndex, X, Xoff, Top, Bottom, L, PositionOption, then
            ' the bottom flags before the top flags. Reading must follow the same order. Values
            ' are converted with the current culture, so the decimal separator depends on it.
            tempSTR = tempSTR & WallIndex & DIVS
            tempSTR = tempSTR & X & DIVS
            tempSTR = tempSTR & Xoff & DIVS
            tempSTR = tempSTR & Top & DIVS
            tempSTR = tempSTR & Bottom & DIVS
            tempSTR = tempSTR & L & DIVS
            tempSTR = tempSTR & PositionOption & DIVS

            tempSTR = tempSTR & FIX_ROT_bot & DIVS
            tempSTR = tempSTR & FIX_ROT_top & DIVS
            tempSTR = tempSTR & FIX_TR_bot & DIVS
            tempSTR = tempSTR & FIX_TR_top & vbCrLf

            ' IsSlave is written only for MyVER >= 8.183, and UseDifferentWallSections only for
            ' MyVER >= 11.005. Reading with a different threshold shifts every later line.
            If MyVER >= 8.183 Then
                tempSTR = tempSTR & IsSlave & vbCrLf
            End If

            'IsActive WallProperty
            Try
                ' IsActive is Nothing for elements built without ResetStages. GetUpperBound then
                ' throws, so -1 is written and no stage lines follow.
                jmax = IsActive.GetUpperBound(0)
            Catch
                jmax = -1
            End Try
            ' This is the upper bound, not the count: five stages are written as 4 followed by
            ' five lines.
            tempSTR = tempSTR & jmax & vbCrLf
            If jmax >= 0 Then
                For i = 0 To jmax
                    ' WallProperty must be at least as long as IsActive, because this loop is
                    ' outside the Try.
                    tempSTR = tempSTR & IsActive(i) & DIVS & WallProperty(i) & vbCrLf
                Next i
            End If
            If MyVER >= 11.005 Then
                tempSTR = tempSTR & UseDifferentWallSections & vbCrLf
            End If


            tempSTR = tempSTR & "*END: WALL ELEMENT DATA" & vbCrLf

            Return tempSTR
        End Function

    End Class
#End Region

    'option selection - show warning
    ''' <summary>
    ''' keep warning for conventional analysis?
    ''' </summary>
    ''' <remarks></remarks>
    Public OptionShowWallElementClassicalB As Boolean = True
    Public OptionHideWallElementResutls As Boolean = False       'on startup, display the wall elements or hide them

    ''' <summary>
    ''' Picks the critical result over all wall elements. Param selects the quantity: 1 moment, 2
    ''' shear, 30 to 32 stress ratios (total, moment, shear), 50 and 51 FIC and FIS, 60 and 61 hoop
    ''' maximum and minimum, and 62 the hoop extreme of larger magnitude. Any other value leaves
    ''' VALmin and VALmax unchanged.
    ''' </summary>
    Public Sub WallElement_ReturnCriticalValues(ByRef VALmin As Double, ByRef VALmax As Double,
                    ByVal Param As Integer, ByRef MyN As Integer,
                    ByRef WEL As List(Of WallElement), ByRef Windex As Integer,
                    ByRef OptionAllStagesB As Boolean, ByRef OptionShow_Envelopes As Boolean,
                    ByRef Option_ShowGlobalEnvelopes As Boolean, ByRef Option_ShowCapacity As Boolean,
                    ByRef OptionActualValues As Boolean, ByRef P3 As Project3D_Deep)

        Dim nElements As Integer
        ' QFSu starts at -1 so that, for codes 50, 51 and 60, VALmax keeps its value when the
        ' search leaves QFSu negative.
        Dim QFSu As Double = -1

        If WEL.Count = 0 Then Exit Sub

        ' Any exception is swallowed, so the outputs keep whatever was set before it.
        Try
            nElements = WEL.Count - 1

            Select Case Param
                Case 1
                    ' Each search runs through WEL(0) but receives the whole list. The sign
                    ' argument -1 selects the minimum and 1 the maximum.
                    WEL(0).Return_CriticalMomentLine(VALmin, WEL, MyN, OptionAllStagesB, Windex, -1, OptionShow_Envelopes, Option_ShowGlobalEnvelopes, Option_ShowCapacity, OptionActualValues, P3.WallSections)
                    WEL(0).Return_CriticalMomentLine(VALmax, WEL, MyN, OptionAllStagesB, Windex, 1, OptionShow_Envelopes, Option_ShowGlobalEnvelopes, Option_ShowCapacity, OptionActualValues, P3.WallSections)
                Case 2
                    WEL(0).Return_CriticalShearLine(VALmin, WEL, MyN, OptionAllStagesB, Windex, -1, OptionShow_Envelopes, Option_ShowGlobalEnvelopes, Option_ShowCapacity, OptionActualValues, P3.WallSections)
                    WEL(0).Return_CriticalShearLine(VALmax, WEL, MyN, OptionAllStagesB, Windex, 1, OptionShow_Envelopes, Option_ShowGlobalEnvelopes, Option_ShowCapacity, OptionActualValues, P3.WallSections)
                Case 30
                    ' Stress ratio codes set only VALmax; VALmin keeps the caller's value.
                    WEL(0).Return_CriticalStressRatio(VALmax, WEL, MyN, OptionAllStagesB, Windex, OptionShow_Envelopes, Option_ShowGlobalEnvelopes)
                Case 31
                    WEL(0).Return_CriticalStressRatioM(VALmax, WEL, MyN, OptionAllStagesB, Windex, OptionShow_Envelopes, Option_ShowGlobalEnvelopes)
                Case 32
                    WEL(0).Return_CriticalStressRatioV(VALmax, WEL, MyN, OptionAllStagesB, Windex, OptionShow_Envelopes, Option_ShowGlobalEnvelopes)
                Case 50
                    WEL(0).Return_CriticalStressRatioFIC(QFSu, WEL, MyN, OptionAllStagesB, Windex, OptionShow_Envelopes)
                    If QFSu >= 0 Then VALmax = QFSu
                Case 51
                    WEL(0).Return_CriticalStressRatioFIS(QFSu, WEL, MyN, OptionAllStagesB, Windex, OptionShow_Envelopes)
                    If QFSu >= 0 Then VALmax = QFSu
                Case 60     'tension
                    WEL(0).Return_CriticalHoopMax(QFSu, WEL, MyN, OptionAllStagesB, Windex, OptionShow_Envelopes)
                    If QFSu >= 0 Then VALmax = QFSu
                Case 61     'compression
                    WEL(0).Return_CriticalHoopMin(QFSu, WEL, MyN, OptionAllStagesB, Windex, OptionShow_Envelopes)
                    ' Only a negative result replaces VALmin. Zero or a positive result keeps the
                    ' caller's value.
                    If QFSu < 0 Then VALmin = QFSu
                Case 62
                    Dim QFSu1, QFSu2 As Double
                    WEL(0).Return_CriticalHoopMax(QFSu1, WEL, MyN, OptionAllStagesB, Windex, OptionShow_Envelopes)
                    WEL(0).Return_CriticalHoopMin(QFSu2, WEL, MyN, OptionAllStagesB, Windex, OptionShow_Envelopes)
                    ' The sign is kept, and ties go to the minimum. Example: 120 and -150 give
                    ' VALmax = -150.
                    If Math.Abs(QFSu1) > Math.Abs(QFSu2) Then
                        VALmax = QFSu1
                    Else
                        VALmax = QFSu2
                    End If
            End Select

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Reads the block written by WallElementsToString, advancing n through e.
    ''' </summary>
    Public Sub WallElementsFromString(ByRef e As String, ByRef WEL As List(Of WallElement),
                   ByRef DIVS As String, ByRef MyVER As Double, ByRef n As Integer, ByRef DS As DesignSection)
        Dim tStr As String
        Dim i As Integer
        Dim nWE As Integer

        ' Consumes the start marker line.
        tStr = GetTextToCharNew(e, n)

        'add wall elements
        tStr = GetTextToCharNew(e, n)
        ' The stored number is the last index, not the count: -1 means no elements and 2 means
        ' three. A non-numeric token throws out of this method.
        nWE = CInt(tStr)
        If nWE >= 0 Then
            For i = 0 To nWE
                ' WEL(i) is the element just added only when WEL is empty on entry; otherwise
                ' existing entries are the ones read into.
                WEL.Add(New WallElement(" ", 0, 0, DS, 0.0#, 0.0#, -2.0#))
                WEL(i).FromString(e, DIVS, MyVER, n)
            Next i
        Else
            ' A negative count empties WEL.
            WEL.Clear()
        End If

        ' Consumes the end marker line.
        tStr = GetTextToCharNew(e, n)

    End Sub

    ''' <summary>
    ''' Writes the last element index on its own line, then each element's block, all between the
    ''' start and end markers that WallElementsFromString consumes.
    ''' </summary>
    Public Function WallElementsToString(ByRef WEL As List(Of WallElement), ByRef DIVS As String, ByRef MyVER As Double) As String
        Dim i, nwe As Integer
        Dim tStr As String
        Dim STR1 As String

        STR1 = ""
        STR1 = STR1 & "*START DATA FOR ADDITIONAL WALL ELEMENTS" & vbCrLf

        'add wall elements
        Try
            ' A list that is Nothing is written as -1, which reads back as an empty list.
            nwe = WEL.Count - 1
        Catch
            nwe = -1
        End Try

        STR1 = STR1 & nwe & vbCrLf
        If nwe >= 0 Then
            For i = 0 To nwe
                tStr = WEL(i).ToString(DIVS, MyVER)
                STR1 = STR1 & tStr
            Next i
        End If

        STR1 = STR1 & "*END DATA FOR ADDITIONAL WALL ELEMENTS" & vbCrLf

        Return STR1

    End Function

    ''' <summary>
    ''' Adds a new wall element
    ''' </summary>
    ''' <param name="DS"></param>
    ''' <param name="Windex"></param>
    ''' <param name="iST"></param>
    ''' <param name="X1"></param>
    ''' <param name="Z1"></param>
    ''' <param name="Z2"></param>
    Public Sub AddNewWallElement(ByRef DS As DesignSection, ByRef Windex As Integer, ByRef iST As Integer, ByRef X1 As Double, ByRef Z1 As Double, ByRef Z2 As Double)
        Dim iel As Integer
        Dim MyName As String
        Dim tempDbl1, tempDbl2 As Double

        Try
            ' The new element's index equals the current count and is also its name suffix, so a
            ' fourth element is "Wall element 3". After a deletion the name can repeat an existing
            ' one.
            iel = DS.WallElements.Count - 1
        Catch
            iel = -1
        End Try

        iel = iel + 1
        MyName = "Wall element " & iel

        ' Ordering Top and Bottom makes the order of Z1 and Z2 irrelevant and keeps L from being
        ' negative.
        tempDbl1 = Math.Max(Z1, Z2)
        tempDbl2 = Math.Min(Z1, Z2)
        DS.WallElements.Add(New WallElement(MyName, Windex, iST, DS, X1, tempDbl1, tempDbl2))
        ' iel addresses the new element because Add appends it. The position index is computed
        ' from X1 after the element is in the list.
        DS.WallElements(iel).PositionOption = DS.WallElements(iel).DeterminePositionIndex(X1, DS, Windex)

    End Sub

    ''' <summary>
    ''' WEL2 is rebuilt with new elements filled by Copy. WEL1 and WEL2 must be different lists,
    ''' because WEL2 is cleared before WEL1 is read.
    ''' </summary>
    Public Sub CopyWallElements(ByVal WEL1 As List(Of WallElement), ByRef WEL2 As List(Of WallElement))
        Dim i As Integer
        Dim n As Integer

        Try
            n = WEL1.Count - 1
        Catch
            n = -1
        End Try

        If n >= 0 Then
            WEL2.Clear()
            For i = 0 To n
                WEL2.Add(New WallElement)
                WEL1(i).Copy(WEL1(i), WEL2(i))
            Next i
        Else
            ' An empty or Nothing WEL1 empties WEL2; a Nothing WEL2 is ignored here.
            Try
                WEL2.Clear()
            Catch

            End Try
        End If

    End Sub

    Public Sub DeleteWallElement(ByRef p3 As Project3D_Deep, ByRef WEL As List(Of WallElement), ByRef iW As Integer, ByRef DS As DesignSection, Optional ByRef nSection As Integer = -1)
        Dim iEL As Integer
        Dim i As Integer
        Dim IndexWall As Integer
        Try
            iEL = WEL.Count - 1
            ' An index past the end exits before the re-examination, so the list and the wall are
            ' untouched; an empty list always exits here. A negative iW instead throws on the
            ' lookup, deletes nothing and leaves IndexWall at 0, so wall 0 is re-examined below.
            If iW > iEL Then Exit Sub
            ' IndexWall is read before the shift below, because afterwards WEL(iW) holds the next
            ' element's data.
            IndexWall = WEL(iW).WallIndex

            If iW = iEL Then
                GoTo DeleteLast
            ElseIf iW < iEL Then
                ' Elements are shifted down by copying their contents. The objects below iW keep
                ' their identity, and only the duplicate left at the end is removed. Example:
                ' deleting index 1 of 4 copies 2 into 1 and 3 into 2, then removes index 3.
                For i = iW To iEL - 1
                    WEL(i).Copy(WEL(i + 1), WEL(i))
                Next i
                GoTo DeleteLast
            End If
DeleteLast:
            iEL = iEL - 1
            If iEL >= 0 Then
                If WEL.Count - 1 > iEL Then
                    ' Removing from the end keeps the remaining indices valid. Normally exactly
                    ' one entry goes.
                    For i = WEL.Count - 1 To iEL + 1 Step -1
                        WEL.RemoveAt(i)
                    Next
                End If
            Else
                WEL.Clear()
            End If


        Catch

        End Try

        'do the same for the wall:
        Try
            ' The wall that owned the deleted element is re-examined. Any failure there is
            ' swallowed.
            DS.ExamineWallItems(DS.Staging(IndexWall).MyWall, IndexWall, DS.Staging(IndexWall).MyWall.X, False, True, p3, nSection)
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the result arrays and division elevations of every wall element for the current
    ''' number of stages.
    ''' </summary>
    Public Sub ResetWallElements(ByRef DS As DesignSection)
        Dim iEL, nST As Integer
        Dim y As Integer
        Dim nEL, j As Integer
        Dim tmpDbl As Double
        Dim ElLength As Double

        If DS.WallElements.Count = 0 Then
            Exit Sub
        End If

        ' One Try covers the whole loop, so a failure on one element leaves it and all later
        ' elements unreset.
        Try
            iEL = DS.WallElements.Count - 1
            nST = DS.GetNumberOfStages()

            ' The segment length follows the master wall of stage 0: its length divided by its
            ' division count. Example: L = 20 and Nd = 40 give 0.5.
            ElLength = DS.Staging(0).MyWall.L / DS.Staging(0).MyWall.Nd
            For y = 0 To iEL
                'wall
                nEL = CInt((DS.WallElements(y).Top - DS.WallElements(y).Bottom) / ElLength)
                ' This guarantees at least two segments, including when the element is shorter
                ' than one segment or when Nd is zero and the division gives Infinity.
                nEL = Math.Max(nEL, 2)
                DS.WallElements(y).ResetResultElements(nEL, nST)
                tmpDbl = DS.WallElements(y).Top - DS.WallElements(y).Bottom
                tmpDbl = tmpDbl / nEL
                For j = 0 To nEL
                    ' EL needs nEL + 1 entries after ResetResultElements. Example: Top = 5, Bottom
                    ' = -3 and 0.5 m segments give nEL = 16 and elevations 5, 4.5, …, -3.
                    DS.WallElements(y).EL(j) = DS.WallElements(y).Top - j * tmpDbl
                Next j
                ' Setting this directly makes the last elevation equal Bottom, with no round-off
                ' from Top - nEL * step.
                DS.WallElements(y).EL(nEL) = DS.WallElements(y).Bottom
            Next y
        Catch

        End Try

    End Sub

    Public Sub WallElementClassicalWarning(ByVal DS As DesignSection)
        Dim nEl As Integer
        Dim ST As Integer

        ' No dialog appears while calculation messages are suppressed.
        If DeepCalculator.IgnoreCalcMessages = True Then Exit Sub

        If DS.WallElements.Count = 0 Then
            Exit Sub
        End If

        If OptionShowWallElementClassicalB = True Then

            ' The stage count is used as an index into S, so only the last stage is tested.
            ST = DS.GetNumberOfStages()
            'skip warning for restrained with no angle:
            If DS.Staging(0).S(ST).Drive_PressureMethod = 17 Then
                Exit Sub
            End If

            Try

                nEl = DS.WallElements.Count - 1

                ' The warning applies only to classical analysis without springs.
                If DS.UseConventional = True And DS.UseSprings = False Then
                    Dim MSG As String
                    MSG = "IMPORTANT WARNING: The displacements are approximate with multiple wall elements in classical limit equilibrium analysis." & vbCrLf
                    MSG = MSG & "Wall results are redistributed in an approximate way after the base analysis is performed." & vbCrLf
                    MSG = MSG & "Recommendation: Run non-linear spring analysis for consistent results." & vbCrLf
                    MSG = MSG & "Would you like to show this warning again?"
                    ' Answering No turns the warning off for the rest of the session through the
                    ' module field; answering Yes keeps it on.
                    If MsgBox(MSG, MsgBoxStyle.YesNo, "WARNING: Wall elements in classical analysis") = vbNo Then
                        OptionShowWallElementClassicalB = False
                    End If
                End If

            Catch

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Moves a slave, non-pile support onto the face of the slave wall element that carries it at
    ''' its elevation. For supports that extend to another wall, it also recomputes Lfree. W may be
    ''' Nothing.
    ''' </summary>
    Public Sub CheckSupportCoordinatesWithSlaveWallElements(ByRef S As Support, ByRef W As List(Of WallElement), ByRef WallSections() As Wall)
        Dim i As Integer
        Dim cs As Double
        Dim tempDbl As Double
        Dim ST As Integer
        Dim WallLEFT, WallRIGHT As Double

        If W Is Nothing Then Exit Sub
        If S.IsSlave = False Then Exit Sub
        If S.IsPile = True Then Exit Sub

        ' Only the sign of cs picks the face, and cs * Lfree gives the horizontal reach. For
        ' example, an angle of 0 gives cs = 1 and an angle of 180 gives cs = -1.
        cs = Math.Cos(S.Angle * Math.PI / 180.0#)
        ' ST is the first stage in which the support is active. Every wall element is tested in
        ' that stage only. A support that is never active, or whose IsActive array is empty,
        ' leaves everything unchanged.
        ST = -1
        For i = 0 To S.IsActive.GetUpperBound(0)
            If S.IsActive(i) = True Then
                ST = i
                Exit For
            End If
        Next i

        If ST < 0 Then
            Exit Sub
        End If
        'for index of start of wall element

        'reset X and erase:

        For i = 0 To W.Count - 1
            ' IsActive and WallProperty of each element must hold index ST, or the exception
            ' leaves this method.
            If W(i).IsActive(ST) = True Then
                If W(i).WallIndex = S.WallIndex And W(i).IsSlave = True Then
                    ' The support elevation must lie within the element, ends included. The Exit
                    ' For below means the first matching slave element on the support's wall wins.
                    If W(i).Top >= S.Z And W(i).Bottom <= S.Z Then
                        WallLEFT = W(i).X
                        ' The right face is the element's X plus the width of the section it uses
                        ' in stage ST, so WallProperty(ST) must index WallSections. Example: X =
                        ' 3.0 with a 0.6 wide section gives faces at 3.0 and 3.6.
                        WallRIGHT = W(i).X + WallSections(W(i).WallProperty(ST)).W

                        'reset X
                        Select Case S.Type
                            Case 0  'buried
                                'old design slave support:
                                If S.WallIndexEnd < 0 Then      'not extended to another wall at the right or left
                                    If cs > 0 Then      'moved to the right... from IMAGE wall in sketch mode, so not in centroidal coordinates
                                        S.X = WallRIGHT
                                    Else
                                        S.X = WallLEFT
                                    End If
                                Else        'there is an extension:
                                    ' With an extension, the far end S.X - cs * Lfree stays fixed
                                    ' while the near end moves to the wall face, and Lfree becomes
                                    ' the distance between them. Example: S.X = 3.6, cs = 1 and
                                    ' Lfree = 10 give a far end of -6.4; moving S.X to 3.0 gives
                                    ' Lfree = 9.4. Math.Abs drops the sign of the direction.
                                    tempDbl = S.X - cs * S.Lfree
                                    If S.WallIndex = 0 Then
                                        S.X = WallLEFT
                                    ElseIf S.WallIndex = 1 Then
                                        S.X = WallRIGHT
                                    End If
                                    S.Lfree = Math.Abs(tempDbl - S.X)
                                End If

                            ' For struts and active anchors the face depends only on the sign of
                            ' cs, not on WallIndexEnd: cs < 0 gives the left face, otherwise the
                            ' right.
                            Case 2, 5   'strut or active anchor
                                'active and passive anchors on both ends:
                                If cs < 0 Then      'moved to the right... from IMAGE wall in sketch mode, so not in centroidal coordinates
                                    S.X = WallLEFT
                                Else
                                    S.X = WallRIGHT
                                End If

                            ' For faces at 3.0 and 3.6 the support goes to 3.3.
                            Case 4  'tieback at the lagging:
                                'Tieback at the lagging - middle of wall:
                                S.X = (WallLEFT + WallRIGHT) / 2.0#

                            Case 1, 3   'anchor or normal passive support
                                ' Without an extension, passive supports take the face opposite to
                                ' the buried case: cs > 0 gives the left face.
                                If S.WallIndexEnd < 0 Then      'not extended to another wall at the right or left
                                    If cs > 0 Then      'moved to the right... from IMAGE wall in sketch mode, so not in centroidal coordinates
                                        S.X = WallLEFT
                                    Else
                                        S.X = WallRIGHT
                                    End If
                                Else        'there is an extension:
                                    ' Same fixed-far-end rule as for buried supports, but with the
                                    ' faces mirrored: wall 0 takes the right face and wall 1 the
                                    ' left. For any other WallIndex, S.X is kept and Lfree only
                                    ' loses its sign.
                                    tempDbl = S.X - cs * S.Lfree
                                    If S.WallIndex = 0 Then
                                        S.X = WallRIGHT
                                    ElseIf S.WallIndex = 1 Then
                                        S.X = WallLEFT
                                    End If
                                    S.Lfree = Math.Abs(tempDbl - S.X)
                                End If

                        End Select
                        Exit For        'exit the wall element loop

                    End If
                End If
            End If
        Next i

        'buried and anchor type supports:
        If S.WallIndexEnd >= 0 And S.WallIndex <> S.WallIndexEnd Then
            If S.Type = 0 Or S.Type = 1 Or S.Type = 3 Then
                For i = 0 To W.Count - 1
                    If W(i).IsActive(ST) = True And W(i).WallIndex = S.WallIndexEnd Then
                        If W(i).IsSlave = True Then     'slave
                            If W(i).Top >= S.Z And W(i).Bottom <= S.Z Then
                                WallLEFT = W(i).X
                                WallRIGHT = W(i).X + WallSections(W(i).WallProperty(ST)).W

                                'extension at the other side
                                Select Case S.Type
                                    Case 0
                                        If S.WallIndexEnd = 0 Then
                                            tempDbl = WallLEFT
                                        Else
                                            tempDbl = WallRIGHT
                                        End If
                                    Case 1, 3
                                        If S.WallIndexEnd = 0 Then
                                            tempDbl = WallRIGHT
                                        Else
                                            tempDbl = WallLEFT
                                        End If
                                End Select
                                S.Lfree = Math.Abs(tempDbl - S.X)

                                Exit For
                            End If
                        End If
                    End If

                Next i
            End If
        End If

    End Sub

    Public Sub WallElementsIntegrityCheck(ByRef DS As DesignSection, ByRef tempECHO As String, ByRef P3 As Project3D_Deep)
        Dim i As Integer
        Dim nel As Integer

        If DS.WallElements.Count = 0 Then Exit Sub

        nel = DS.WallElements.Count - 1
        ' Each element is checked with its own list index.
        For i = 0 To nel
            DS.WallElements(i).IntegrityCheck(DS, tempECHO, i, P3.WallSections)
        Next i

        'set sections of wall elements:
        For i = 0 To DS.WallElements.Count - 1
            ' Elements that follow the master wall's properties take their section index from P3,
            ' after the checks above have run.
            If DS.WallElements(i).UseDifferentWallSections = False Then
                DS.WallElements(i).PassSameWallSectionIndex(P3)
            End If
        Next i
    End Sub

End Module
End Namespace
