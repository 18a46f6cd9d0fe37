' Defines an area load that sits on a footing. It holds shared properties plus a list with one
' intensity-and-active-flag entry per construction stage, and it also defines that per-stage entry
' type. Callers read a stage's intensity through q, which clamps the stage index and can collapse
' to stage 0. ReturnDesignPressure passes that intensity through CalculateStageLoad, which applies
' a load factor chosen by Type, the soil code case and the sign of the load. The loaded region is
' either the footing's own path or a user perimeter placed by the footing's position and rotation.
' AddStage, DeleteStage and AdjustForNumberOfStages keep the stage list in step with the project,
' and the whole load round-trips through XML.
#Region "Imports"

Imports System.Xml
Imports DEEPEX2014.MOD_DeepExStructures
Imports DEEPEX2014.MOD_SoilStructures
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_RC_WallPath_Structures
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.ModBorings
#End Region

Namespace DEEPEX2014
Public Module MOD_AreaLoad

#Region "Area Load Class"

    ''' <summary>
    ''' One area load. Load is indexed by stage number, and both constructors and DeleteStage leave
    ''' at least one entry in it. ReadFromXML can leave it empty when the file has no stage
    ''' elements, and q and IsActive then return 0 and False.
    ''' </summary>
    Public Class AreaLoad

        ''' <summary>
        ''' Starts with a single active stage whose q stays at the Double default of 0. AddStage, by
        ''' contrast, seeds a first stage with 1.
        ''' </summary>
        Sub New()
            Name = "New area load"
            IsSameAllStages = True
            Load.Add(New StageAreaLoadParameters)
            Load(0).IsActive = True
            IsFullAreaLoad = True
            Perim.MyName = "UserPTS"
            LoadIsNormal = True
        End Sub

        ''' <summary>
        ''' The loop runs 0 To Nstages, so Nstages acts as a last stage index rather than a count.
        ''' For example, Nstages = 3 creates four active stages, each with q = 0.
        ''' </summary>
        Sub New(ByVal Nstages As Integer)
            Name = "New area load"
            IsSameAllStages = True
            For i As Integer = 0 To Nstages
                Load.Add(New StageAreaLoadParameters)
                Load(i).IsActive = True
            Next
            IsFullAreaLoad = True
            Perim.MyName = "UserPTS"
        End Sub

        ''' <summary>
        ''' Deep copy. The parameterless constructor already adds one default stage, so Load is
        ''' cleared before each stage is copied into a fresh object. Editing the clone's stages
        ''' therefore leaves this load's stages untouched.
        ''' </summary>
        Public Function Clone() As AreaLoad
            Dim Cl As New AreaLoad
            Cl.Name = Name
            Cl.Direction = Direction
            Cl.IsPermanent = IsPermanent
            Cl.LoadIsULT = LoadIsULT
            Cl.IsSameAllStages = IsSameAllStages
            Cl.IsFullAreaLoad = IsFullAreaLoad
            Cl.Type = Type
            Cl.LoadIsNormal = LoadIsNormal
            Cl.Load.Clear()
            For Each Obj In Load
                Dim S As New StageAreaLoadParameters
                ' StageAreaLoadParameters.Copy assigns a new object to its ByRef argument, so S
                ' ends up pointing at a fresh object that carries Obj's values.
                Obj.Copy(S)
                Cl.Load.Add(S)
            Next
            Perim.Copy(Perim, Cl.Perim)
            Cl.LoadVector = LoadVector.Clone
            Return Cl
        End Function

        ''' <summary>
        ''' Replaces the caller's reference with a new clone instead of filling in the existing
        ''' object. Any other variable still pointing at the old L2 object keeps the old values.
        ''' </summary>
        Public Sub Copy(ByRef L2 As AreaLoad)
            L2 = Me.Clone()
        End Sub

#Region "Variables"

        'Common
        Public Name As String
        Public IsPermanent As Boolean 'Can change from permenent to EV
        ''' <summary>
        ''' Selects the factor case in CalculateStageLoad, where cases 0 to 26 are handled. Any
        ''' other value leaves both factors at 1.0, so the load passes through unfactored.
        ''' </summary>
        Public Type As Integer 'Type of EV load (DW, EH, WA, etc.)
        Public LoadIsULT As Boolean
        ''' <summary>
        ''' When True, q reads stage 0's intensity for every stage, and AdjustForNumberOfStages
        ''' leaves the stage list alone.
        ''' </summary>
        Public IsSameAllStages As Boolean
        ''' <summary>
        ''' Perimeter is the "Whole footing"
        ''' </summary>
        ''' <remarks></remarks>
        Public IsFullAreaLoad As Boolean
        ''' <summary>
        ''' One entry per stage, addressed by stage index. q and IsActive clamp indexes past the end
        ''' to the last entry.
        ''' </summary>
        Public Load As New List(Of StageAreaLoadParameters)

        Public Perim As New SurfaceLine

        Public LoadIsNormal As Boolean = True
        ''' <summary>
        ''' Written and read under the LoadVector element and deep-copied by Clone.
        ''' </summary>
        Public LoadVector As New Node3D
        Public Direction As Integer

#End Region

#Region "Actions"

        ''' <summary>
        ''' The new stage is appended active with q = 1. When an earlier stage exists, CopyStage
        ''' then overwrites it with the previous stage's values. Example: stages holding q = 0.5 and
        ''' 2 gain a third stage with q = 2, not 1. The default of 1 survives only when the list was
        ''' empty.
        ''' </summary>
        Public Sub AddStage()
            Dim S As New StageAreaLoadParameters
            S.IsActive = True
            S.q = 1 'Default of 1 kip/ft^2
            Load.Add(S)
            If Load.Count > 1 Then
                CopyStage(Load.Count - 2, Load.Count - 1)
            End If
        End Sub

        Public Sub DeleteStage(ByRef MyN As Integer)
            ' Refuses to remove the only remaining stage. An index outside the list still throws
            ' from RemoveAt.
            If Not Load.Count > 1 Then Exit Sub
            Load.RemoveAt(MyN)
        End Sub

        ''' <summary>
        ''' Gives stage i2 the same IsActive and q as stage i1. Both indexes must already exist in
        ''' Load.
        ''' </summary>
        Public Sub CopyStage(ByRef i1 As Integer, ByRef i2 As Integer)
            Me.Load(i1).Copy(Load(i2))
        End Sub

#End Region

#Region "Function needed to be public due to statii visibility for deepex 2013 define stacks"

        ''' <summary>
        ''' Example: Load holds 3 stages and MyN = 5, so the index clamps to 2. If stage 2 is
        ''' inactive the result is 0. Otherwise the result is stage 2's q, or stage 0's q when
        ''' IsSameAllStages is True.
        ''' </summary>
        Public Function q(ByRef MyN As Integer) As Double
            Dim mf As Double = 0
            If Load.Count = 0 Then
                Return 0
            End If
            Dim iActiveCalcStage As Integer = Math.Min(Load.Count - 1, MyN)
            If Not Load(iActiveCalcStage).IsActive Then Return 0
            ' This switch comes after the active check, so the active flag still comes from the
            ' clamped stage and only the intensity comes from stage 0.
            If IsSameAllStages Then iActiveCalcStage = 0
            Return Load(iActiveCalcStage).q

        End Function

        ''' <summary>
        ''' Only the first case of the soil code, S(0), supplies the factors. POS_DIR is passed
        ''' through to pick between the maximum and minimum factor.
        ''' </summary>
        Public Function ReturnDesignPressure(ByRef MyN As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef POS_DIR As Integer) As Double
            Dim mfL As Double = q(MyN)
            Dim mfCL As Double = CalculateStageLoad(mfL, tempUserCode.S(0), POS_DIR)
            Return mfCL
        End Function

#End Region

        ''' <summary>
        ''' Uses the same clamping as q but ignores IsSameAllStages, so activity is always read per
        ''' stage.
        ''' </summary>
        Public Function IsActive(ByRef MyN As Integer) As Boolean
            If Load.Count = 0 Then
                Return False
            End If
            Dim iActiveCalcStage As Integer = Math.Min(Load.Count - 1, MyN)
            Return Load(iActiveCalcStage).IsActive
        End Function

        ''' <summary>
        ''' Boolean and Integer fields are converted to text implicitly when written. Stage elements
        ''' receive IDs 0, 1, 2 and so on in list order.
        ''' </summary>
        Public Sub WriteToXml(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("AreaLoad")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("IsPermanent", IsPermanent)
            w.WriteElementString("IsFullAreaLoad", IsFullAreaLoad)
            w.WriteElementString("Direction", Direction)
            w.WriteElementString("Type", Type)
            w.WriteElementString("LoadIsULT", LoadIsULT)
            w.WriteElementString("IsSameAllStages", IsSameAllStages)
            w.WriteElementString("LoadIsNormal", LoadIsNormal)
            LoadVector.WriteXML(w, "LoadVector", "DIR")
            Perim.WriteToXML(w, "Perimeter", "SurfaceLine")
            ' Starts at -1 so the increment at the top of the loop gives the first stage ID 0.
            Dim iID As Integer = -1
            For Each S In Load
                iID += 1
                S.WriteToXML(w, iID)
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Child elements are matched by local name in any order, and unknown names are ignored.
        ''' The stage list is cleared first, so the file's stages replace the current ones, added in
        ''' document order. Other fields are overwritten only when their element is present.
        ''' </summary>
        Public Sub ReadFromXML(ByRef x2 As System.Xml.XmlNode)
            Dim xNs As System.Xml.XmlNodeList = x2.ChildNodes
            Load.Clear()
            For Each x3 As Xml.XmlNode In xNs
                Select Case x3.LocalName
                    Case "Name" : Name = x3.InnerText
                    Case "IsPermanent" : IsPermanent = x3.InnerText
                    Case "IsFullAreaLoad" : IsFullAreaLoad = x3.InnerText
                    Case "Direction" : Direction = x3.InnerText
                    Case "Type" : Type = x3.InnerText
                    Case "LoadIsULT" : LoadIsULT = x3.InnerText
                    Case "IsSameAllStages" : IsSameAllStages = x3.InnerText
                    ' A new SurfaceLine replaces the current perimeter before reading, so no old
                    ' points carry over.
                    Case "SurfaceLine" : Perim = New SurfaceLine : Perim.ReadFromXML(x3)
                    Case "StageAreaLoadParameters" : Dim S As New StageAreaLoadParameters : S.ReadFromXML(x3) : Load.Add(S)
                    Case "LoadIsNormal" : LoadIsNormal = x3.InnerText
                    ' Read into the existing Node3D rather than a new one.
                    Case "LoadVector" : LoadVector.ReadFromXML(x3)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Area of whichever outline GetPerimeterPTS produces for footing F, measured with
        ''' Mod_Math.Region_Area.
        ''' </summary>
        Public Function GetArea(ByRef F As Footing)
            Dim AP_X(), AP_Y() As Double
            GetPerimeterPTS(AP_X, AP_Y, F)
            Dim Area As Double = Mod_Math.Region_Area(AP_X, AP_Y, True)
            Return Area
        End Function

        ''' <summary>
        ''' A full-area load takes the footing's own path points. Otherwise the user perimeter's
        ''' points are placed in the footing's frame. In both cases the coordinates come back
        ''' through the ByRef arrays.
        ''' </summary>
        Public Sub GetPerimeterPTS(ByRef X1() As Double, ByRef Y1() As Double, ByRef F As Footing)
            If IsFullAreaLoad Then
                F.GeneratePathPTS(X1, Y1, True, False)
            Else
                ' The arrays are reset first so that an empty perimeter returns Nothing for both.
                X1 = Nothing
                Y1 = Nothing
                Dim ubAP As Integer = Perim.PT.GetUpperBound(0)
                If ubAP < 0 Then
                    Exit Sub
                End If
                ' The points are copied out so that moving and rotating them leaves Perim's stored
                ' local coordinates unchanged.
                ReDim X1(ubAP), Y1(ubAP)
                For i As Integer = 0 To ubAP
                    X1(i) = Perim.PT(i).X
                    Y1(i) = Perim.PT(i).Y
                Next
                ' The points are first shifted by the footing position, then rotated about that
                ' same point by THETA converted through RAD. Example: local point (1, 0) on a
                ' footing at (10, 5) becomes (11, 5) before the rotation.
                Mod_Math.Move_Coordinates(X1, Y1, F.x, F.y)
                Mod_Math.Rotate_CoordinatesMult(X1, Y1, F.x, F.y, Mod_Math.RAD(F.THETA))
            End If
        End Sub

        ''' <summary>
        ''' Converts every stage's q with the same conversion and rounding setting.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As ModMain.UnitConversion, ByRef DoRound As Boolean)
            For Each obj In Load
                obj.ModifyUnits(u, DoRound)
            Next
        End Sub

        ''' <summary>
        ''' nST is a last stage index, so afterwards Load.Count equals nST + 1. Example: 2 stages
        ''' (nSTa = 1) with nST = 3 gains two stages, each copied from the one before it by
        ''' AddStage. 5 stages with nST = 2 loses indices 4 and 3.
        ''' </summary>
        Public Sub AdjustForNumberOfStages(ByRef nST As Integer)
            If IsSameAllStages Then Exit Sub
            With Me
                Dim nSTa As Integer = .Load.Count - 1
                If nSTa > nST Then
                    ' Removal runs from the end downwards so the indexes still to be removed stay
                    ' valid.
                    For iST As Integer = nSTa To nST + 1 Step -1
                        .Load.RemoveAt(iST)
                    Next
                ElseIf nSTa < nST Then
                    For iST As Integer = nSTa + 1 To nST
                        .AddStage()
                    Next
                End If
            End With
        End Sub

        ''' <summary>
        ''' Returns MyF multiplied by a factor. Type picks a maximum and minimum factor pair from
        ''' soil code case S, and then the sign of MyF together with POS_DIR decides which of the
        ''' two applies.
        ''' </summary>
        Public Function CalculateStageLoad(ByRef MyF As Double, ByRef S As MOD_SoilCodes.SoilCodeCase, ByRef POS_DIR As Integer) As Double
            Dim mfUltimateMaxFactor As Double = 1.0
            Dim mfUltimateMinFactor As Double = 1.0


            ' Without extended definitions, most types share either the F_LP pair or the F_LV
            ' pair. With them, most types read their own ValMax/ValMin pair.
            If S.UseExtendedAASHTOdefinitions = False Then

                Select Case Type

                    Case 0 'DC + DW (Dead Load of Structural Components and Nonstructural Attachments + Dead Load of Wearing Surfaces and Utilities)
                        mfUltimateMaxFactor = S.F_LP
                        mfUltimateMinFactor = S.F_LPfavor


                    Case 1 'LL (AASTHO): VEHICULAR LIVE LOAD
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 2 'EQ (AASTHO): EARTHQUAKE
                        mfUltimateMaxFactor = S.F_EQ
                        ' In this branch an earthquake load acting in the favourable sense is
                        ' factored to zero.
                        mfUltimateMinFactor = 0

                    Case 3 'CR (AASTHO) Creep 
                        mfUltimateMaxFactor = S.F_LP
                        mfUltimateMinFactor = S.F_LPfavor

                    Case 4 'DW (AASTHO) Wearing Surfaces and Utilities) 
                        mfUltimateMaxFactor = S.F_LP
                        mfUltimateMinFactor = S.F_LPfavor

                    Case 5 'D DRAG (AASTHO) Down drag 
                        mfUltimateMaxFactor = S.F_LP
                        mfUltimateMinFactor = S.F_LPfavor

                    Case 6 'EH (AASTHO) Horizontal Earth Pressure Load to be applied in the Geostatic Load Case 
                        mfUltimateMaxFactor = S.F_LP
                        mfUltimateMinFactor = S.F_LPfavor

                    Case 7 'EL (AASTHO) Locked-in Erection Stresses 
                        mfUltimateMaxFactor = S.F_LP
                        mfUltimateMinFactor = S.F_LPfavor

                    Case 8 'ES (AASTHO) Earth Surcharge load
                        mfUltimateMaxFactor = S.F_LP
                        mfUltimateMinFactor = S.F_LPfavor

                    Case 9 'EV (AASTHO) Vertical Pressure from Dead Load of Earth Fill to be applied in the Geostatic Load Case 
                        mfUltimateMaxFactor = S.F_LP
                        mfUltimateMinFactor = S.F_LPfavor

                    Case 10 'PS (AASTHO) Permanent load
                        mfUltimateMaxFactor = S.F_LP
                        mfUltimateMinFactor = S.F_LPfavor

                    Case 11 'SH (AASTHO) Shrinkage (do not include SH and TU in Geostatic Load Cases.)
                        mfUltimateMaxFactor = S.F_LP
                        mfUltimateMinFactor = S.F_LPfavor

                    Case 12 'BR (AASTHO)
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 13 'CE - Vehicular Centrifugal Force
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 14 'CT -  Vehicular Collision Force
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 15 'CV (AASTHO)
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 16 'FR - Friction load
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 17 'IC -  Ice load
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 18 'IM  - Vehicular Dynamic Load Allowance
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 19 'LS (AASTHO)
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 20 'LV (AASHTO)
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 21 'Sc -  Secondary Loads from Uniform Temperature, Shrinkage, Creep, Differential Settlement and Post-Tensioning
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 22 'TG (AASHTO)
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 23 'TU (AASHTO)
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 24 'WA (AASHTO)
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 25 'WL(AASHTO)
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 26 'WS - Wind on structure 
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                End Select


            Else
                Select Case Type

                    Case 0 'DC + DW (Dead Load of Structural Components and Nonstructural Attachments + Dead Load of Wearing Surfaces and Utilities)
                        mfUltimateMaxFactor = S.FS_DeadLoad.ValMax
                        mfUltimateMinFactor = S.FS_DeadLoad.ValMin


                    Case 1 'LL (AASTHO): VEHICULAR LIVE LOAD
                        mfUltimateMaxFactor = S.FS_LiveLoad.ValMax
                        mfUltimateMinFactor = S.FS_LiveLoad.ValMin

                    Case 2 'EQ (AASTHO): EARTHQUAKE
                        mfUltimateMaxFactor = S.FS_EQ.ValMax
                        mfUltimateMinFactor = S.FS_EQ.ValMin

                    Case 3 'CR (AASTHO) Creep 
                        mfUltimateMaxFactor = S.FS_CR.ValMax
                        mfUltimateMinFactor = S.FS_CR.ValMin

                    Case 4 'DW (AASTHO) Wearing Surfaces and Utilities) 
                        mfUltimateMaxFactor = S.FS_DW.ValMax
                        mfUltimateMinFactor = S.FS_DW.ValMin

                    Case 5 'D DRAG (AASTHO) Down drag 
                        mfUltimateMaxFactor = S.FS_DDRAG.ValMax
                        mfUltimateMinFactor = S.FS_DDRAG.ValMin

                    Case 6 'EH (AASTHO) Horizontal Earth Pressure Load to be applied in the Geostatic Load Case 
                        mfUltimateMaxFactor = S.FS_EH.ValMax
                        mfUltimateMinFactor = S.FS_EH.ValMin

                    Case 7 'EL (AASTHO) Locked-in Erection Stresses 
                        mfUltimateMaxFactor = S.FS_EL.ValMax
                        mfUltimateMinFactor = S.FS_EL.ValMin

                    Case 8 'ES (AASTHO) Earth Surcharge load
                        mfUltimateMaxFactor = S.FS_ES.ValMax
                        mfUltimateMinFactor = S.FS_ES.ValMin

                    Case 9 'EV (AASTHO) Vertical Pressure from Dead Load of Earth Fill to be applied in the Geostatic Load Case 
                        mfUltimateMaxFactor = S.FS_EV.ValMax
                        mfUltimateMinFactor = S.FS_EV.ValMin

                    Case 10 'PS (AASTHO) Permanent load
                        mfUltimateMaxFactor = S.FS_PS.ValMax
                        mfUltimateMinFactor = S.FS_PS.ValMin

                    Case 11 'SH (AASTHO) Shrinkage (do not include SH and TU in Geostatic Load Cases.)
                        mfUltimateMaxFactor = S.FS_SH.ValMax
                        mfUltimateMinFactor = S.FS_SH.ValMin : Debug.Print("SH FACTOR: " & mfUltimateMaxFactor)

                    Case 12 'BR (AASTHO)
                        mfUltimateMaxFactor = S.FS_BR.ValMax
                        mfUltimateMinFactor = S.FS_BR.ValMin

                    Case 13 'CE - Vehicular Centrifugal Force
                        mfUltimateMaxFactor = S.FS_CE.ValMax
                        mfUltimateMinFactor = S.FS_CE.ValMin

                    Case 14 'CT -  Vehicular Collision Force
                        mfUltimateMaxFactor = S.FS_CT.ValMax
                        mfUltimateMinFactor = S.FS_CT.ValMin

                    Case 15 'CV (AASTHO)
                        mfUltimateMaxFactor = S.FS_CV.ValMax
                        mfUltimateMinFactor = S.FS_CV.ValMin

                    Case 16 'FR - Friction load
                        mfUltimateMaxFactor = S.FS_FR.ValMax
                        mfUltimateMinFactor = S.FS_FR.ValMin

                    Case 17 'IC -  Ice load
                        mfUltimateMaxFactor = S.FS_IC.ValMax
                        mfUltimateMinFactor = S.FS_IC.ValMin

                    Case 18 'IM  - Vehicular Dynamic Load Allowance
                        mfUltimateMaxFactor = S.FS_IM.ValMax
                        mfUltimateMinFactor = S.FS_IM.ValMin

                    Case 19 'LS (AASTHO)
                        mfUltimateMaxFactor = S.FS_LS.ValMax
                        mfUltimateMinFactor = S.FS_LS.ValMin

                    Case 20 'LV (AASHTO)
                        ' Type 20 reads the F_LV pair here as well, so its factors are the same
                        ' with or without extended definitions.
                        mfUltimateMaxFactor = S.F_LV
                        mfUltimateMinFactor = S.F_LVfavor

                    Case 21 'Sc -  Secondary Loads from Uniform Temperature, Shrinkage, Creep, Differential Settlement and Post-Tensioning
                        mfUltimateMaxFactor = S.FS_SE.ValMax
                        mfUltimateMinFactor = S.FS_SE.ValMin

                    Case 22 'TG (AASHTO)
                        mfUltimateMaxFactor = S.FS_TG.ValMax
                        mfUltimateMinFactor = S.FS_TG.ValMin

                    Case 23 'TU (AASHTO)
                        mfUltimateMaxFactor = S.FS_TU.ValMax
                        mfUltimateMinFactor = S.FS_TU.ValMin

                    Case 24 'WA (AASHTO)
                        mfUltimateMaxFactor = S.FS_WA.ValMax
                        mfUltimateMinFactor = S.FS_WA.ValMin

                    Case 25 'WL(AASHTO)
                        mfUltimateMaxFactor = S.FS_WL.ValMax
                        mfUltimateMinFactor = S.FS_WL.ValMin

                    Case 26 'WS - Wind on structure 
                        mfUltimateMaxFactor = S.FS_WS.ValMax
                        mfUltimateMinFactor = S.FS_WS.ValMin
                End Select

            End If


            ' When POS_DIR > 0, a non-negative load takes the maximum factor and a negative one
            ' the minimum. When POS_DIR <= 0 the choice is reversed. Example: MyF = 2, POS_DIR = 1
            ' and F_LP = 1.25 for Type 0 gives 2.5. With POS_DIR = -1 the same load uses F_LPfavor
            ' instead.
            Dim mfF As Double = 1
            If POS_DIR > 0 Then
                If MyF >= 0 Then
                    mfF = mfUltimateMaxFactor
                Else
                    mfF = mfUltimateMinFactor
                End If
            Else
                If MyF >= 0 Then
                    mfF = mfUltimateMinFactor
                Else
                    mfF = mfUltimateMaxFactor
                End If
            End If

            Return MyF * mfF

        End Function

    End Class

    ''' <summary>
    ''' One stage's settings for an area load: whether the load acts in that stage and its intensity
    ''' q.
    ''' </summary>
    Public Class StageAreaLoadParameters

#Region "Variables"

        Public IsActive As Boolean

        ''' <summary>
        ''' kip/ft^2
        ''' </summary>
        ''' <remarks></remarks>
        Public q As Double

#End Region

        ''' <summary>
        ''' ID is the stage's position in the owning load's list. ReadFromXML does not read it back.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)

            w.WriteStartElement("StageAreaLoadParameters")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("q", q)
            w.WriteElementString("IsActive", IsActive)
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Clone returns a new object, whereas Copy below assigns a new object to the caller's
        ''' variable. Neither shares state with this instance.
        ''' </summary>
        Public Function Clone() As StageAreaLoadParameters
            Dim Cl As New StageAreaLoadParameters
            Cl.IsActive = IsActive
            Cl.q = q
            Return Cl
        End Function

        Public Sub Copy(ByRef S2 As StageAreaLoadParameters)
            S2 = New StageAreaLoadParameters
            S2.IsActive = IsActive
            S2.q = q
        End Sub

        ''' <summary>
        ''' Fields whose element is missing keep their current values. Element text is converted to
        ''' Double or Boolean implicitly.
        ''' </summary>
        Public Sub ReadFromXML(ByRef x2 As System.Xml.XmlNode)
            Dim xNs As System.Xml.XmlNodeList = x2.ChildNodes
            For Each x3 As Xml.XmlNode In xNs
                Select Case x3.LocalName
                    Case "q" : q = x3.InnerText
                    Case "IsActive" : IsActive = x3.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' q is multiplied by the conversion factor u.S and, when DoRound is set, rounded to u.rS
        ''' decimal places.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As ModMain.UnitConversion, ByRef DoRound As Boolean)
            With Me
                .q *= u.S
                If DoRound Then .q = Math.Round(.q, u.rS)
            End With
        End Sub

    End Class

#End Region

End Module
End Namespace
