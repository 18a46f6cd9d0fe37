' Models line loads on a footing: each LinearLoad holds two end points and a list of per-stage
' StageLinearLoadParameters that give the intensities q1 and q2 at those ends. Stage queries clamp
' the requested stage to the last stored entry, return zero for an inactive stage and read stage 0
' when IsSameAllStages is set. ReturnDesignLoadQ1/Q2 pass such a value to CalculateStageLoad,
' which scales it by a factor picked from a SoilCodeCase by Type and sign. Loads are copied with
' Copy/Clone and round-tripped through XML with WriteXMLlist/WriteToXml and
' ReadXMLlist/ReadFromXML. The stage list is grown or trimmed by AddStage, AdjustForNumberOfStages
' and SetActive, and each new stage copies the one before it.
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Xml
Imports OpenTK.Graphics
Imports System.Math
Imports Mod_Math
Imports MathNet.Numerics.LinearAlgebra.Factorization
Imports MathNet.Numerics.FFT

Namespace DEEPEX2014
Public Module MOD_LineLoading

    ''' <summary>
    ''' One line load: its geometry, its load category and orientation, and one
    ''' StageLinearLoadParameters entry per stage index, where Load(0) is the first stage.
    ''' </summary>
    Public Class LinearLoad

        Public Name As String
        Public IsPermanent As Boolean
        ''' <summary>
        ''' CalculateStageLoad compares this value with the MOD_LoadTypes.LoadType cases, and a
        ''' value that matches no case leaves the factor at 1.0.
        ''' </summary>
        Public Type As Integer 'INTEGER REFERENCING LOAD FACTORS COMBINATIONS
        Public ForceType As Integer 'CONSTANT REFERENCING THE ORIENTATION OF THE LOAD
        Public Const ForceType_FZ = 0
        Public Const ForceType_FY = 1
        Public Const ForceType_FX = 2
        Public Const ForceType_Mxx = 3
        Public Const ForceType_Myy = 4
        Public Const ForceType_Mzz = 5
        Public LoadIsULT As Boolean
        Public IsSameAllStages As Boolean
        ''' <summary>
        ''' End points of the line; only x and y enter GetTotalLoad and GetLinePTS, while z1 and z2
        ''' are only scaled by ModifyUnits and written to or read from XML.
        ''' </summary>
        Public x1, x2 As Double
        Public y1, y2 As Double
        Public z1, z2 As Double
        ''' <summary>
        ''' The stage lookups clamp the index to Count - 1, so the last entry also serves every
        ''' later stage; an empty list makes q1 and q2 return 0 and IsActive return False.
        ''' </summary>
        Public Load As New List(Of StageLinearLoadParameters)
        Public Spacing As Double = 0.0 'if the load is imported from elevation view and is shared by both sides of the wall

        'correlation control
        Public isDynamicExcitation As Boolean = False
        Public excitationMultiplierId As Integer = 0

        ''' <summary>
        ''' Starts with exactly one active stage and a line from y = -1 to y = 1, so a new load has
        ''' a length of 2 before the user edits it.
        ''' </summary>
        Public Sub New()
            Name = "New linear load"
            IsSameAllStages = True
            Load.Add(New StageLinearLoadParameters)
            y1 = -1.0
            y2 = 1.0
            ForceType = ForceType_FZ
            Load(0).IsActive = True
        End Sub

        ''' <summary>
        ''' The loop runs from 0 to nstages inclusive, so nstages = 3 creates 4 active stages.
        ''' </summary>
        Public Sub New(ByVal nstages As Integer)
            Name = "New linear load"
            IsSameAllStages = True
            For i As Integer = 0 To nstages
                Load.Add(New StageLinearLoadParameters)
                Load(i).IsActive = True
            Next
            y1 = - 1.0
            y2 = 1.0
            z1 = 0.0
            z2 = 0.0
            ForceType = ForceType_FZ
        End Sub

        ''' <summary>
        ''' Each element is deep-copied through Clone, so editing the returned list or its stages
        ''' does not change L.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of LinearLoad)) As List(Of LinearLoad)
            Dim LL As New List(Of LinearLoad)
            For Each IL In L
                LL.Add(IL.Clone)
            Next
            Return LL
        End Function

        ''' <summary>
        ''' Because L2 is ByRef, the caller's variable is replaced by a new LinearLoad rather than
        ''' filled in, and any object it held before is left unchanged. The default stage of that
        ''' new object is cleared, so L2 ends with the same number of stages as this load.
        ''' </summary>
        Public Sub Copy(ByRef L2 As LinearLoad)

            L2 = New LinearLoad()

            L2.Name = Name
            L2.IsPermanent = IsPermanent

            L2.LoadIsULT = LoadIsULT
            L2.IsSameAllStages = IsSameAllStages
            L2.Type = Type
            L2.ForceType = ForceType

            L2.x1 = x1
            L2.x2 = x2
            L2.y1 = y1
            L2.y2 = y2
            L2.z1 = z1
            L2.z2 = z2

            L2.Load.Clear()
            For Each Li In Load
                Dim L_NEW As New StageLinearLoadParameters
                ' StageLinearLoadParameters.Copy also assigns a new object to its ByRef argument,
                ' so L_NEW points to that fresh copy when it is added.
                Li.Copy(L_NEW)
                L2.Load.Add(L_NEW)
            Next

            L2.isDynamicExcitation = isDynamicExcitation
            L2.excitationMultiplierId = excitationMultiplierId

        End Sub

        ''' <summary>
        ''' Builds a LinearLoad with the same fields as Copy and returns it instead of writing to a
        ''' ByRef argument; the stage entries are new objects, not shared ones.
        ''' </summary>
        Public Function Clone() As LinearLoad

            Dim LL As New LinearLoad

            LL.Name = Name
            LL.IsPermanent = IsPermanent

            LL.LoadIsULT = LoadIsULT
            LL.IsSameAllStages = IsSameAllStages
            LL.Type = Type
            LL.ForceType = ForceType

            LL.x1 = x1
            LL.x2 = x2
            LL.y1 = y1
            LL.y2 = y2
            LL.z1 = z1
            LL.z2 = z2

            LL.Load.Clear()
            For Each Li In Load
                Dim L_NEW As New StageLinearLoadParameters
                Li.Copy(L_NEW)
                LL.Load.Add(L_NEW)
            Next

            LL.isDynamicExcitation = isDynamicExcitation
            LL.excitationMultiplierId = excitationMultiplierId

            Return LL

        End Function

        Public Sub AddStage()
            Dim L1 As New StageLinearLoadParameters
            With L1
                .IsActive = True
                .q1 = 1.0
                .q2 = 1.0
            End With
            ' Except for the first stage, the new stage is overwritten by a copy of the stage before
            ' it, so the q1 and q2 values of 1.0 set above do not survive.
            Load.Add(L1)
            If Load.Count > 1 Then
                Dim i1 = Load.Count - 1 - 1
                Dim i2 = i1 + 1
                CopyStage(i1, i2)
            End If
        End Sub

        ''' <summary>
        ''' A load always keeps at least one stage, so a call is ignored when one or none is left.
        ''' Otherwise an index outside the list raises the List's ArgumentOutOfRangeException.
        ''' </summary>
        Public Sub DeleteStage(ByRef MyN As Integer)
            If Load.Count <= 1 Then Exit Sub
            Load.RemoveAt(MyN)
        End Sub

        ''' <summary>
        ''' Load(i2) is passed ByRef through the list indexer, and VB writes the new object created
        ''' by Copy back into slot i2. This makes i2 an independent copy of i1 rather than a shared
        ''' reference.
        ''' </summary>
        Public Sub CopyStage(ByRef i1 As Integer, ByRef i2 As Integer)
            Load(i1).Copy(Load(i2))
        End Sub

        ''' <summary>
        ''' Example: with 3 stages and MyN = 5 the index is clamped to 2. If stage 2 is inactive the
        ''' result is 0; otherwise it is Load(0).q1 when IsSameAllStages is set, or Load(2).q1 if
        ''' not. The active flag is always read from the clamped stage, even when the value comes
        ''' from stage 0.
        ''' </summary>
        Public Function q1(ByRef MyN As Integer) As Double
            Dim Res As Double = 0
            If Load.Count = 0 Then
                Return 0.0
            Else
                Dim mStage As Integer = Min(Load.Count - 1, MyN)
                If Load(mStage).IsActive = False Then
                    Return 0
                Else
                    If IsSameAllStages = True Then mStage = 0
                    Return Load(mStage).q1
                End If
            End If
        End Function

        ''' <summary>
        ''' Uses the same clamping, active check and stage 0 rule as q1, but returns the intensity
        ''' at the second end point.
        ''' </summary>
        Public Function q2(ByRef MyN As Integer) As Double
            Dim Res As Double = 0
            If Load.Count = 0 Then
                Return 0.0
            Else
                Dim mStage As Integer = Min(Load.Count - 1, MyN)
                If Load(mStage).IsActive = False Then
                    Return 0
                Else
                    If IsSameAllStages = True Then mStage = 0
                    Return Load(mStage).q2
                End If
            End If
        End Function

        ''' <summary>
        ''' Integrates a linearly varying intensity over the plan length in x and y, so z is
        ''' ignored. Example: from (0,-1) to (0,1) with q1 = 10 and q2 = 20, L = 2 and the result is
        ''' 2 * 0.5 * 30 = 30.
        ''' </summary>
        Public Function GetTotalLoad(ByRef MyN As Integer) As Double
            Dim p1 As Double = q1(MyN)
            Dim p2 As Double = q2(MyN)
            Dim L As Double = Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
            Return L * 0.5 * (p1 + p2)
        End Function

        ''' <summary>
        ''' The factors always come from the first case, S(0), of the given soil code; q1 and q2 are
        ''' factored separately, so their signs can pick different factors.
        ''' </summary>
        Public Function ReturnDesignLoadQ1(ByRef MyN As Integer, ByRef tempUserCode As General_SoilCode, ByRef POS_DIR As Integer) As Double
            Dim Res As Double = q1(MyN)
            Res = CalculateStageLoad(Res, tempUserCode.S(0), POS_DIR)
            Return Res
        End Function

        Public Function ReturnDesignLoadQ2(ByRef MyN As Integer, ByRef tempUserCode As General_SoilCode, ByRef POS_DIR As Integer) As Double
            Dim Res As Double = q2(MyN)
            Res = CalculateStageLoad(Res, tempUserCode.S(0), POS_DIR)
            Return Res
        End Function

        Public Function IsActive(ByRef MyN As Integer) As Boolean
            If Load.Count = 0 Then
                Return False
            Else
                Dim mStage As Integer = Min(Load.Count - 1, MyN)
                Return Load(mStage).IsActive
            End If
        End Function

        ''' <summary>
        ''' Nothing entries are skipped, and IDs count only the loads actually written, so they run
        ''' 0, 1, 2 with no gaps.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of LinearLoad))
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            Dim ID As Integer = -1
            For Each LL In L
                'WRITE
                If IsNothing(LL) = False Then
                    ID += 1
                    LL.WriteToXml(w, ID)
                End If
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Because L is ByRef, the caller gets a new list and its previous list object is left
        ''' untouched. Nodes whose local name is not LinearLoad are ignored.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of LinearLoad))
            L = New List(Of LinearLoad)
            L.Clear()
            For Each x1 As XmlNode In wn
                Dim s As String = x1.LocalName
                Select Case s
                    Case "LinearLoad"
                        Dim LL As New LinearLoad
                        LL.ReadFromXML(x1)
                        L.Add(LL)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes the scalar fields as child elements and then one StageLinearLoadParameters
        ''' element per stage, in list order, so ReadFromXML rebuilds the stages at the same
        ''' indices.
        ''' </summary>
        Public Sub WriteToXml(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("LinearLoad")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("IsPermanent", IsPermanent)
            w.WriteElementString("Type", Type)
            w.WriteElementString("ForceType", ForceType)
            w.WriteElementString("x1", x1)
            w.WriteElementString("x2", x2)
            w.WriteElementString("y1", y1)
            w.WriteElementString("y2", y2)
            w.WriteElementString("z1", z1)
            w.WriteElementString("z2", z2)
            w.WriteElementString("LoadIsULT", LoadIsULT)
            w.WriteElementString("IsSameAllStages", IsSameAllStages)

            w.WriteElementString("isDynamicExcitation", isDynamicExcitation)
            w.WriteElementString("excitationMultiplierId", excitationMultiplierId)

            Dim ID2 As Integer = -1
            For Each ST In Load
                'WRITE
                ID2 += 1
                ST.WriteToXML(w, ID2)
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' The parameter x2 hides the field x2, so the field must be set as Me.x2. Load is cleared
        ''' first, so the default stage from the constructor is removed and the stage elements
        ''' rebuild the list in document order. If no stage elements exist, Load stays empty. Scalar
        ''' elements that are missing keep their constructor defaults.
        ''' </summary>
        Public Sub ReadFromXML(ByRef x2 As XmlNode)
            Load.Clear()
            For Each x3 As XmlNode In x2.ChildNodes
                Select Case x3.LocalName
                    Case "Name" : Name = x3.InnerText
                    Case "IsPermanent" : IsPermanent = CBool(x3.InnerText)
                    Case "Type" : Type = CInt(x3.InnerText)
                    Case "LoadIsULT" : LoadIsULT = CBool(x3.InnerText)
                    Case "IsSameAllStages" : IsSameAllStages = CBool(x3.InnerText)
                    Case "ForceType" : ForceType = x3.InnerText
                    Case "x1" : x1 = CDbl(x3.InnerText)
                    Case "x2" : Me.x2 = CDbl(x3.InnerText)
                    Case "y1" : y1 = CDbl(x3.InnerText)
                    Case "y2" : y2 = CDbl(x3.InnerText)
                    Case "z1" : z1 = CDbl(x3.InnerText)
                    Case "z2" : z2 = CDbl(x3.InnerText)
                    Case "isDynamicExcitation" : isDynamicExcitation = x3.InnerText
                    Case "excitationMultiplierId" : excitationMultiplierId = CInt(x3.InnerText)

                    Case "StageLinearLoadParameters"
                        Dim L As New StageLinearLoadParameters
                        L.ReadFromXML(x3)
                        Load.Add(L)

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Coeff1 and Coeff2 start at 1.0, so an unmatched Type returns MyF unchanged. Coeff1
        ''' applies when the sign of MyF agrees with POS_DIR, and Coeff2 when it opposes it. Zero
        ''' counts as positive.
        ''' </summary>
        Public Function CalculateStageLoad(ByRef MyF As Double, ByRef S As SoilCodeCase, ByRef POS_DIR As Integer) As Double
            Dim Coeff1 As Double = 1.0, Coeff2 As Double = 1.0
            If S.UseExtendedAASHTOdefinitions = False Then
                Select Case Type
                    Case MOD_LoadTypes.LoadType.LoadType_DeadLoad : Coeff1 = S.F_LP : Coeff2 = S.F_LPfavor
                    Case MOD_LoadTypes.LoadType.LoadType_LiveLoad : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    ' An EQ load that opposes POS_DIR gets a factor of 0.0 and vanishes from the
                    ' design value.
                    Case MOD_LoadTypes.LoadType.LoadType_EQ : Coeff1 = S.F_EQ : Coeff2 = 0.0
                    Case MOD_LoadTypes.LoadType.LoadType_CR : Coeff1 = S.F_LP : Coeff2 = S.F_LPfavor
                    Case MOD_LoadTypes.LoadType.LoadType_DW : Coeff1 = S.F_LP : Coeff2 = S.F_LPfavor
                    Case MOD_LoadTypes.LoadType.LoadType_DDRAG : Coeff1 = S.F_LP : Coeff2 = S.F_LPfavor
                    Case MOD_LoadTypes.LoadType.LoadType_EH : Coeff1 = S.F_LP : Coeff2 = S.F_LPfavor
                    Case MOD_LoadTypes.LoadType.LoadType_EL : Coeff1 = S.F_LP : Coeff2 = S.F_LPfavor
                    Case MOD_LoadTypes.LoadType.LoadType_ES : Coeff1 = S.F_LP : Coeff2 = S.F_LPfavor
                    Case MOD_LoadTypes.LoadType.LoadType_EV : Coeff1 = S.F_LP : Coeff2 = S.F_LPfavor
                    Case MOD_LoadTypes.LoadType.LoadType_PS : Coeff1 = S.F_LP : Coeff2 = S.F_LPfavor
                    Case MOD_LoadTypes.LoadType.LoadType_SH : Coeff1 = S.F_LP : Coeff2 = S.F_LPfavor
                    Case MOD_LoadTypes.LoadType.LoadType_BR : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    Case MOD_LoadTypes.LoadType.LoadType_CE : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    Case MOD_LoadTypes.LoadType.LoadType_CT : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    Case MOD_LoadTypes.LoadType.LoadType_CV : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    Case MOD_LoadTypes.LoadType.LoadType_FR : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    Case MOD_LoadTypes.LoadType.LoadType_IC : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    Case MOD_LoadTypes.LoadType.LoadType_IM : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    Case MOD_LoadTypes.LoadType.LoadType_LS : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    Case MOD_LoadTypes.LoadType.LoadType_PL : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    Case MOD_LoadTypes.LoadType.LoadType_SE : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    Case MOD_LoadTypes.LoadType.LoadType_TG : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    Case MOD_LoadTypes.LoadType.LoadType_TU : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    Case MOD_LoadTypes.LoadType.LoadType_WA : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    Case MOD_LoadTypes.LoadType.LoadType_WL : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    Case MOD_LoadTypes.LoadType.LoadType_WS : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                End Select
            Else
                Select Case Type
                    Case MOD_LoadTypes.LoadType.LoadType_DeadLoad : Coeff1 = S.FS_DeadLoad.ValMax : Coeff2 = S.FS_DeadLoad.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_LiveLoad : Coeff1 = S.FS_LiveLoad.ValMax : Coeff2 = S.FS_LiveLoad.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_EQ : Coeff1 = S.FS_EQ.ValMax : Coeff2 = S.FS_EQ.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_CR : Coeff1 = S.FS_CR.ValMax : Coeff2 = S.FS_CR.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_DW : Coeff1 = S.FS_DW.ValMax : Coeff2 = S.FS_DW.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_DDRAG : Coeff1 = S.FS_DDRAG.ValMax : Coeff2 = S.FS_DDRAG.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_EH : Coeff1 = S.FS_EH.ValMax : Coeff2 = S.FS_EH.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_EL : Coeff1 = S.FS_EL.ValMax : Coeff2 = S.FS_EL.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_ES : Coeff1 = S.FS_ES.ValMax : Coeff2 = S.FS_ES.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_EV : Coeff1 = S.FS_EV.ValMax : Coeff2 = S.FS_EV.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_PS : Coeff1 = S.FS_PS.ValMax : Coeff2 = S.FS_PS.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_SH : Coeff1 = S.FS_SH.ValMax : Coeff2 = S.FS_SH.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_BR : Coeff1 = S.FS_BR.ValMax : Coeff2 = S.FS_BR.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_CE : Coeff1 = S.FS_CE.ValMax : Coeff2 = S.FS_CE.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_CT : Coeff1 = S.FS_CT.ValMax : Coeff2 = S.FS_CT.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_CV : Coeff1 = S.FS_CV.ValMax : Coeff2 = S.FS_CV.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_FR : Coeff1 = S.FS_FR.ValMax : Coeff2 = S.FS_FR.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_IC : Coeff1 = S.FS_IC.ValMax : Coeff2 = S.FS_IC.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_IM : Coeff1 = S.FS_IM.ValMax : Coeff2 = S.FS_IM.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_LS : Coeff1 = S.FS_LS.ValMax : Coeff2 = S.FS_LS.ValMin
                    ' PL is the only extended case that still reads F_LV and F_LVfavor instead of
                    ' an FS_ pair.
                    Case MOD_LoadTypes.LoadType.LoadType_PL : Coeff1 = S.F_LV : Coeff2 = S.F_LVfavor
                    Case MOD_LoadTypes.LoadType.LoadType_SE : Coeff1 = S.FS_SE.ValMax : Coeff2 = S.FS_SE.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_TG : Coeff1 = S.FS_TG.ValMax : Coeff2 = S.FS_TG.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_TU : Coeff1 = S.FS_TU.ValMax : Coeff2 = S.FS_TU.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_WA : Coeff1 = S.FS_WA.ValMax : Coeff2 = S.FS_WA.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_WL : Coeff1 = S.FS_WL.ValMax : Coeff2 = S.FS_WL.ValMin
                    Case MOD_LoadTypes.LoadType.LoadType_WS : Coeff1 = S.FS_WS.ValMax : Coeff2 = S.FS_WS.ValMin
                End Select
            End If
            ' Example: MyF = -5 and POS_DIR = 1 with a dead load in the non-extended branch give
            ' cc = F_LPfavor, so the result is -5 * F_LPfavor. With POS_DIR = 0 the same load
            ' would get F_LP.
            Dim cc As Double = 1.0
            If POS_DIR > 0 Then
                If MyF >= 0 Then
                    cc = Coeff1
                Else
                    cc = Coeff2
                End If
            Else
                If MyF >= 0 Then
                    cc = Coeff2
                Else
                    cc = Coeff1
                End If
            End If
            Dim FIN As Double = MyF * cc
            Return FIN
        End Function

        ''' <summary>
        ''' Arrays passed in are replaced by new two-element arrays, index 0 for the first end point
        ''' and 1 for the second. The points go through Move_Coordinates with the footing's x and y
        ''' first, then Rotate_CoordinatesMult with RAD(F.THETA); z1 and z2 are not used.
        ''' </summary>
        Public Sub GetLinePTS(ByRef PX() As Double, ByRef PY() As Double, ByRef F As Footing)
            Dim NP As Integer = 1
            ReDim PX(NP)
            ReDim PY(NP)
            PX(0) = x1
            PY(0) = y1
            PX(1) = x2
            PY(1) = y2
            Mod_Math.Move_Coordinates(PX, PY, F.x, F.y)
            Rotate_CoordinatesMult(PX, PY, F.x, F.y, RAD(F.THETA))
        End Sub

        ''' <summary>
        ''' All six coordinates are multiplied by U.L and are never rounded. Only the stage
        ''' intensities, scaled by U.S, are rounded when DoRound is set.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean)
            x1 *= U.L
            y1 *= U.L
            x2 *= U.L
            y2 *= U.L
            z1 *= U.L
            z2 *= U.L
            For Each st In Load
                st.ModifyUnits(U, DoRound)
            Next
        End Sub

        ''' <summary>
        ''' The target is nST + 1 entries, indices 0 to nST. Loads with IsSameAllStages keep their
        ''' list as it is, because q1 and q2 read stage 0 and the index is clamped.
        ''' </summary>
        Public Sub AdjustForNumberOfStages(ByRef nST As Integer) 'NUMBER OF STAGES IN CONSTRUCTION
            If IsSameAllStages = True Then Exit Sub
            Dim kTo As Integer = Load.Count - 1
            If kTo > nST Then
                ' Removing from the end downward keeps the remaining indices valid. Example: 5
                ' entries (kTo = 4) and nST = 2 remove indices 4 and 3, leaving 3 entries.
                For i As Integer = kTo To nST + 1 Step -1
                    Load.RemoveAt(i)
                Next
            ElseIf kTo < nST Then
                ' Each AddStage copies the current last stage. Example: kTo = 1 and nST = 3 add
                ' two copies of stage 1.
                For i As Integer = kTo + 1 To nST
                    AddStage()
                Next
            End If
        End Sub

        Public Sub SetActive(ByVal val As Boolean, ByVal i1 As Integer, ByVal i2 As Integer)
            Dim kTo As Integer = Load.Count - 1
            ' The list is extended up to i2 with copies of the last stage, whatever the value
            ' of IsSameAllStages.
            For i As Integer = kTo + 1 To i2
                AddStage()
            Next
            ' Both bounds are inclusive; a negative i1 raises the List's
            ' ArgumentOutOfRangeException.
            For i As Integer = i1 To i2
                Load(i).IsActive = val
            Next
        End Sub

    End Class

    ''' <summary>
    ''' Intensities at the two end points of a line load for one stage, plus whether the load acts
    ''' in that stage; a new instance is inactive with both values at 0.
    ''' </summary>
    Public Class StageLinearLoadParameters
        Public IsActive As Boolean
        Public q1, q2 As Double

        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("StageLinearLoadParameters")
            w.WriteAttributeString("ID", ID)
            ' Double and Boolean values are turned into text by implicit conversion, and
            ' ReadFromXML converts that text back the same way.
            w.WriteElementString("q1", q1)
            w.WriteElementString("q2", q2)
            w.WriteElementString("IsActive", IsActive)
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' S2 is ByRef and is replaced by a new object, which is how callers such as CopyStage and
        ''' Clone get independent stage copies.
        ''' </summary>
        Public Sub Copy(ByRef S2 As StageLinearLoadParameters)
            S2 = New StageLinearLoadParameters
            S2.IsActive = IsActive
            S2.q1 = q1
            S2.q2 = q2
        End Sub

        ''' <summary>
        ''' Elements that are absent keep the defaults of a new instance, 0 for the intensities and
        ''' False for IsActive; other element names are ignored.
        ''' </summary>
        Public Sub ReadFromXML(ByRef x2 As XmlNode)
            For Each x3 As XmlNode In x2.ChildNodes
                Select Case x3.LocalName
                    Case "q1" : q1 = x3.InnerText
                    Case "q2" : q2 = x3.InnerText
                    Case "IsActive" : IsActive = CBool(x3.InnerText)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Multiplies both intensities by u.S; with DoRound they are then rounded to u.rS decimal
        ''' places.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As ModMain.UnitConversion, ByRef DoRound As Boolean)
            q1 *= u.S
            q2 *= u.S
            If DoRound = True Then
                q1 = Math.Round(q1, u.rS)
                q2 = Math.Round(q2, u.rS)
            End If
        End Sub

        Public Sub New()
        End Sub

    End Class

End Module
End Namespace
