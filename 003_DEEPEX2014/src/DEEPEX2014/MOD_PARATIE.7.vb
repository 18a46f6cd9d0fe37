' Turns wall supports into one-line ELPL or WIRE spring records for the analysis input, returned
' as text. The raker functions compute a stiffness a/L, scale it by an out-of-plane cosine and a
' user percentage, and write a readable derivation into the ByRef CalcString1. When a raker bears
' on a heel block, they pass that stiffness to RakersAdjustAbyL_ForHeelblocks. It combines the
' steel spring with a share of the block's soil stiffness using 1/(1/k1+1/kH) and returns a new
' a/L that replaces the plain value in the record. A matching helper does the same for tiebacks.
' The spring function takes its stiffness either from kT with unit conversions or from a stored
' value with a material picked by type.
Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' MyN selects the stage entry of Pult, Prestress and IsPrestressed, and MyU selects the unit
    ''' divisor. CalcString1 is rebuilt by this call and extended by the heel block helper. The
    ''' returned string is one record followed by a blank line.
    ''' </summary>
    Public Function PAR_GEN_ELPL_FromRakerHYD(ByVal ename As String, ByVal wname As String, ByRef SP As Support, ByRef SB As HydraulicStrut, ByRef mat As String, ByVal MyN As Integer, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef DS As DesignSection, ByRef OptConsiderOutOfPlaneB As Boolean, ByRef OptGenWire As Boolean, ByRef P3 As Project3D_Deep) As String

        Dim telescopic_length As Double
        Dim TotalHeight As Double
        Dim spacing As Double
        Dim ss As Double
        Dim PH As Double
        Dim tsp As Double
        Dim AxialStiffness As Double
        Dim ReturnString As String

        ''CALCULATE EQUIVALENT STIFFNESS
        telescopic_length = 144 'inches?

        ReturnString = ""

        ' Despite its name, spacing holds the negative ultimate capacity per unit spacing, rounded
        ' to 5 decimals. For example, Pult 200 with S 4 gives -50.
        spacing = Math.Round((-SP.Pult(MyN) / SP.S), 5)
        PH = 0
        ' ss is the prestress per unit spacing, for example 40/4 = 10. It is zeroed below when the
        ' support is not prestressed in stage MyN.
        ss = Math.Round((SP.Prestress(MyN) / SP.S), 4)
        ' The unscaled prestress is kept only for the printed derivation.
        TotalHeight = SP.Prestress(MyN)

        If Not SP.IsPrestressed(MyN) Then
            ss = 0
            TotalHeight = 0
        End If

        ' The divisor stays 144 when MyU is below 2. For MyU of 2 or more, the next test sets it
        ' to 1/ConvDX^2 (ConvDX 0.1 gives 100).
        If MyU = 2 Then
            telescopic_length = 10000
        End If
        If MyU >= 2 Then
            telescopic_length = (1 / MyI.ConvDX ^ 2)
        End If

        ' The equivalent area comes from the strut section, using the free length and the modulus
        ' of the first steel entry.
        tsp = SB.ReturnEquivalenArea(SP.Lfree, P3.Steel(0).E) 'EQUIVALENT AREA
        ' a/L = tsp / divisor / S / Lfree. For example, tsp 14.4, divisor 144, S 2 and Lfree 5
        ' give 0.1/2/5 = 0.01.
        AxialStiffness = tsp / telescopic_length
        AxialStiffness *= (1 / SP.S)
        AxialStiffness *= (1 / SP.Lfree)

        AxialStiffness = Math.Round(AxialStiffness, 10)

        ' The percentage becomes a factor (80 gives 0.8), and it is forced to 1 when
        ' AdjustStiffness is off.
        Dim kFactor As Double = (SP.StiffAdjustPercent / 100)
        If Not SP.AdjustStiffness Then
            kFactor = 1
        End If
        Dim TempString1 As String
        Dim TempString2 As String
        ' Without the out-of-plane option, cosBeta stays 1 and both text pieces stay Nothing,
        ' which concatenates as empty text, so the printed formula drops the cosine term.
        Dim cosBeta As Double = 1
        If OptConsiderOutOfPlaneB Then
            ' The angle is converted from degrees to radians. At 60 degrees the cosine is 0.5,
            ' which halves both the stiffness and the prestress per spacing.
            cosBeta = System.Math.Cos(SP.AnglePlane * Math.PI / 180)
            AxialStiffness *= cosBeta
            TempString1 = " cos(" & GREEK_BETA & "= " & System.Math.Round(SP.AnglePlane, 2) & ") "
            TempString2 = "cos(" & GREEK_BETA & ") "
            ss *= cosBeta
        End If

        AxialStiffness *= kFactor

        ' Plain assignment discards whatever the caller had in CalcString1; every later line
        ' appends.
        CalcString1 = tempSpace1 & "*Raker support at elevation " & SP.Z & " for wall " & wname & " modeled as elastoplastic spring" & vbNewLine
        ' The double-member branch changes only the wording of the derivation; the numbers come
        ' from the same tsp.
        If Not SB.MainStrutSection.IsDoubleMember Then
            CalcString1 &= tempSpace1 & "*Convert Raker to Elastoplastic Spring: Stiffness a/L= (Area/ConvA) /  [Spacing x Free Length ] =>" & vbNewLine
            CalcString1 &= tempSpace1 & "*Stiffness " & System.Math.Round(kFactor, 3) & " x " & TempString2 & " a/L= (" & TempString1 & System.Math.Round(tsp, 4) & MyI.UnitA & "/" & telescopic_length & MyI.UnitA & " /" & MyI.UnitL & "2) /[" & SP.S & " " & MyI.UnitL & " x " & SP.Lfree & " " & MyI.UnitL & "] = " & AxialStiffness & vbNewLine
        Else
            CalcString1 &= tempSpace1 & "*Convert Raker to Elastoplastic Spring with double member: Stiffness a/L= (2 x Area/ConvA) /  [Spacing x Free Length ] =>" & vbNewLine
            CalcString1 &= tempSpace1 & "*Stiffness " & System.Math.Round(kFactor, 3) & " x " & TempString2 & "2a/L=  (" & TempString1 & System.Math.Round(tsp, 4) & MyI.UnitA & "/" & telescopic_length & MyI.UnitA & " /" & MyI.UnitL & "2) /[" & SP.S & " " & MyI.UnitL & " x " & SP.Lfree & " " & MyI.UnitL & "] = " & AxialStiffness & vbNewLine
        End If

        CalcString1 &= tempSpace1 & "*Ultimate Capacity (negative compression, + tension) =   Ultimate Capacity / Spacing = -" & System.Math.Round(SP.Pult(MyN), 3) & "/ " & SP.S & " = " & System.Math.Round(spacing, 3) & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
        CalcString1 &= tempSpace1 & "*Raker " & TempString2 & " Prestress/Spacing = " & TempString1 & System.Math.Round(TotalHeight, 3) & " " & MyI.UnitF & "/ " & Math.Round(SP.S, 3) & " " & MyI.UnitL & " = " & ss & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine

        PH = -spacing
        PH = 0.1


        ' An elastic section replaces the compression limit with -1e7, so capacity never governs.
        If SB.MainStrutSection.ModelAsElastic Then
            CalcString1 &= tempSpace1 & "* Raker modeled as elastic, set very high capacity limits: " & vbNewLine
            spacing = -10000000.0#
        End If
        ' This test runs after the elastic test, so permitted tension mirrors the compression
        ' limit, becoming 1e7 for an elastic raker. Otherwise the tension limit PH stays 0.1.
        If SP.AllowTension Then
            CalcString1 &= tempSpace1 & "* Raker tension permitted by user: equal and negative to compression capacity: " & vbNewLine
            PH = -spacing
        End If

        ' Only finite capacities are scaled by the cosine. Stiffness and prestress were already
        ' scaled above, and the elastic limits stay unscaled.
        If OptConsiderOutOfPlaneB And Not SB.MainStrutSection.ModelAsElastic Then
            PH *= cosBeta
            spacing *= cosBeta
        End If

        ' A trailing " slave" flag is appended to the record when the support is a slave.
        Dim strSlave As String = ""
        If SP.IsSlave Then
            strSlave = " slave"
        End If
        Dim AdjustedAforHeelblocks As Double = 0.0

        ' WIRE and ELPL records share fields in a different order: WIRE places the angle before
        ' the two limits, while ELPL places it last.
        If OptGenWire Then
            If SP.IsConnectedToHeelBlock Then
                ' The helper appends its own derivation to CalcString1 and returns a
                ' heel-block-adjusted a/L, which takes the stiffness field instead of
                ' AxialStiffness.
                AdjustedAforHeelblocks = RakersAdjustAbyL_ForHeelblocks(SP, DS.HeelBlocks.Item(SP.HeelBlockConnectionIndex), AxialStiffness, DS, CalcString1, tempSpace1, P3)
                ReturnString = tempSpace1 & "WIRE " & ename & " " & wname & " " & SP.Z & " " & mat & " " & AdjustedAforHeelblocks & " " & ss & " " & SP.Angle & " " & spacing & " " & PH & strSlave & vbNewLine & vbNewLine
            Else
                'Define the Raker Supports and Forces at Supports
                ReturnString = tempSpace1 & "WIRE " & ename & " " & wname & " " & SP.Z & " " & mat & " " & AxialStiffness & " " & ss & " " & SP.Angle & " " & spacing & " " & PH & strSlave & vbNewLine & vbNewLine
            End If
        Else
            'COMPACTED CLASSIC ELPL
            If SP.IsConnectedToHeelBlock Then
                AdjustedAforHeelblocks = RakersAdjustAbyL_ForHeelblocks(SP, DS.HeelBlocks.Item(SP.HeelBlockConnectionIndex), AxialStiffness, DS, CalcString1, tempSpace1, P3)
                ReturnString = tempSpace1 & "ELPL " & ename & " " & wname & " " & SP.Z & " " & mat & " " & AdjustedAforHeelblocks & " " & ss & " " & spacing & " " & PH & " " & SP.Angle & strSlave & vbNewLine & vbNewLine
            Else
                ReturnString = tempSpace1 & "ELPL " & ename & " " & wname & " " & SP.Z & " " & mat & " " & AxialStiffness & " " & ss & " " & spacing & " " & PH & " " & SP.Angle & strSlave & vbNewLine & vbNewLine
            End If
        End If


        Return ReturnString
    End Function
    ''' <summary>
    ''' This follows the hydraulic raker path, but the area is the timber section's A, and there is
    ''' no double-member wording or capacity cosine scaling.
    ''' </summary>
    Public Function PAR_GEN_ELPL_FromRakerTimber(ByVal ename As String, ByVal wname As String, ByRef SP As Support, ByRef SB As TimberSection, ByRef mat As String, ByVal MyN As Integer, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef DS As DesignSection, ByRef OptConsiderOutOfPlaneB As Boolean, ByRef OptGenWire As Boolean, ByRef P3 As Project3D_Deep) As String

        Dim telescopic_length As Double
        Dim TotalHeight As Double
        Dim spacing As Double
        Dim ss As Double
        Dim PH As Double
        Dim tsp As Double
        Dim AxialStiffness As Double
        Dim ReturnString As String

        ''CALCULATE EQUIVALENT STIFFNESS
        telescopic_length = 144 'inches?

        ReturnString = ""


        spacing = Math.Round((-SP.Pult(MyN) / SP.S), 5)
        PH = 0
        ss = Math.Round((SP.Prestress(MyN) / SP.S), 4)
        TotalHeight = SP.Prestress(MyN)

        If Not SP.IsPrestressed(MyN) Then
            ss = 0
            TotalHeight = 0
        End If

        Dim kFactor As Double = (SP.StiffAdjustPercent / 100)
        If Not SP.AdjustStiffness Then
            kFactor = 1
        End If

        If MyU = 2 Then
            telescopic_length = 10000
        End If
        If MyU >= 2 Then
            telescopic_length = (1 / MyI.ConvDX ^ 2)
        End If

        ' The section area is divided by the unit divisor directly. For example, A 28.8 with
        ' divisor 144 gives 0.2.
        tsp = SB.A / telescopic_length 'EQUIVALENT AREA
        AxialStiffness = tsp
        AxialStiffness *= (1 / SP.S)
        AxialStiffness *= (1 / SP.Lfree)

        AxialStiffness = Math.Round(AxialStiffness, 10)

        Dim TempString1 As String
        Dim TempString2 As String
        Dim cosBeta As Double = 1
        If OptConsiderOutOfPlaneB Then
            cosBeta = System.Math.Cos(SP.AnglePlane * Math.PI / 180)
            AxialStiffness *= cosBeta
            TempString1 = " cos(" & GREEK_BETA & "= " & System.Math.Round(SP.AnglePlane, 2) & ") "
            TempString2 = "cos(" & GREEK_BETA & ") "
            ss *= cosBeta
        End If

        AxialStiffness *= kFactor

        CalcString1 = tempSpace1 & "*Raker support at elevation " & SP.Z & " for wall " & wname & " modeled as elastoplastic spring" & vbNewLine
        CalcString1 &= tempSpace1 & "*Convert Raker to Elastoplastic Spring: Stiffness a/L= (Area/ConvA) /  [Spacing x Free Length ] =>" & vbNewLine
        ' The printed formula shows the raw section area, not the already divided tsp.
        CalcString1 &= tempSpace1 & "*Stiffness " & System.Math.Round(kFactor, 3) & " x " & TempString2 & "a/L= (" & TempString1 & System.Math.Round(SB.A, 4) & MyI.UnitA & "/" & telescopic_length & MyI.UnitA & " /" & MyI.UnitL & "2) /[" & SP.S & " " & MyI.UnitL & " x " & SP.Lfree & " " & MyI.UnitL & "] = " & AxialStiffness & vbNewLine
        CalcString1 &= tempSpace1 & "*Ultimate Capacity (negative compression, + tension) =   Ultimate Capacity / Spacing = -" & System.Math.Round(SP.Pult(MyN), 3) & "/ " & SP.S & " = " & System.Math.Round(spacing, 3) & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
        CalcString1 &= tempSpace1 & "*Raker " & TempString2 & "Prestress/Spacing = " & TempString1 & System.Math.Round(TotalHeight, 3) & " " & MyI.UnitF & "/ " & Math.Round(SP.S, 3) & " " & MyI.UnitL & " = " & ss & " " & MyI.UnitF & "/" & MyI.UnitL & vbNewLine

        ' PH ends at 0.1 unless tension is allowed below.
        PH = spacing
        PH = 0.1

        CalcString1 &= tempSpace1 & "* Raker modeled as elastic, set very high capacity limits: " & vbNewLine
        ' The compression limit is always replaced by -1e7 here, so the ultimate capacity printed
        ' above does not reach the record.
        spacing = -10000000.0#


        ' With tension allowed, PH becomes 1e7 because the limit was already set to -1e7.
        If SP.AllowTension Then
            CalcString1 &= tempSpace1 & "* Raker tension permitted by user: equal and negative to compression capacity: " & vbNewLine
            PH = -spacing
        End If


        Dim strSlave As String = ""
        If SP.IsSlave Then
            strSlave = " slave"
        End If
        Dim AdjustedAforHeelblocks As Double = 0.0
        If OptGenWire Then
            If SP.IsConnectedToHeelBlock Then
                ' In the WIRE branch the heel block value is computed, as in the hydraulic
                ' version.
                AdjustedAforHeelblocks = RakersAdjustAbyL_ForHeelblocks(SP, DS.HeelBlocks.Item(SP.HeelBlockConnectionIndex), AxialStiffness, DS, CalcString1, tempSpace1, P3)
                ReturnString = tempSpace1 & "WIRE " & ename & " " & wname & " " & SP.Z & " " & mat & " " & AdjustedAforHeelblocks & " " & ss & " " & SP.Angle & " " & spacing & " " & PH & strSlave & vbNewLine & vbNewLine
            Else
                'Define the Raker Supports and Forces at Supports
                ReturnString = tempSpace1 & "WIRE " & ename & " " & wname & " " & SP.Z & " " & mat & " " & AxialStiffness & " " & ss & " " & SP.Angle & " " & spacing & " " & PH & strSlave & vbNewLine & vbNewLine

            End If
        Else
            'COMPACTED CLASSIC ELPL
            If SP.IsConnectedToHeelBlock Then
                AdjustedAforHeelblocks = RakersAdjustAbyL_ForHeelblocks(SP, DS.HeelBlocks.Item(SP.HeelBlockConnectionIndex), AxialStiffness, DS, CalcString1, tempSpace1, P3)
                ReturnString = tempSpace1 & "ELPL " & ename & " " & wname & " " & SP.Z & " " & mat & " " & AdjustedAforHeelblocks & " " & ss & " " & spacing & " " & PH & " " & SP.Angle & strSlave & vbNewLine & vbNewLine
            Else
                ReturnString = tempSpace1 & "ELPL " & ename & " " & wname & " " & SP.Z & " " & mat & " " & AxialStiffness & " " & ss & " " & spacing & " " & PH & " " & SP.Angle & strSlave & vbNewLine & vbNewLine
            End If
        End If


        Return ReturnString
    End Function
    ''' <summary>
    ''' Returns a softened a/L for a raker on a heel block and appends each step to CalcString1.
    ''' </summary>
    Public Function RakersAdjustAbyL_ForHeelblocks(ByRef SP As Support, ByRef H As HeelBlock, ByRef aByL As Double, ByRef DS As DesignSection, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef P3 As Project3D_Deep) As Double
        CalcString1 &= tempSpace1 & "* Adjust raker stifness for soil stiffness on heelblock (rough passive wedge approximation)" & vbNewLine
        'Get equivalent raker spring stiffness
        'Get estimated heelblock soil spring stiffness
        Dim sc As New General_SoilCode
        ' The soil code object is reset before it is handed to the soil stiffness estimate.
        Reset_SoilCode(sc)

        'Get equivalent raker spring stiffness
        Dim stageIndex As Integer
        ' stageIndex ends as the highest stage where the support is active, or stays 0 if it is
        ' never active.
        For i As Integer = 0 To SP.IsActive.GetUpperBound(0)
            If SP.IsActive(i) Then stageIndex = i
        Next
        ' The stage name is read from the first staging entry of the design section.
        CalcString1 &= tempSpace1 & "* Calculations taken on last stage where raker support is active: " & DS.Staging.Item(0).S.Item(stageIndex).Name & vbNewLine

        ' EA is built from the modulus of the strut's steel material times conversion factors, so
        ' that E x a/L gives a spring stiffness in the same units as the soil estimate.
        Dim rakerEA As Double = P3.Steel(P3.Struts(SP.Index).SteelMatIndex).E * DS.ProjectInfo.ConvEA * DS.ProjectInfo.ConvDX ^ 2 * DS.ProjectInfo.ConvE
        Dim rakerkSteel As Double = rakerEA * aByL
        CalcString1 &= tempSpace1 & "* Equivalent spring stiffness for raker steel k1= E x a/L= " & System.Math.Round(rakerkSteel, 5) & vbNewLine

        ' The soil stiffness of the heel block's passive wedge for that stage is estimated from
        ' the design section's boring.
        Dim rakerkRaker As Double = H.EquivalentPassiveSoilStiffness(stageIndex, DS, P3.Borings.Item(DS.BoringIndex), P3.Soils, sc, DS.UseCustomLineMode, P3)
        CalcString1 &= tempSpace1 & "* Equivalent estimated spring stiffness from passive heelblock wedge from average Eur kH= " & System.Math.Round(rakerkRaker, 5) & vbNewLine

        'get number of supports
        Dim AssociatedRakers As Integer
        ' Counts the active rakers at that stage connected to the same heel block, including SP
        ' itself if it is active.
        For i As Integer = 0 To DS.Supports.Count - 1
            If DS.Supports.Item(i).IsActive(stageIndex) And DS.Supports.Item(i).Type = SupportTYPE.Raker Then
                If DS.Supports.Item(i).IsConnectedToHeelBlock And DS.Supports.Item(i).HeelBlockConnectionIndex = SP.HeelBlockConnectionIndex Then
                    AssociatedRakers += 1
                End If
            End If
        Next

        ' The block's soil stiffness is shared equally among those rakers. For example, kH 3000
        ' shared by 3 gives 1000 each.
        rakerkRaker *= (1 / AssociatedRakers)
        CalcString1 &= tempSpace1 & "* Equivalent spring stiffness for heelblock divided by " & AssociatedRakers & " rakers kH= " & System.Math.Round(rakerkRaker, 5) & vbNewLine

        'Calculate new raker stiffness adding the heeblocks soil stiffness in parralel
        Dim rakerkNEW As Double = 1 / (1 / rakerkSteel + 1 / rakerkRaker)
        ' The combined stiffness is below both inputs. For example, k1 1000 and kH 1000 give 500.
        CalcString1 &= tempSpace1 & "* Equivalent new spring stiffness for parralel springs knew= 1/(1/k1 + 1/kH) = " & System.Math.Round(rakerkNEW, 5) & vbNewLine
        'Calculate new a/L
        Dim rakerAByLNEW As Double = rakerkNEW / rakerEA
        CalcString1 &= tempSpace1 & "* A/L new with heelblocks  A/L new= kNew/E = " & System.Math.Round(rakerAByLNEW, 10) & vbNewLine

        ' The result is rounded to 10 decimals, the same precision as the unadjusted a/L.
        rakerAByLNEW = Math.Round(rakerAByLNEW, 10)
        Return rakerAByLNEW

    End Function
    ''' <summary>
    ''' Same steps as the raker helper, but EA comes from the tieback's rebar steel, and only
    ''' tiebacks are counted in the share.
    ''' </summary>
    Public Function RakersAdjustAbyL_ForHeelblocksTiebacks(ByRef SP As Support, ByRef H As HeelBlock, ByRef aByL As Double, ByRef DS As DesignSection, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef P3 As Project3D_Deep) As Double
        CalcString1 &= tempSpace1 & "* Adjust raker stifness for soil stiffness on heelblock (rough passive wedge approximation)" & vbNewLine
        'Get equivalent raker spring stiffness
        'Get estimated heelblock soil spring stiffness
        Dim sc As New General_SoilCode
        Reset_SoilCode(sc)

        'Get equivalent raker spring stiffness
        Dim stageIndex As Integer
        For i As Integer = 0 To SP.IsActive.GetUpperBound(0)
            If SP.IsActive(i) Then stageIndex = i
        Next
        CalcString1 &= tempSpace1 & "* Calculations taken on last stage where tieback support is active: " & DS.Staging.Item(0).S.Item(stageIndex).Name & vbNewLine

        Dim rakerEA As Double = P3.RebarSteel(P3.Tiebacks(SP.Index).RebarMatIndex).E * DS.ProjectInfo.ConvEA * DS.ProjectInfo.ConvDX ^ 2 * DS.ProjectInfo.ConvE
        Dim rakerkSteel As Double = rakerEA * aByL
        CalcString1 &= tempSpace1 & "* Equivalent spring stiffness for tieback steel k1= E x a/L= " & System.Math.Round(rakerkSteel, 5) & vbNewLine

        Dim rakerkRaker As Double = H.EquivalentPassiveSoilStiffness(stageIndex, DS, P3.Borings.Item(DS.BoringIndex), P3.Soils, sc, DS.UseCustomLineMode, P3)
        CalcString1 &= tempSpace1 & "* Equivalent estimated spring stiffness from passive heelblock wedge from average Eur kH= " & System.Math.Round(rakerkRaker, 5) & vbNewLine

        'get number of supports
        Dim AssociatedRakers As Integer
        For i As Integer = 0 To DS.Supports.Count - 1
            ' Only tiebacks with a negative WallIndexEnd on the same heel block count toward the
            ' share.
            If DS.Supports.Item(i).IsActive(stageIndex) And DS.Supports.Item(i).Type = SupportTYPE.Tieback And DS.Supports.Item(i).WallIndexEnd < 0 Then
                If DS.Supports.Item(i).IsConnectedToHeelBlock And DS.Supports.Item(i).HeelBlockConnectionIndex = SP.HeelBlockConnectionIndex Then
                    AssociatedRakers += 1
                End If
            End If
        Next

        rakerkRaker *= (1 / AssociatedRakers)
        CalcString1 &= tempSpace1 & "* Equivalent spring stiffness for heelblock divided by " & AssociatedRakers & " tiebacks kH= " & System.Math.Round(rakerkRaker, 5) & vbNewLine

        'Calculate new raker stiffness adding the heeblocks soil stiffness in parralel
        Dim rakerkNEW As Double = 1 / (1 / rakerkSteel + 1 / rakerkRaker)
        CalcString1 &= tempSpace1 & "* Equivalent new spring stiffness for parralel springs knew= 1/(1/k1 + 1/kH) = " & System.Math.Round(rakerkNEW, 5) & vbNewLine
        'Calculate new a/L
        Dim rakerAByLNEW As Double = rakerkNEW / rakerEA
        CalcString1 &= tempSpace1 & "* A/L new with heelblocks  A/L new= kNew/E = " & System.Math.Round(rakerAByLNEW, 10) & vbNewLine
        Return System.Math.Round(rakerAByLNEW, 10)

    End Function
    ''' <summary>
    ''' Unlike the raker functions, there is no CalcString1. The kT derivation is placed in the
    ''' returned text ahead of the record, without the tempSpace1 indent.
    ''' </summary>
    Public Function PAR_GEN_ELPL_FromSPRING(ByVal ename As String, ByVal wname As String, ByRef SP As Support, ByVal mat As String, ByVal MyN As Integer, ByRef Estandard As Double, ByVal MyU As Integer, ByRef MAT_C() As String, ByRef MAT_S() As String, ByRef MAT_R() As String, ByRef MAT_U() As String, ByRef tempSpace1 As String, ByRef MyI As ProjectInformation) As String

        Dim telescopic_length As Double
        Dim spacing As Double
        Dim ss As Double
        Dim SPR As Double
        Dim ReturnString As String

        telescopic_length = 1

        ReturnString = ""

        'SET THE SPRING CONSTANT
        SPR = SP.FSP_MIN 'NEGATIVE VALUE
        ' SPR and spacing hold the user's minimum and maximum spring force limits; they are
        ' written in that order after ss.
        spacing = SP.FSP_MAX
        ' ss is not rounded here, unlike in the raker functions.
        ss = SP.Prestress(MyN) / SP.S
        ''CHECK MATERIAL SUPPLIED TO SPRING ELEMENT. USUALLY IT IS THE ORIGINAL MATERIAL
        ''FROM THE OTHER ELEMENTS... SOIL< CONCRETE< ROCK, USER.... BUT IF THE USER DECIDES, 
        ''THE USER MAY SELECT ANOTHER OR ELSE TO PROPERLY ACCOUNT THE ORIGINAL SPRING IN FUTURE
        ''EXTINCION...
        Dim aByL As Double


        If Not SP.IsPrestressed(MyN) Then
            ss = 0
        End If

        ' kT path: a/L = kT / ConvDX / (Estandard x ConvE x ConvEL) / S. For example, kT 1000,
        ' ConvDX 1, Estandard 200000, conversions 1 and S 2 give 0.0025. The passed material is
        ' kept.
        If Not SP.UseMaterialStiff Then

            telescopic_length = MyI.ConvDX
            aByL = SP.kT / MyI.ConvDX / (Estandard * MyI.ConvE * MyI.ConvEL)
            aByL *= (1 / SP.S)
            ReturnString &= "*Spring stiffnes a/L = kT / (conversion factor x Estandard x Modulus Conversion x horizontal spacing) = " & SP.kT & " " & MyI.UnitF & "/" & MyI.UnitD & "/(" & telescopic_length & " x " & Estandard & " x " & System.Math.Round(MyI.ConvE * MyI.ConvEL, 2) & " x " & SP.S & ")=" & aByL & vbNewLine
        Else
            ' MatType 0 to 3 chooses the material name from the S, C, R or U list; any other value
            ' keeps the passed material.
            Select Case SP.MatType
                Case 0
                    mat = MAT_S(SP.MatIndex)
                Case 1
                    mat = MAT_C(SP.MatIndex)
                Case 2
                    mat = MAT_R(SP.MatIndex)
                Case 3
                    mat = MAT_U(SP.MatIndex)
            End Select
            ' The stored stiffness is used as is, without division by spacing.
            aByL = SP.ELPL_stiff
        End If

        Dim strSlave As String = ""
        If SP.IsSlave Then
            strSlave = " slave"
        End If
        ' The ELPL field order here is a/L, prestress, minimum limit, maximum limit, angle and the
        ' optional slave flag.
        ReturnString &= tempSpace1 & "ELPL " & ename & " " & wname & " " & SP.Z & " " & mat & " " & aByL & " " & ss & " " & SPR & " " & spacing & " " & SP.Angle & strSlave & vbNewLine

        Return ReturnString
    End Function

End Module
End Namespace
