' Describes a wall placed in a project and stores the beam results computed for it, in two
' classes. WallInstance holds one wall's position, length, passive elevation, friction, end
' fixities, tolerance and base footing. It points into the project's wall-section list for its
' section data, and moves between instances through Copy, between unit systems through
' ModifyUnits, and to and from XML through WriteToXML and ReadXML, which share the same element
' names. WallBeamResults keeps per-node, per-stage arrays indexed (node, stage), which
' RedimResults must size before M, VI, VJ, P and the capacity arrays are filled.
' Calculate_Envelopes then reduces them to envelopes, per-stage extremes, capacity ratios and the
' governing node and stage. When XML recording is on, RedimXMLresults must run first, because the
' ratio passes write into each MyXML cell.
#Region "Option Settings"

Option Explicit On
#End Region

#Region "Imports"

Imports DEEPEX2014.Reports
Imports System.Xml

#End Region

Namespace DEEPEX2014
Public Module MOD_WallTemplate


  ''' <summary>
  ''' Project-level placement of one wall: where it sits, how long it is, its friction and fixity
  ''' settings and its base footing. The structural section itself is looked up through MyWallIndex,
  ''' or MyRT_WallIndex when UseRT_Wall is set.
  ''' </summary>
  Public Class WallInstance

#Region "Properties"
    'Instance specific data for wall on the project level
    Public Name As String
    ''' <summary>
    ''' Read by W(), S() and WallType(); an index outside WallSections makes W and S return fixed
    ''' fallback values instead of failing.
    ''' </summary>
    Public MyWallIndex As Integer       'points to the Project3D.WallSection array
    Public MyWallIndexTag As String
    Public MyRT_WallIndex As Integer    'Points to MOD3D.AllRTwalls array
    ''' <summary>
    ''' When True, WallType() returns 7 without reading WallSections.
    ''' </summary>
    Public UseRT_Wall As Boolean        'Use RT wall or this

    'Wall layout and drawing data
    'used in MOD_2D_WallEditGraphics.vb
    Public Top As Double       'Top Elevation in project units
    Public X As Double        'X location in project units
    Public Y As Double         'Y location in project units
    ''' <summary>
    ''' SetDefault gives 200; saved and restored by the XML methods and copied with the dimension
    ''' group.
    ''' </summary>
    Public Nd As Integer       'number of divisions used for this wall applied to total length
    Public L As Double         'Total wall length in project units, includes riser if equal levels
    Public UseElPass As Boolean 'use ELpass? Otherwise set el pass to equal minus 10^20
    Public ELpass As Double    'Passive soil elevation for this wall, default to Top - L
    Public DetectPath As MOD_NewDrawingFunctions.DetectionPath 'just to store result in same structure
    Public GlobalXY As New List(Of MOD_NodeClass.NODE)

    'Frictional and adhesional force data
    Public DFrictionType As Integer    'Joint Friction Type
    Public DFR As Double               'Joint friction component for this wall
    Public DFRP As Double
    Public OptUseDifferentActiveDelta As Boolean 'Flag for active side different data
    Public DFR_A As Double             'Joint friction component for this wall active side
    Public DFR_AP As Double            'Joint friction component for this wall passive side in percent of default
    Public adhesionPer As Double   'Adhesion percent reduction
    Public BaseDeltaPercent As Double  'Base friction percent reduction
    Public adhesionPerSu As Double   'Adhesion percent reduction active side

    'Slave wall control data
    Public IsSlave As Boolean                'this wall is a slave wall
    Public WallIsInclined As Boolean         'Flag to allow wall angle to be inclined
    Public BetaWall As Double                'Wall inclination in degrees

    'Restraints/fixities 
    Public FIX_ROT_top As Boolean
    Public FIX_ROT_bot As Boolean
    Public FIX_TR_top As Boolean
    Public FIX_TR_bot As Boolean
    ''' <summary>
    ''' Copy and the XML methods carry only TOL_MIN, TOL_PERCENT and TOL_TYPE; ModifyUnits scales
    ''' and rounds TOL_MIN alone.
    ''' </summary>
    Public CIRC_TOL As ModMain.ToleranceLimits

    'Base footings are added to walls by copying the data template to the project wall instance
    Public HasBaseFooting As Boolean
    ''' <summary>
    ''' Created with the instance. Copy calls Clone on it and ReadXML reads into it without a
    ''' Nothing check, so it must stay set, although ModifyUnits and WriteToXML skip it when
    ''' Nothing.
    ''' </summary>
    Public BaseFoot As New MOD_BaseFooting.BaseFooting
#End Region

    ''' <summary>
    ''' Section width from the referenced wall section; any exception in the lookup, such as an
    ''' index past the end of WallSections, returns 0.5 instead.
    ''' </summary>
    Public Function W() As Double
      Try
        W = MOD_3D_Project.Project3D.WallSections(MyWallIndex).W
      Catch ex As Exception
        W = 0.5
      End Try
    End Function

    ''' <summary>
    ''' Same lookup as W(), with 1 returned when the lookup throws.
    ''' </summary>
    Public Function S() As Double
      Try
        S = MOD_3D_Project.Project3D.WallSections(MyWallIndex).S
      Catch ex As Exception
        S = 1
      End Try
    End Function

    ''' <summary>
    ''' Only Name is set; every other field keeps its default until SetDefault, Copy or ReadXML
    ''' fills it.
    ''' </summary>
    Public Sub New()
      Name = "Wall"
    End Sub


    ''' <summary>
    ''' Full copy into w: passes True for restraints, tag, dimensions and friction, so only the name
    ''' and the friction subset remain selectable.
    ''' </summary>
    Public Sub Copy(ByRef w As WallInstance, OptCopyName As Boolean, Optional ByVal OptCopyAllFrictionValues As Boolean = True)
      Copy(w, OptCopyName, True, True, True, True, OptCopyAllFrictionValues)
    End Sub

    ''' <summary>
    ''' Section type from WallSections(MyWallIndex), or the fixed code 7 when the RT wall is in use;
    ''' unlike W() and S(), a bad index is not caught here.
    ''' </summary>
    Public Function WallType() As Integer
      If UseRT_Wall = False Then
        Return MOD_3D_Project.Project3D.WallSections(MyWallIndex).WallType
      Else
        Return 7
      End If
    End Function

    ''' <summary>
    ''' Copies this instance into w in groups. The section and RT-wall references and the footing
    ''' are copied on every call. OptCopyDimensions covers geometry, inclination, slave state,
    ''' divisions and tolerance. OptCopyFriction covers the three percentage reductions, plus the
    ''' joint-friction values only when OptCopyAllFrictionValues is True. Groups left out keep w's
    ''' own values.
    ''' </summary>
    Public Sub Copy(ByRef w As WallInstance, OptCopyName As Boolean, OptCopyRestrains As Boolean, OptCopyTag As Boolean, ByRef OptCopyDimensions As Boolean, OptCopyFriction As Boolean, Optional ByVal OptCopyAllFrictionValues As Boolean = True)
      If OptCopyName = True Then w.Name = Name
      w.MyWallIndex = MyWallIndex
      w.MyWallIndexTag = MyWallIndexTag
      w.MyRT_WallIndex = MyRT_WallIndex
      w.UseRT_Wall = UseRT_Wall

      If OptCopyDimensions = True Then
        w.Top = Top
        w.X = X
        w.Y = Y
        w.L = L
        w.UseElPass = UseElPass
        w.ELpass = ELpass

        w.WallIsInclined = WallIsInclined
        w.BetaWall = BetaWall
        w.IsSlave = IsSlave
        w.Nd = Nd

        ' A new ToleranceLimits is assigned before its three fields are set, so w's tolerance is
        ' filled from this instance even if w had none.
        w.CIRC_TOL = New ModMain.ToleranceLimits
        w.CIRC_TOL.TOL_MIN = CIRC_TOL.TOL_MIN
        w.CIRC_TOL.TOL_PERCENT = CIRC_TOL.TOL_PERCENT
        w.CIRC_TOL.TOL_TYPE = CIRC_TOL.TOL_TYPE

      End If

      If OptCopyFriction = True Then
        ' With OptCopyAllFrictionValues False, w keeps its own friction type, DFR values and
        ' active-side option, and receives only the three percentage reductions below.
        If OptCopyAllFrictionValues = True Then
          w.DFrictionType = DFrictionType
          w.DFR = DFR
          w.DFRP = DFRP
          w.OptUseDifferentActiveDelta = OptUseDifferentActiveDelta
          w.DFR_A = DFR_A
          w.DFR_AP = DFR_AP
        End If
        w.adhesionPer = adhesionPer
        w.BaseDeltaPercent = BaseDeltaPercent
        w.adhesionPerSu = adhesionPerSu
      End If

      If OptCopyRestrains = True Then
        w.FIX_ROT_top = FIX_ROT_top
        w.FIX_ROT_bot = FIX_ROT_bot
        w.FIX_TR_top = FIX_TR_top
        w.FIX_TR_bot = FIX_TR_bot
      End If

      '--Footings have to be copied one way or another
      w.HasBaseFooting = HasBaseFooting
      ' w receives the result of BaseFoot.Clone() rather than this instance's BaseFoot reference;
      ' the call requires BaseFoot to be set.
      w.BaseFoot = BaseFoot.Clone()

    End Sub

    ''' <summary>
    ''' Horizontal position of a wall face at elevation z1. MySide -1 selects the face at X; any
    ''' other value selects the face one section width further on. For an inclined wall the face
    ''' shifts by (Top - z1)·tan(BetaWall), and the width is projected by cos(BetaWall). Example: X
    ''' = 0, Top = 100, z1 = 90, BetaWall = 5, width 2 gives the negative face at 10·0.0875 = 0.875
    ''' and the positive face at 2·0.9962 + 0.875 ≈ 2.867.
    ''' </summary>
    Public Function xAtElev(ByRef z1 As Double, ByRef MySide As Double, ByRef Wsec As Wall) As Double
      If MySide = -1 Then     'negative side
        xAtElev = X
        If WallIsInclined = True Then
          xAtElev = X + (Top - z1) * Math.Tan(MOD_Math.RAD(BetaWall))
        End If
      Else                    'positive side 
        xAtElev = X + Wsec.GetSectionWidth()
        If WallIsInclined = True Then
          xAtElev = X + Wsec.GetSectionWidth() * Math.Cos(MOD_Math.RAD(BetaWall)) + (Top - z1) * Math.Tan(MOD_Math.RAD(BetaWall))
        End If
      End If
    End Function

    ''' <summary>
    ''' Resets only the fields listed; Y, ELpass, BetaWall, the tolerance, the footing and the other
    ''' friction values keep what they had. Top 100 and L 60 are in project units, and all four end
    ''' fixities start fixed.
    ''' </summary>
    Public Sub SetDefault()
      Nd = 100 * 2
      X = 0
      IsSlave = False
      Top = 100
      L = 60
      DFrictionType = 0
      DFR = 0
      adhesionPer = 0.66
      FIX_ROT_bot = True
      FIX_ROT_top = True
      FIX_TR_bot = True
      FIX_TR_top = True
    End Sub

    ''' <summary>
    ''' Converts to another unit system. Top, L, X, Y, ELpass and the footing's Width and T are
    ''' multiplied by U.L, and the tolerance minimum by U.Dx. With DoRound set, each is rounded to
    ''' U.rL or U.rDx decimals. BetaWall, Nd and the friction values are left unscaled. Example: U.L
    ''' = 0.3048 with U.rL = 2 turns Top 100 into 30.48.
    ''' </summary>
    Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)

      Top *= U.L
      L *= U.L
      X *= U.L
      Y *= U.L
      ELpass *= U.L

      CIRC_TOL.TOL_MIN *= U.Dx

      If DoRound = True Then
        Top = Math.Round(Top, U.rL)
        L = Math.Round(L, U.rL)
        CIRC_TOL.TOL_MIN = Math.Round(CIRC_TOL.TOL_MIN, U.rDx)
        X = Math.Round(X, U.rL)
        Y = Math.Round(Y, U.rL)
        ELpass = Math.Round(ELpass, U.rL)
      End If

      ' Footing dimensions follow the same length factor and rounding as the wall.
      If BaseFoot IsNot Nothing Then
        BaseFoot.Width *= U.L
        BaseFoot.T *= U.L
        If DoRound = True Then
          BaseFoot.Width = Math.Round(BaseFoot.Width, U.rL)
          BaseFoot.T = Math.Round(BaseFoot.T, U.rL)
        End If
      End If

    End Sub  'modify units

    ''' <summary>
    ''' Writes one WallInstance element with the given ID attribute and one child per saved field.
    ''' Values go through CStr, so numbers follow the current culture's format, and ReadXML converts
    ''' them back with CDbl, CInt and CBool under that same culture. The footing is nested as a
    ''' BaseFoot element only when present.
    ''' </summary>
    Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)



      w.WriteStartElement("WallInstance")
      w.WriteAttributeString("ID", ID)

      w.WriteElementString("Name", Name)
      w.WriteElementString("MyWallIndex", CStr(MyWallIndex))
      w.WriteElementString("MyWallIndexTag", MyWallIndexTag)
      w.WriteElementString("MyRT_WallIndex", CStr(MyRT_WallIndex))
      w.WriteElementString("UseRT_Wall", CStr(UseRT_Wall))

      w.WriteElementString("Top", CStr(Top))
      w.WriteElementString("X", CStr(X))
      w.WriteElementString("Y", CStr(Y))
      w.WriteElementString("L", CStr(L))
      w.WriteElementString("UseElPass", CStr(UseElPass))
      w.WriteElementString("ELpass", CStr(ELpass))

      w.WriteElementString("WallIsInclined", CStr(WallIsInclined))
      w.WriteElementString("BetaWall", CStr(BetaWall))
      w.WriteElementString("IsSlave", CStr(IsSlave))

      w.WriteElementString("Nd", CStr(Nd))

      ' Names containing a dot are valid XML element names, and ReadXML matches them literally.
      w.WriteElementString("CIRC_TOL.TOL_MIN", CStr(CIRC_TOL.TOL_MIN))
      w.WriteElementString("CIRC_TOL.TOL_PERCENT", CStr(CIRC_TOL.TOL_PERCENT))
      w.WriteElementString("CIRC_TOL.TOL_TYPE", CStr(CIRC_TOL.TOL_TYPE))

      w.WriteElementString("DFrictionType", CStr(DFrictionType))
      w.WriteElementString("DFR", CStr(DFR))
      w.WriteElementString("DFRP", CStr(DFRP))
      w.WriteElementString("OptUseDifferentActiveDelta", CStr(OptUseDifferentActiveDelta))
      w.WriteElementString("DFR_A", CStr(DFR_A))
      w.WriteElementString("DFR_AP", CStr(DFR_AP))
      w.WriteElementString("adhesionPer", CStr(adhesionPer))
      w.WriteElementString("BaseDeltaPercent", CStr(BaseDeltaPercent))
      w.WriteElementString("adhesionPerSu", CStr(adhesionPerSu))

      w.WriteElementString("FIX_ROT_top", CStr(FIX_ROT_top))
      w.WriteElementString("FIX_ROT_bot", CStr(FIX_ROT_bot))
      w.WriteElementString("FIX_TR_top", CStr(FIX_TR_top))
      w.WriteElementString("FIX_TR_bot", CStr(FIX_TR_bot))

      w.WriteElementString("HasBaseFooting", CStr(HasBaseFooting))

      If BaseFoot IsNot Nothing Then BaseFoot.WriteToXML(w, "BaseFoot", "BaseFoot")

      w.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Reads the children of a WallInstance element by local name. Unknown names are ignored, and
    ''' missing ones leave the current value, so values set before the call survive partial files. A
    ''' conversion failure in CInt, CDbl or CBool is not caught here and reaches the caller.
    ''' </summary>
    Public Sub ReadXML(ByRef wn As XmlNodeList)

      For Each anode As XmlNode In wn
        Select Case anode.LocalName
          Case "Name" : Name = anode.InnerText
          Case "MyWallIndex" : MyWallIndex = CInt(anode.InnerText)
          Case "MyWallIndexTag" : MyWallIndexTag = anode.InnerText
          Case "MyRT_WallIndex" : MyRT_WallIndex = CInt(anode.InnerText)
          Case "UseRT_Wall" : UseRT_Wall = CBool(anode.InnerText)

          Case "Top" : Top = CDbl(anode.InnerText)
          Case "X" : X = CDbl(anode.InnerText)
          Case "Y" : Y = CDbl(anode.InnerText)
          Case "L" : L = CDbl(anode.InnerText)
          Case "UseElPass" : UseElPass = CBool(anode.InnerText)
          Case "ELpass" : ELpass = CDbl(anode.InnerText)

          Case "WallIsInclined" : WallIsInclined = CBool(anode.InnerText)
          Case "BetaWall" : BetaWall = CDbl(anode.InnerText)
          Case "IsSlave" : IsSlave = CBool(anode.InnerText)

          Case "Nd" : Nd = CInt(anode.InnerText)

          Case "CIRC_TOL.TOL_MIN" : CIRC_TOL.TOL_MIN = CDbl(anode.InnerText)
          Case "CIRC_TOL.TOL_PERCENT" : CIRC_TOL.TOL_PERCENT = CDbl(anode.InnerText)
          Case "CIRC_TOL.TOL_TYPE" : CIRC_TOL.TOL_TYPE = CInt(anode.InnerText)

          Case "DFrictionType" : DFrictionType = CInt(anode.InnerText)
          Case "DFR" : DFR = CDbl(anode.InnerText)
          Case "DFRP" : DFRP = CDbl(anode.InnerText)
          Case "OptUseDifferentActiveDelta" : OptUseDifferentActiveDelta = CBool(anode.InnerText)
          Case "DFR_A" : DFR_A = CDbl(anode.InnerText)
          Case "DFR_AP" : DFR_AP = CDbl(anode.InnerText)
          Case "adhesionPer" : adhesionPer = CDbl(anode.InnerText)
          Case "BaseDeltaPercent" : BaseDeltaPercent = CDbl(anode.InnerText)
          Case "adhesionPerSu" : adhesionPerSu = CDbl(anode.InnerText)

          Case "FIX_ROT_top" : FIX_ROT_top = CBool(anode.InnerText)
          Case "FIX_ROT_bot" : FIX_ROT_bot = CBool(anode.InnerText)
          Case "FIX_TR_top" : FIX_TR_top = CBool(anode.InnerText)
          Case "FIX_TR_bot" : FIX_TR_bot = CBool(anode.InnerText)

          Case "HasBaseFooting" : HasBaseFooting = CBool(anode.InnerText)

          ' The footing reads its own child nodes into the BaseFoot object already held, which
          ' therefore must exist.
          Case "BaseFoot" : BaseFoot.ReadXML(anode.ChildNodes)


        End Select
      Next anode

    End Sub
  End Class


  ''' <summary>
  ''' Structure instance as well as class to store results
  ''' </summary>
  ''' <remarks>Created to overcome shortcomings of array Results().  That is results
  ''' were saved by wall number assuming each wall had the same number of results
  ''' regardless of length.  Now we have a different collection and each collection has
  ''' the correct number of results by walls.</remarks>
  Public Class WallBeamResults
    Public x As Double
    Public y As Double
    Public W As Double
    Public Top As Double
    Public L As Double
    Public xAxisRAD As Double

    Public WallSectionIndex As Integer  'index to structurual section properties

    Public S As Double

    'Draw The Wall:
    Public EL() As Double       ' Wall Elevation
    Public Xp() As Double        ' Slab node X Values

    'Loads:
    Public DoNotUseBaseWall(,) As Boolean

    'Moments:
    Public MultL(,) As Double
    ''' <summary>
    ''' Together with MultL, holds moment capacities per (node, stage) for the two sides;
    ''' Calculate_Envelopes divides the positive parts of M and of -M by them.
    ''' </summary>
    Public MultR(,) As Double

    'Shear Forces:
    Public VultL(,) As Double
    ''' <summary>
    ''' Together with VultL, holds shear capacities per (node, stage) used as divisors in the shear
    ''' check; a zero capacity gives the ratio 100.
    ''' </summary>
    Public VultR(,) As Double

    'Stress Checks Moment:
    Public Mcrack() As Double
    ''' <summary>
    ''' Combined ratio per (node, stage), which Calculate_Envelopes may raise to the moment-only
    ''' ratio in StressCheckM; StressCheckV holds the shear-only ratio.
    ''' </summary>
    Public StressCheck(,) As Double
    Public StressCheckM(,) As Double
    Public StressCheckV(,) As Double

    'Service stresses
    Public P(,) As Double       ' Axial Force
    ''' <summary>
    ''' Its first upper bound sets the node range used throughout Calculate_Envelopes and CopyTo.
    ''' </summary>
    Public M(,) As Double       ' Moment
    Public MYY(,) As Double     ' in 3D projects, this holds the OOP moment

    ''' <summary>
    ''' End shears of each segment; the envelopes and checks use the more positive and the more
    ''' negative of the pair.
    ''' </summary>
    Public VI(,) As Double      ' Shear - NODE I
    Public VJ(,) As Double      ' Shear - NODE J

    Public VYI(,) As Double     ' Shear - NODE I
    Public VYJ(,) As Double     ' Shear - NODE J

    Public ServiceStressesExistB As Boolean

    Public FIC(,) As Double        ' Ratio of compressive stress to yield
    Public FIS(,) As Double        ' Ratio of tensile stress to yield

    ''' <summary>
    ''' Per-stage maxima of FIC and FIS and their overall envelope; updated only when
    ''' ServiceStressesExistB is True.
    ''' </summary>
    Public FICmaxST() As Double
    Public FICmaxENV As Double

    Public FISmaxST() As Double
    Public FISmaxENV As Double

    Public PmaxST() As Double
    Public PminST() As Double

    Public HoopMax() As Double
    Public HoopMin() As Double
    Public HoopMaxSigma() As Double
    Public HoopMinSigma() As Double

    Public HoopMaxALL As Double
    Public HoopMinAll As Double
    Public HoopMaxSigmaALL As Double
    Public HoopMinSigmaAll As Double

    Public Pmax As Double
    Public Pmin As Double

    ''' <summary>
    ''' Per-node running maximum of M over all stages, starting from 0; MenvN is the matching
    ''' minimum, so neither envelope crosses zero.
    ''' </summary>
    Public MenvP() As Double
    Public MenvN() As Double

    Public VIenvP() As Double
    Public VJenvP() As Double
    Public VIenvN() As Double
    Public VJenvN() As Double


    Public MmaxNglobal As Double
    Public MmaxPglobal As Double
    Public VmaxGlobal As Double
    Public VminGlobal As Double

    Public HoopI(,) As Double
    Public HoopJ(,) As Double

    ''' <summary>
    ''' Sign-swapped extremes: MmaxP is the most negative moment made positive, and MmaxN the most
    ''' positive moment made negative. iMaxP and iMaxN hold their nodes, and iST_MMaxP and iST_MMaxN
    ''' their stages.
    ''' </summary>
    Public MmaxP As Double
    Public MmaxN As Double

    Public iMaxP As Integer
    Public iMaxN As Integer

    ''' <summary>
    ''' Capacities at the governing moment ratio on each side, or the capacities of the last node
    ''' checked when no ratio rose above zero.
    ''' </summary>
    Public McapCritL As Double
    Public McapCritR As Double

    ''' <summary>
    ''' VmaxN is the lowest end shear, at most 0, and VmaxP the highest, at least 0, over the nodes
    ''' not skipped.
    ''' </summary>
    Public VmaxN As Double
    Public VmaxP As Double

    ''' <summary>
    ''' Capacities behind the governing shear ratio on each side.
    ''' </summary>
    Public VcapCritL As Double
    Public VcapCritR As Double

    Public iExc() As Integer
    Public iSUR() As Integer

    Public MresTOE(,) As Double
    Public MdrTOE(,) As Double

    Public iBASE() As Integer

    Public MmaxP22 As Double
    Public MmaxN22 As Double

    Public Shear_ReinforcementIsChecked As Boolean
    Public Shear_MeetsMinArea As Boolean
    Public Shear_MinShearAreaCode As Double
    Public Shear_ShearAreaProvided As Double
    Public Shear_MaxSpaceV As Double
    Public Shear_MinSpaceV As Double
    Public Shear_MeetsSpacing As Boolean
    Public Shear_MinSize As Double
    Public Shear_MeetsMinSize As Boolean

    Public SlabIndex() As Integer


    Public Secant_StressRo() As Double
    Public Secant_StressRi() As Double
    Public Secant_QuCap() As Double
    Public Secant_QuCapT() As Double

    ''' <summary>
    ''' Governing ratios over the whole wall: moment only, shear only and combined; the ST arrays
    ''' below hold the same per stage.
    ''' </summary>
    Public STRmaxM As Double
    Public STRmaxV As Double
    Public STRmax As Double

    Public STRmaxMST() As Double
    Public STRmaxVST() As Double
    Public STRmaxST() As Double

    ''' <summary>
    ''' The iST_ prefix holds the stage and the i_ prefix the node where each governing ratio was
    ''' found.
    ''' </summary>
    Public iST_STRmaxM As Integer
    Public iST_STRmaxV As Integer
    Public iST_STRmax As Integer

    Public i_STRmaxM As Integer
    Public i_STRmaxV As Integer
    Public i_STRmax As Integer

    Public iST_MMaxP As Integer
    Public iST_MMaxN As Integer

    'Crack width results for each stage
    Public Crack_Checked() As Boolean
    Public Crack_Width() As Double
    Public Crack_IsTop() As Double
    Public Crack_Good() As Double

    'Traditional Uplift framework pressure results for each stage
    Public LagMcap() As Double
    Public LagVcap() As Double
    Public LagFSm() As Double
    Public LagFSv() As Double

    Public LagM() As Double     ' Moment
    Public LagV() As Double      ' Shear
    Public LagP() As Double       ' Axial Force
    Public LagPressure() As Double
    Public LagSpan As Double

    'Globals
    Public MmaxST() As Double
    Public MminST() As Double

    Public VmaxST() As Double
    Public VminST() As Double

    Public MmaxST_YY() As Double
    Public MminST_YY() As Double

    Public VmaxST_YY() As Double
    Public VminST_YY() As Double


    Public MenvPglobal() As Double
    Public MenvNglobal() As Double

    Public VIenvGlobalP() As Double
    Public VJenvGlobalP() As Double
    Public VIenvGlobalN() As Double
    Public VJenvGlobalN() As Double

    Public MyXML(,) As MOD_XmlResults.MyXML_Result

    Public WallItemIndex As Integer = 0

    Public SecantVcap(,) As Double
    Public SecantSpan(,) As Double

    ''' <summary>
    ''' Calculate_Envelopes builds the out-of-plane MYY and VYI/VYJ extremes only when this is True.
    ''' </summary>
    Public Is3D As Boolean = False

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Node upper bound taken from EL, so it is valid only once EL has been sized, for example by
    ''' RedimResults; nD = 40 gives 40, that is 41 nodes.
    ''' </summary>
    Public Function Nd() As Integer
      Return EL.GetUpperBound(0)
    End Function

    ''' <summary>
    ''' Sizes the result arrays for stages 0..n and nodes 0..nD and resets the scalar checks. ReDim
    ''' Preserve keeps existing entries of iExc, iSUR, EL and Xp, each one-dimensional. Every other
    ''' ReDim allocates a zeroed array, dropping earlier results, and the shear reinforcement fields
    ''' go back to -1 or False.
    ''' </summary>
    Public Sub RedimResults(ByRef n As Integer, ByRef nD As Integer)
      'n is number of stages
      'nD is the array bound for the uni-length portion of the wall
      ReDim Preserve iExc(n)
      ReDim Preserve iSUR(n)
      ReDim Preserve EL(nD)
      ReDim Preserve Xp(nD)

      ' Two-dimensional results are (node, stage); nD = 40 and n = 3 give 41 × 4 zero entries
      ' each.
      ReDim MultL(nD, n)
      ReDim MultR(nD, n)
      ReDim VultL(nD, n)
      ReDim VultR(nD, n)
      ReDim StressCheck(nD, n)
      ReDim StressCheckM(nD, n)
      ReDim StressCheckV(nD, n)

      ReDim FIC(nD, n)
      ReDim FIS(nD, n)

      ReDim STRmaxMST(n)
      ReDim STRmaxVST(n)
      ReDim STRmaxST(n)

      ReDim MmaxST(n)
      ReDim MminST(n)
      ReDim VmaxST(n)
      ReDim VminST(n)

      ReDim MmaxST_YY(n)
      ReDim MminST_YY(n)
      ReDim VmaxST_YY(n)
      ReDim VminST_YY(n)


      ReDim P(nD, n)
      ReDim PmaxST(n)
      ReDim PminST(n)

      ReDim HoopMax(n)
      ReDim HoopMin(n)
      ReDim HoopMaxSigma(n)
      ReDim HoopMinSigma(n)

      ReDim HoopI(nD, n)
      ReDim HoopJ(nD, n)


      ReDim VI(nD, n)
      ReDim VJ(nD, n)
      ReDim M(nD, n)

      'in 3D projects, holds OOP Moment
      ReDim MYY(nD, n)

      ReDim VYI(nD, n)
      ReDim VYJ(nD, n)


      ReDim SecantVcap(nD, n)
      ReDim MenvN(nD)
      ReDim MenvP(nD)
      ReDim Mcrack(nD)

      'Results Initializations to avoid loops
      MmaxN = 0
      MmaxP = 0

      ReDim LagPressure(n)

      '-- Adding traditional Lagrangian results so that we can use a common code base. --'
      ReDim LagMcap(n)
      ReDim LagVcap(n)
      ReDim LagM(n)
      ReDim LagV(n)
      ReDim LagFSv(n)
      ReDim LagFSm(n)
      ReDim LagP(n)



      'Results Initializations to avoid loops
      ReDim Secant_StressRo(n)
      ReDim Secant_StressRi(n)
      ReDim Secant_QuCap(n)
      ReDim Secant_QuCapT(n)

      'Results Initializations to avoid loops
      Shear_ReinforcementIsChecked = False
      Shear_MeetsMinArea = False
      Shear_MinShearAreaCode = -1
      Shear_MaxSpaceV = -1
      Shear_MinSpaceV = -1
      Shear_MeetsSpacing = False
      Shear_MinSize = -1
      Shear_MeetsMinSize = False


      ReDim Crack_Checked(n)
      ReDim Crack_Good(n)
      ReDim Crack_Width(n)
      ReDim Crack_IsTop(n)


      'AFTER SUCCESSFUL CONVERGENCE THESE RESULTS WILL BE CALCULATED
      ReDim Preserve iExc(n)
      ReDim Preserve iSUR(n)
      ReDim Preserve EL(nD)

      ReDim MultL(nD, n)
      ReDim MultR(nD, n)
      ReDim VultL(nD, n)
      ReDim VultR(nD, n)
      ReDim StressCheck(nD, n)
      ReDim StressCheckM(nD, n)
      ReDim StressCheckV(nD, n)

      ReDim FIC(nD, n)
      ReDim FIS(nD, n)

      ReDim STRmaxMST(n)
      ReDim STRmaxVST(n)
      ReDim STRmaxST(n)

      ReDim SlabIndex(nD)


      ReDim P(nD, n)
      ReDim PmaxST(n)
      ReDim PminST(n)

      ReDim HoopMax(n)
      ReDim HoopMin(n)
      ReDim HoopMaxSigma(n)
      ReDim HoopMinSigma(n)

      ReDim HoopI(nD, n)
      ReDim HoopJ(nD, n)

      ReDim VI(nD, n)
      ReDim VJ(nD, n)

      ReDim VYI(nD, n)
      ReDim VYJ(nD, n)

      ReDim M(nD, n)
      ReDim MYY(nD, n)


      ReDim SecantVcap(nD, n)
      ReDim SecantSpan(nD, n)
      ReDim MenvN(nD)
      ReDim MenvP(nD)
      ReDim Mcrack(nD)


      'Results Initializations to avoid loops
      MmaxN = 0
      MmaxP = 0

      ReDim LagPressure(n)
      ReDim LagVcap(n)
      ReDim LagM(n)
      ReDim LagV(n)
      ReDim LagFSv(n)
      ReDim LagFSm(n)
      ReDim LagP(n)


      'Results Initializations to avoid loops
      ReDim Secant_StressRo(n)
      ReDim Secant_StressRi(n)
      ReDim Secant_QuCap(n)
      ReDim Secant_QuCapT(n)


      'Reinforcement
      Shear_ReinforcementIsChecked = False
      Shear_MeetsMinArea = False
      Shear_MinShearAreaCode = -1
      Shear_MaxSpaceV = -1
      Shear_MinSpaceV = -1
      Shear_MeetsSpacing = False
      Shear_MinSize = -1
      Shear_MeetsMinSize = False


      'Crack components
      ReDim Crack_Checked(n)
      ReDim Crack_Good(n)
      ReDim Crack_Width(n)
      ReDim Crack_IsTop(n)

      '--USE XSHEAR at toe of existing wall below base
      ReDim MresTOE(nD, n)
      ReDim MdrTOE(nD, n)

      'Base of Wall now horizontal in new pass
      ReDim iBASE(n)

    End Sub

    ''' <summary>
    ''' Fills every (node, stage) cell with a new result record, so the Add_ calls in
    ''' Calculate_Envelopes do not meet Nothing when OptRecordXML is True; the bounds should match
    ''' M.
    ''' </summary>
    Public Sub RedimXMLresults(ByRef nD As Integer, ByRef nST As Integer)

      ReDim MyXML(nD, nST)
      Dim st As Integer
      Dim id As Integer

      For st = 0 To nST
        For id = 0 To nD
          MyXML(id, st) = New MOD_XmlResults.MyXML_Result
        Next id
      Next st

    End Sub

    ''' <summary>
    ''' Copies into W2, creating it when Nothing; because W2 is ByRef, the caller sees the new
    ''' object. Section index, S and x are always copied, coordinates only with DoCopyCoordinates,
    ''' and results only with DoCopyResults. The result copy sizes W2 from M: bounds (40, 3) give N
    ''' = 40 nodes and nDiv = 3 stages, so it calls RedimResults(3, 40). It then copies EL, iExc,
    ''' iSUR, envelopes, capacities, P, M, MYY, the shears and the moment extremes; the other arrays
    ''' are not copied.
    ''' </summary>
    Public Sub CopyTo(ByRef W2 As WallBeamResults, ByRef DoCopyResults As Boolean, ByRef DoCopyCoordinates As Boolean)
      Dim ia As Integer
      Dim ib As Integer
      Dim N As Integer
      Dim nDiv As Integer
      If W2 Is Nothing Then W2 = New WallBeamResults
      W2.x = x
      W2.S = S
      W2.WallSectionIndex = WallSectionIndex
      If DoCopyCoordinates = True Then
        W2.xAxisRAD = xAxisRAD
        W2.Top = Top
        W2.x = x
        W2.y = y
        W2.L = L
      End If

      If DoCopyResults = True Then
        Try
          N = M.GetUpperBound(0)
          nDiv = M.GetUpperBound(1)
          W2.RedimResults(nDiv, N)
          For ia = 0 To N
            W2.EL(ia) = EL(ia)
          Next ia
          For ib = 0 To nDiv
            W2.iExc(ib) = iExc(ib)
            W2.iSUR(ib) = iSUR(ib)
          Next ib
          For ia = 0 To N
            W2.MenvP(ia) = MenvP(ia)
            W2.MenvN(ia) = MenvN(ia)
            W2.Mcrack(ia) = Mcrack(ia)
            For ib = 0 To nDiv
              W2.P(ia, ib) = P(ia, ib)
              W2.M(ia, ib) = M(ia, ib)
              W2.MYY(ia, ib) = MYY(ia, ib)
              W2.VI(ia, ib) = VI(ia, ib)
              W2.VJ(ia, ib) = VJ(ia, ib)
              W2.VYI(ia, ib) = VYI(ia, ib)
              W2.VYJ(ia, ib) = VYJ(ia, ib)
              W2.MultL(ia, ib) = MultL(ia, ib)
              W2.MultR(ia, ib) = MultR(ia, ib)
              W2.VultL(ia, ib) = VultL(ia, ib)
              W2.VultR(ia, ib) = VultR(ia, ib)
            Next ib
          Next ia
          W2.MmaxP = MmaxP
          W2.MmaxN = MmaxN
          W2.iMaxP = iMaxP
          W2.iMaxN = iMaxN
        Catch ex As Exception
          MsgBox(ex.ToString, , "ERROR COPYING WALL BEAM RESULTS")

        End Try


      End If

    End Sub

    ''' <summary>
    ''' Reduces the (node, stage) results over stages 0..nST in three passes. The first builds
    ''' moment and shear envelopes with axial, hoop and service-stress extremes, the second the
    ''' moment capacity ratios and the third the shear capacity ratios. A fourth pass adds
    ''' out-of-plane extremes for 3D. Every extreme restarts at zero, so maxima never fall below 0
    ''' and minima never rise above 0. MyScratch, when given, receives a log line per result.
    ''' </summary>
    Public Sub Calculate_Envelopes(ByRef nST As Integer,
                                   ByRef OptRecordXML As Boolean,
                                   OptCrossCheckMomentWithCombined As Boolean,
                                   ByRef MyI As MODprojectInfo.ProjectInformation,
                                   Optional ByRef MyScratch As MOD_ScratchWriter.ScratchWriter = Nothing)

      Dim st As Integer

      Dim Ndx As Integer     '--holds number of stages (ST)
      Dim Ndz As Integer     '--holds number of nodes

      Dim Nd As Integer

      ' Always True here, so each caught failure in the first pass shows a message box, once per
      ' failing node and stage.
      Dim OptAllowNoResults As Boolean = True

      'Initialize Results
      Ndz = M.GetUpperBound(0)
      Ndx = nST
      iMaxN = 0
      iMaxP = 0
      MmaxP = 0
      MmaxN = 0

      iST_MMaxN = 0
      iST_MMaxP = 0

      McapCritL = 0
      McapCritR = 0
      VcapCritL = 0
      VcapCritR = 0
      VmaxN = 0
      VmaxP = 0
      STRmax = 0
      STRmaxM = 0
      STRmaxV = 0

      iST_STRmax = 0
      iST_STRmaxM = 0
      iST_STRmaxV = 0

      i_STRmax = 0
      i_STRmaxM = 0
      i_STRmaxV = 0

      Pmin = 0
      Pmax = 0

      FICmaxENV = 0
      FISmaxENV = 0
      'Envelopes
      MmaxN22 = 0
      MmaxP22 = 0

      Nd = M.GetUpperBound(0)
      ReDim MenvP(Nd)
      ReDim MenvN(Nd)
      ReDim VIenvP(Nd)
      ReDim VJenvP(Nd)

      ReDim VIenvN(Nd)
      ReDim VJenvN(Nd)

      '--envelope results
      ReDim MmaxST(Ndx)
      ReDim MminST(Ndx)
      ReDim VmaxST(Ndx)

      ReDim MmaxST_YY(Ndx)
      ReDim MminST_YY(Ndx)
      ReDim VmaxST_YY(Ndx)
      ReDim VminST_YY(Ndx)
      ReDim VminST(Ndx)

      ReDim PmaxST(Ndx)
      ReDim PminST(Ndx)

      ReDim HoopMin(Ndx)
      ReDim HoopMax(Ndx)

      ReDim HoopMinSigma(Ndx)
      ReDim HoopMaxSigma(Ndx)

      ReDim FICmaxST(Ndx)
      ReDim FISmaxST(Ndx)

      ReDim STRmaxST(Ndx)
      ReDim STRmaxMST(Ndx)
      ReDim STRmaxVST(Ndx)

      '--Results arrays.
      ReDim HoopMax(Ndx)
      ReDim HoopMin(Ndx)

      '-- Establish nodes not to use.
      If DoNotUseBaseWall Is Nothing Then ReDim DoNotUseBaseWall(Ndz, Ndx)

      '------------------------------'
      '---CALC PMAX AND PMIN VALUES---'
      '------------------------------'
      Dim ia As Integer

      ' First pass. DoNotUseBaseWall, made all False above when the caller left it Nothing, must
      ' cover (node, nST), since it is read outside any Try. Example at one node with M = 12 at
      ' stage 0 and -8 at stage 1: MenvP = 12, MmaxN = -12, MenvN = -8, MmaxP = 8. MmaxST takes
      ' -M, so stage 0 gets MmaxST 0 and MminST -12, and stage 1 gets MmaxST 8 and MminST 0.
      For st = 0 To nST
        For ia = 0 To Math.Min(M.GetUpperBound(0), MenvP.GetUpperBound(0))

          If DoNotUseBaseWall(ia, st) = True Then
            'Nothing
          Else
            'CONTROLS FOR M AND V ENVELOPES AND MAX 
            Try
              MenvP(ia) = Math.Max(MenvP(ia), M(ia, st))
              ' MmaxN is stored negative, so its magnitude is compared; a positive envelope value
              ' is recorded as the negative extreme.
              If MenvP(ia) > Math.Abs(MmaxN) Then
                iMaxN = ia
                MmaxN = -MenvP(ia)
                iST_MMaxN = st
              End If

              MenvN(ia) = Math.Min(MenvN(ia), M(ia, st))

              ' Mirror rule: the most negative envelope value becomes MmaxP as a positive number.
              If MenvN(ia) < -MmaxP Then
                MmaxP = -MenvN(ia)
                iMaxP = ia
                iST_MMaxP = st
              End If

              If MmaxST(st) < -M(ia, st) Then
                MmaxST(st) = -M(ia, st)
              End If
              If MminST(st) > -M(ia, st) Then
                MminST(st) = -M(ia, st)
              End If

              VIenvP(ia) = Math.Max(VIenvP(ia), VI(ia, st))
              VJenvP(ia) = Math.Max(VJenvP(ia), VJ(ia, st))


              ' Running maximum of the positive end-shear envelopes; VmaxN below tracks the most
              ' negative in the same way.
              If VmaxP < VIenvP(ia) Or VmaxP < VJenvP(ia) Then
                VmaxP = Math.Max(VmaxP, VJenvP(ia))
                VmaxP = Math.Max(VmaxP, VIenvP(ia))
              End If

              VIenvN(ia) = Math.Min(VIenvN(ia), VI(ia, st))
              VJenvN(ia) = Math.Min(VJenvN(ia), VJ(ia, st))

              If VmaxN > VIenvN(ia) Or VmaxN > VJenvN(ia) Then
                VmaxN = Math.Min(VmaxN, VJenvN(ia))
                VmaxN = Math.Min(VmaxN, VIenvN(ia))
              End If

              VmaxST(st) = Math.Max(VI(ia, st), VmaxST(st))
              VmaxST(st) = Math.Max(VJ(ia, st), VmaxST(st))
              VminST(st) = Math.Min(VI(ia, st), VminST(st))
              VminST(st) = Math.Min(VJ(ia, st), VminST(st))


            Catch ex As Exception
              If OptAllowNoResults = True Then
                MsgBox(ex.ToString, , lstr(5279))
              End If
            End Try

          End If

          ' This Try sits outside the DoNotUseBaseWall test, so skipped nodes still feed the
          ' axial, hoop and service-stress extremes. HoopI and HoopJ are both folded into one
          ' per-stage HoopMax and HoopMin.
          Try
            PmaxST(st) = Math.Max(P(ia, st), PmaxST(st))
            PminST(st) = Math.Min(P(ia, st), PminST(st))
            HoopMax(st) = Math.Max(HoopI(ia, st), HoopMax(st))
            HoopMin(st) = Math.Min(HoopI(ia, st), HoopMin(st))
            HoopMax(st) = Math.Max(HoopJ(ia, st), HoopMax(st))
            HoopMin(st) = Math.Min(HoopJ(ia, st), HoopMin(st))
            If ServiceStressesExistB = True Then
              FICmaxST(st) = Math.Max(FICmaxST(st), FIC(ia, st))
              FISmaxST(st) = Math.Max(FISmaxST(st), FIS(ia, st))
            End If
          Catch ex As Exception
            If OptAllowNoResults = True Then
              MsgBox(ex.ToString, , lstr(5279))
            End If
          End Try

        Next ia

        'NOTE:  IF M AND V ENVELOPES DONSETN USE 0 NODE, THEN THE PMIN, PMAX 
        'SHOULD NOT -- null result!!!  ADDED - fixing problems with null wall
        Pmax = Math.Max(Pmax, PmaxST(st))
        ' Pmax and Pmin accumulate over stages, so the logged P values are running totals up to
        ' this stage, while the logged M and V values are per stage.
        Pmin = Math.Min(Pmin, PminST(st))
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Stage " & st & " : Pmax = " & Pmax)
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Stage " & st & " : Pmin = " & Pmin)

        If ServiceStressesExistB = True Then
          FICmaxENV = Math.Max(FICmaxST(st), FICmaxENV)
          FISmaxENV = Math.Max(FISmaxST(st), FISmaxENV)
        End If

        If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Stage " & st & " : Mmax = " & MmaxST(st))
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Stage " & st & " : Mmin = " & MminST(st))
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Stage " & st & " : Vmax = " & VmaxST(st))
        If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Stage " & st & " : Vmin = " & VminST(st) & vbCrLf)

      Next st


      ia = ia


      'NOTE:  we can't simply use one result becuase the footings would create the 
      'ultimate result and do not typically use all of the capacity of the theoretical
      'and logical section.  We need to look at all sections along the wall.

      'Moment Check and max moment
      Dim ad As Integer
      Dim adsofar As Integer

      Dim MresLeft As Double
      Dim MsrLeft As Double

      Dim MresRight As Double
      Dim MsrRight As Double

      'These are the global values.
      Dim MCapLeftGlobal As Double
      Dim MCapRightGlobal As Double
      Dim MRATIO_R1_Global As Double
      Dim MRATIO_L1_Global As Double
      Dim iiLeft As Integer
      Dim jjLeft As Integer
      Dim iiRL As Integer
      Dim jjRL As Integer


      ' Second pass: moment ratio per side. The positive part of M is checked against MultL and
      ' the positive part of -M against MultR, and a nonzero demand with capacity of zero or less
      ' gives the ratio 100. Example: M = -30 with MultR = 120 gives QRight 30 and MsrRight 0.25,
      ' while MsrLeft stays 0.
      For st = 0 To nST
        For ia = 0 To M.GetUpperBound(0)

          If DoNotUseBaseWall(ia, st) = True Then Continue For

          '---CALC MOMENT
          'MOMENT values for yielding stress check
          Dim QLeft As Double = Math.Max(M(ia, st), 0)
          Dim QRight As Double = Math.Max(-M(ia, st), 0)
          MresLeft = MultL(ia, st)
          MresRight = MultR(ia, st)

          MsrLeft = 0
          If QLeft <> 0 Then
            If MresLeft > 0 Then
              MsrLeft = QLeft / MresLeft
              If OptRecordXML Then MyXML(ia, st).Add_TwoParameterFraction("Left side moment stress check RAT", "ML", Math.Round(QLeft, 3) & MyI.UnitM, "", Math.Round(MresLeft, 3) & MyI.UnitM, "", Math.Round(MsrLeft, 3), " ")
            Else
              MsrLeft = 100
            End If
          End If

          'LEFT
          If MsrLeft > MRATIO_L1_Global Then
            ' Reached only when the ratio beats every earlier one, so on ties the first node and
            ' stage found are kept with their capacity.
            MCapLeftGlobal = MresLeft
            MRATIO_L1_Global = MsrLeft
            iiLeft = ia
            jjLeft = st

          End If

          MsrRight = 0
          If QRight <> 0 Then
            If MresRight > 0 Then
              MsrRight = QRight / MresRight
              If OptRecordXML Then MyXML(ia, st).Add_TwoParameterFraction("Right side moment stress check RAT", "MR", Math.Round(QRight, 3) & MyI.UnitM, "", Math.Round(MresRight, 3) & MyI.UnitM, "", Math.Round(MsrRight, 3), " ")
            Else
              MsrRight = 100
            End If
          End If

          If MsrRight > MRATIO_R1_Global Then
            MCapRightGlobal = MresRight
            MRATIO_R1_Global = MsrRight
            iiRL = ia
            jjRL = st
          End If


          '-- Record most severe result on a combined basis.
          Try
            StressCheckM(ia, st) = Math.Max(Math.Abs(MsrLeft), Math.Abs(MsrRight))
            ' With OptCrossCheckMomentWithCombined, a combined ratio below the moment-only ratio
            ' is raised to it, and the change is logged in the XML trail.
            If OptCrossCheckMomentWithCombined = True Then
              If StressCheckM(ia, st) > StressCheck(ia, st) Then
                If OptRecordXML = True Then MyXML(ia, st).Add_SimpleEqual("Combined stress check RAT", "MN", Math.Round(StressCheck(ia, st), 3), " is smaller than moment check alone.")
                If OptRecordXML = True Then MyXML(ia, st).Add_SimpleEqual("Set RAT", "MN", Math.Round(StressCheckM(ia, st), 3), " ")
                StressCheck(ia, st) = StressCheckM(ia, st)
              End If
            End If
          Catch ex As Exception
          End Try

          Try
            STRmaxMST(st) = Math.Max(STRmaxMST(st), StressCheckM(ia, st))
          Catch ex As Exception
          End Try

          Try
            STRmaxST(st) = Math.Max(STRmaxST(st), StressCheck(ia, st))
          Catch ex As Exception
          End Try

          'Update global controls
          Try
            ' STRmax keeps the largest combined ratio, and iST_STRmax the stage where it first
            ' appears.
            If StressCheck(ia, st) > STRmax Then
              STRmax = Math.Max(StressCheck(ia, st), STRmax)
              iST_STRmax = st
            End If
          Catch ex As Exception
            st = st
          End Try

        Next ia
      Next st

      ' The strict less-than sends ties to the right side: left and right ratios of 0.8 give
      ' STRmaxM 0.8, reported at the right side's node and stage.
      STRmaxM = Math.Max(Math.Abs(MRATIO_R1_Global), Math.Abs(MRATIO_L1_Global))
      If Math.Abs(MRATIO_R1_Global) < Math.Abs(MRATIO_L1_Global) Then
        iST_STRmaxM = jjLeft
        i_STRmaxM = iiLeft
      Else
        iST_STRmaxM = jjRL
        i_STRmaxM = iiRL
      End If

      'If MRATIO is zero then set cap to last value found because this will be the largest stress for computing worst case after diving by 0
      If MRATIO_R1_Global = 0 Then MCapRightGlobal = MresRight
      ' MresRight above and MresLeft here hold the capacities of the last node not skipped in the
      ' final stage.
      If MRATIO_L1_Global = 0 Then MCapLeftGlobal = MresLeft

      McapCritL = MCapLeftGlobal
      McapCritR = MCapRightGlobal

      If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Wall Moment Capacity Left: McritL= " & McapCritL)
      If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Wall Moment Capacity Right: McritR= " & McapCritR)

      'Shear Check
      Dim VresLeft As Double
      Dim VresRight As Double
      Dim VsrLeft As Double
      Dim VsrRight As Double

      Dim VresLeft_Global As Double = 0

      Dim VresRight_Global As Double = 0

      Dim ST_VsrLeft_Global As Double = 0

      Dim ST_VsrRight_Global As Double = 0
      Dim ST_VsrLeft_GlobalST As Integer = 0

      Dim ST_VsrRight_GlobalST As Integer = 0

      ' Third pass: shear ratio per side from the end shears. QLeft is the more negative of VI and
      ' VJ, capped at 0, and QRight the more positive, floored at 0. Each is divided by VultL or
      ' VultR and made absolute, giving 100 when the capacity is zero. Example: VI = -15, VJ = 10,
      ' VultL = 60, VultR = 50 give 0.25 and 0.2, so StressCheckV is 0.25.
      For st = 0 To nST
        For ia = 0 To M.GetUpperBound(0)

          If DoNotUseBaseWall(ia, st) = True Then Continue For

          'CALC SHEAR
          'SHEAR values for yielding stress check
          Dim QLeft As Double = Math.Min(VI(ia, st), VJ(ia, st))
          Dim QRight As Double = Math.Max(VI(ia, st), VJ(ia, st))

          QLeft = Math.Min(0, QLeft)
          QRight = Math.Max(0, QRight)

          'repair Vi nans
          If Double.IsNaN(QLeft) = True Then
            ' Math.Min and Math.Max return NaN when either input is NaN, so a NaN in VI or VJ
            ' makes both demands NaN. Both branches then run, zeroing the two demands and
            ' whichever stored end shear is NaN.
            QLeft = 0
            If Double.IsNaN(VI(ia, st)) Then VI(ia, st) = 0
          End If
          If Double.IsNaN(QRight) = True Then
            QRight = 0
            If Double.IsNaN(VJ(ia, st)) Then VJ(ia, st) = 0
          End If

          VresLeft = VultL(ia, st)
          VresRight = VultR(ia, st)
          VsrLeft = 0
          If QLeft <> 0 Then
            If VresLeft <> 0 Then
              VsrLeft = Math.Abs(QLeft / VresLeft)
            Else
              VsrLeft = 100
            End If
          End If
          If VsrLeft > ST_VsrLeft_Global Then
            'SAVE THE ACTUAL VALUES OF EACH SHEAR AS CALC'D
            VresLeft_Global = VresLeft
            ST_VsrLeft_Global = VsrLeft
            ad = ia
            ST_VsrLeft_GlobalST = st

          End If

          VsrRight = 0
          If QRight <> 0 Then
            If VresRight <> 0 Then
              VsrRight = Math.Abs(QRight / VresRight)
            Else
              VsrRight = 100
            End If
          End If
          If VsrRight > ST_VsrRight_Global Then
            'SAVE THE ACTUAL VALUES OF EACH SHEAR AS CALC'D
            VresRight_Global = VresRight
            ST_VsrRight_Global = VsrRight
            adsofar = ia
            ST_VsrRight_GlobalST = st

          End If

          '-- Record most severe result on a combined basis.
          Try
            StressCheckV(ia, st) = Math.Max(VsrLeft, VsrRight)
          Catch ex As Exception
            ' Fallback ratio when the node or stage lies outside StressCheckV.
            StressCheckV(ia, st) = 100
          End Try

          Try
            STRmaxVST(st) = Math.Max(STRmaxVST(st), StressCheckV(ia, st))
          Catch ex As Exception
          End Try

        Next ia
      Next st


      ' Same tie rule as for moments: equal left and right ratios report the right side's node and
      ' stage.
      STRmaxV = Math.Max(Math.Abs(ST_VsrLeft_Global), Math.Abs(ST_VsrRight_Global))
      If Math.Abs(ST_VsrRight_Global) < Math.Abs(ST_VsrLeft_Global) Then
        iST_STRmaxV = ST_VsrLeft_GlobalST
        i_STRmaxV = ad
      Else
        iST_STRmaxV = ST_VsrRight_GlobalST
        i_STRmaxV = adsofar
      End If

      'If VsR is zero then set cap to last value found because this will be the largest stress for computing worst case after diving by 0
      If ST_VsrRight_Global = 0 Then VresRight_Global = VresRight
      If ST_VsrLeft_Global = 0 Then VresLeft_Global = VresLeft

      ' Capacities behind the governing shear ratios, or those of the last node not skipped in the
      ' final stage when no ratio rose above zero.
      VcapCritL = VresLeft_Global
      VcapCritR = VresRight_Global
      If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Wall Shear Capacity Left: VcritL= " & VcapCritL)
      If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Wall Shear Capacity Right: VcritR= " & VcapCritR)

      If Not MyScratch Is Nothing Then MyScratch.WriteMSG("        Stress Check: STRmax= " & STRmax & vbCrLf)

      'M&Y
      'Envelopes
      If Is3D = True Then
        ' Fourth pass, 3D only: MYY extremes over all stages and per stage, plus YY shear extremes
        ' from VYI and VYJ. All start from zero, and this pass does not consult DoNotUseBaseWall.
        If Not MYY Is Nothing Then
          For st = 0 To nST
            For ia = 0 To MYY.GetUpperBound(0)
              MmaxP22 = Math.Max(MmaxP22, MYY(ia, st))
              MmaxN22 = Math.Min(MmaxN22, MYY(ia, st))
            Next ia
          Next st

          For st = 0 To nST
            For ia = 0 To MYY.GetUpperBound(0)

              If MmaxST_YY(st) < MYY(ia, st) Then
                MmaxST_YY(st) = MYY(ia, st)
              End If
              If MminST_YY(st) > MYY(ia, st) Then
                MminST_YY(st) = MYY(ia, st)
              End If

              ' The per-stage YY shear extremes are taken from VYI and VYJ, which must be at least
              ' as long as MYY in the node dimension.
              VmaxST_YY(st) = Math.Max(VYI(ia, st), VmaxST_YY(st))
              VmaxST_YY(st) = Math.Max(VYJ(ia, st), VmaxST_YY(st))
              VminST_YY(st) = Math.Min(VYI(ia, st), VminST_YY(st))
              VminST_YY(st) = Math.Min(VYJ(ia, st), VminST_YY(st))

            Next ia
          Next st
        End If  'env arrays set
      End If  'is 3D

    End Sub          'calculation of envelope results


  End Class



End Module
End Namespace
