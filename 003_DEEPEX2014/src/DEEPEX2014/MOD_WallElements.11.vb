' Gathers stage-by-stage checks and utilities for a wall element: matching stages that share a
' wall section with other elements, validating and repairing stage and elevation data, classifying
' the element as secondary, computing hoop buckling safety factors and stresses, moving the
' element, and reading and writing it as XML. Stage-indexed arrays (IsActive, WallProperty, hoop
' results) are shared state, so their upper bound must agree with the design section's stage
' count, which IntegrityCheck enforces before other per-stage work reads them. XML reading and
' writing use the same element names, so a written list reads back into equivalent elements.
Option Strict Off

Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_WallElements
    Partial Public Class WallElement
        ''' <summary>
        ''' One match record: a design section index, a wall element index inside it, and the stages
        ''' of that element that use the same wall section as this element at the stage in question.
        ''' </summary>
        Private Structure iDSwaleElements
            Dim iDS As Integer
            Dim iWL As Integer
            Dim iSTcommon() As Integer


        End Structure
        ''' <summary>
        ''' Walks every calculated design section and each of its wall elements, and records every
        ''' element that has at least one active stage using this element's wall section at stage
        ''' MyN; COUNTER starts at -1 so the first match lands at index 0.
        ''' </summary>
        Public Sub DetermineCriticalMomentsForStageProperty(ByRef MyN As Integer, ByRef DS() As DesignSection, ByRef Mleft As Double, ByRef Mright As Double)
            Dim iDSWALE() As iDSwaleElements
            Dim iSTcommon() As Integer
            Const iOriginNOT As Integer = -1
            Dim COUNTER As Integer = iOriginNOT
            Dim iOriginDS As Integer = iOriginNOT
            Dim iDS As Integer, iWL As Integer, LOGIK As Boolean
            For iDS = 0 To DS.GetUpperBound(0)
                If DS(iDS).IsCalculated Then
                    If DS(iDS).WallElements.Count <> 0 Then
                        For iWL = 0 To DS(iDS).WallElements.Count - 1
                            LOGIK = DetermineStagesWithSameProperties(MyN, Me, DS(iDS).WallElements.Item(iWL), iSTcommon)
                            If LOGIK = True Then
                                COUNTER = COUNTER + 1
                                ' ReDim Preserve grows the record array by one slot per match
                                ' while keeping earlier records.
                                ReDim Preserve iDSWALE(COUNTER)
                                iDSWALE(COUNTER).iDS = iDS
                                iDSWALE(COUNTER).iWL = iWL
                                Array_Copy(iSTcommon, iDSWALE(COUNTER).iSTcommon, -1)
                            End If
                        Next iWL
                    End If
                End If
            Next iDS

        End Sub
        ''' <summary>
        ''' Takes W1's wall section at stage MyN and scans W2's stages, appending each active stage
        ''' whose section index equals it; for example, if W1 uses section 2 at MyN and W2 is active
        ''' with section 2 at stages 1 and 3, iSTcommon becomes {1, 3} and the result is True.
        ''' </summary>
        Public Function DetermineStagesWithSameProperties(ByRef MyN As Integer, ByRef W1 As WallElement, ByRef W2 As WallElement, ByRef iSTcommon() As Integer) As Boolean
            Dim iCurrentST As Integer = W1.WallProperty(MyN)
            Dim COUNTER_ScommonProp As Integer = -1
            Dim iST As Integer
            ' Stages are counted by IsActive, so W2.WallProperty must have at least as many
            ' entries.
            For iST = 0 To W2.IsActive.GetUpperBound(0)
                If W2.IsActive(iST) = True Then
                    If W2.WallProperty(iST) = iCurrentST Then
                        COUNTER_ScommonProp = COUNTER_ScommonProp + 1
                        ReDim Preserve iSTcommon(COUNTER_ScommonProp)
                        iSTcommon(COUNTER_ScommonProp) = iST
                    End If
                End If
            Next iST
            ' With no match the function keeps its default False and iSTcommon is not touched.
            If COUNTER_ScommonProp >= 0 Then
                DetermineStagesWithSameProperties = True
            End If
        End Function
        ''' <summary>
        ''' Repairs this element against design section DS and appends a readable note to tempECHO
        ''' for each change; i is only used to label messages.
        ''' </summary>
        Public Sub IntegrityCheck(ByRef DS As DesignSection, ByRef tempECHO As String, ByRef i As Integer, ByRef WallSections() As Wall)
            Dim NS As Integer = DS.GetNumberOfStages
            Dim NS_Wal As Integer = IsActive.GetUpperBound(0)
            Dim j As Integer
            ' A different upper bound means the stage arrays were sized for another stage count,
            ' so they are reset to NS before the loop below indexes 0 To NS.
            If NS_Wal <> NS Then
                ResetStages(NS)
                tempECHO = tempECHO + "The number of stages for wall element " + CStr(i) + " changed from " + CStr(NS_Wal) + " to " + CStr(NS) + vbCrLf
            End If
            Dim WP As Integer
            For j = 0 To NS
                WP = WallProperty(j)
                ' A section index past the last wall section would fail later lookups such as
                ' myW(WallProperty(MyN)), so it falls back to section 0.
                If WP > WallSections.GetUpperBound(0) Then
                    WallProperty(j) = 0
                    tempECHO = tempECHO + "The wall property the wall element" + CStr(i) + " for stage " + CStr(j) + " was greater than the number of wall sections. Property reset to 0. " + vbCrLf
                End If
            Next
            ' An element must have positive height; for example Top = 5, Bottom = 7 gives Bottom =
            ' 4 and L = 1.
            If Top <= Bottom Then
                tempECHO = tempECHO + "The top elevation " + CStr(Top) + " for wall element " + Name + " is equal or below the bottom wall elevation " + CStr(Bottom) + vbCrLf
                Bottom = Top - 1
                L = 1
                tempECHO = tempECHO + "     Bottom elevation set to Top -1 = " + CStr(Bottom) + vbCrLf
            End If
        End Sub
        ''' <summary>
        ''' Returns True when the element sits high enough or on the side of the wall that makes it
        ''' secondary; every exit that does not assign the result returns False.
        ''' </summary>
        Public Function IsSecondaryElement(ByRef DS As DesignSection, ByRef WLS() As Wall) As Boolean
            'This is a wall element that is completely buried in the stable soil
            Dim iWAleftElement As Integer = -1 ' The first active stage
            Dim iST As Integer
            ' The first active stage is the one whose geometry is examined; with no active stage
            ' the element is treated as not secondary.
            For iST = 0 To IsActive.GetUpperBound(0)
                If IsActive(iST) = True Then
                    iWAleftElement = iST
                    GoTo L1
                End If
            Next
L1:
            If iWAleftElement < 0 Then GoTo Ending
            If WLS(WallProperty(iWAleftElement)).WallType = enumWallType.C5Sheets Then GoTo Ending ' Cannot handle this case so assume not primary
            Dim Win As Integer = WallIndex
            Dim Yhigh As Double
            Dim Ylow As Double
            Dim DRside As Integer
            ' WallIndex picks the staging (0 or 1). Yhigh is the last point of the left surface
            ' and Ylow the first point of the right surface at the first active stage; any other
            ' index leaves both at 0 and DRside at 0.
            Select Case Win
                Case 0
                    Yhigh = DS.Staging(0).S(iWAleftElement).SurfaceL(DS.Staging(0).S(iWAleftElement).SurfaceL.GetUpperBound(0)).Y
                    Ylow = DS.Staging(0).S(iWAleftElement).SurfaceR(0).Y
                    DRside = DS.Staging(0).S(iWAleftElement).DR_Side
                Case 1
                    Yhigh = DS.Staging(1).S(iWAleftElement).SurfaceL(DS.Staging(1).S(iWAleftElement).SurfaceL.GetUpperBound(0)).Y
                    Ylow = DS.Staging(1).S(iWAleftElement).SurfaceR(0).Y
                    DRside = DS.Staging(1).S(iWAleftElement).DR_Side
            End Select
            ' The tolerance is 1 in metric units and 3 in feet.
            Dim tol As Double = 1 'm
            If DS.ProjectInfo.UnitSystem = enumUnitsystem.Englishfeet_kips_sec Then tol = 3 ' ft
            ' Example: Yhigh = 10, Ylow = 4, tol = 1; Top = 12 and Bottom = 9.5 pass, since 9.5 >=
            ' 10 - 1.
            If Top > Max(Yhigh, Ylow) And Bottom >= Max(Yhigh, Ylow) - tol Then
                IsSecondaryElement = True ' equal or higher than either the left wall anchored wall element or the right of the excavation
                GoTo Ending
            End If
            ' Otherwise the side given by DR_Side decides: for zero or negative values rear,
            ' positive offset or a larger X than the main wall make the element secondary; for
            ' positive values forward, negative offset or a smaller X do.
            Select Case DRside
                Case Is <= 0
                    Select Case PositionOption
                        Case enumWallPositionOption.Foward
                            IsSecondaryElement = False
                        Case enumWallPositionOption.midpointInc
                            IsSecondaryElement = False
                        Case enumWallPositionOption.Rear
                            IsSecondaryElement = True
                        Case enumWallPositionOption.Xoff
                            If Xoff >= 0 Then IsSecondaryElement = True
                        Case enumWallPositionOption.XPOS
                            ' Rounding both X values to 3 decimals keeps an element placed on the
                            ' wall line from counting as on one side through floating-point noise.
                            If Round((X), 3) > Round((DS.Staging(WallIndex).MyWall.X), 3) Then IsSecondaryElement = True
                    End Select
                Case Else
                    Select Case PositionOption
                        Case enumWallPositionOption.Foward
                            IsSecondaryElement = True
                        Case enumWallPositionOption.midpointInc
                            IsSecondaryElement = False
                        Case enumWallPositionOption.Rear
                            IsSecondaryElement = False
                        Case enumWallPositionOption.Xoff
                            If Xoff < 0 Then IsSecondaryElement = True
                        Case enumWallPositionOption.XPOS
                            If Round((X), 3) < Round((DS.Staging(WallIndex).MyWall.X), 3) Then IsSecondaryElement = True
                    End Select
            End Select
Ending:
        End Function
        ''' <summary>
        ''' Computes the hoop buckling safety factor and normalised hoop stresses for stage MyN from
        ''' the section this element uses at that stage; results go into the stage-indexed arrays
        ''' FS_HoopBuck, HasFS_Buckling_Hoop, HoopSigmaMAX and HoopSigmaMIN.
        ''' </summary>
        Public Sub ComputeHoopStresses(ByRef MyN As Integer, ByRef myW() As Wall, ByRef S As ScratchWriter, ByRef ST As Stage, ByRef Wi As WallInstance, ByRef P3 As Project3D_Deep, ByRef Wres As WallResults)
            If S IsNot Nothing Then S.WriteMSG("*Examine hoop buckling for wall element")
            Dim H As Double = Top - Bottom
            Dim sigma_y_effe As Double
            Dim dsigmaY As Double
            Dim SHA As Double
            Dim MSG As String
            Dim FSHB As Double
            Dim WSec As Wall = myW(WallProperty(MyN))
            With WSec
                ' The effective thickness is written to the log before clamping, so a negative raw
                ' value stays visible there.
                sigma_y_effe = ReturnEffectiveWallAxisymThick(WSec, dsigmaY, True, H, MSG, Wi, P3.GeneralInfo)
                If S IsNot Nothing Then S.WriteStageNumber(MyN, P3)
                If S IsNot Nothing Then S.WriteMSG("Effective hoop thickness with tolerances T= " + CStr(Round(sigma_y_effe, 3)) + P3.GeneralInfo.UnitL)
                sigma_y_effe = Max(sigma_y_effe, 0)
                Dim CONVsigma As Double = 1
                ' Horizontal distance from the start of the left ground surface to the element's
                ' centre line; it feeds both buckling load formulas.
                Dim WPRE As Double = (X + .W / 2 - ST.SurfaceL(0).X)
                sigma_y_effe = Max(sigma_y_effe, 0)
                ' In feet units force per length is converted with the squared length factor,
                ' otherwise with the modulus factor; stresses are CONVsigma * hoop force /
                ' thickness.
                If P3.GeneralInfo.UnitSystem = enumUnitsystem.Englishfeet_kips_sec Then
                    CONVsigma = 1 / (P3.GeneralInfo.ConvLD) ^ 2
                Else
                    CONVsigma = 1 / P3.GeneralInfo.ConvE
                End If
                If .WallType <> enumWallType.Corrugated_Skin_Tied Then
                    SHA = HOOP_Buckling_Load(dsigmaY, sigma_y_effe, WPRE, P3.GeneralInfo)
                    ' Sheets of this type get no buckling check, and 100 marks the factor as not
                    ' governing.
                    If .WallType = enumWallType.C5Sheets Then
                        HasFS_Buckling_Hoop(MyN) = False
                        FS_HoopBuck(MyN) = 100
                    Else
                        ' Only a compressive minimum (negative HoopMin) is checked, e.g. SHA = 500
                        ' and HoopMin = -125 give FS = 4; a non-positive capacity gives 0.
                        If HoopMin(MyN) < 0 Then
                            If SHA > 0 Then
                                FSHB = SHA / Abs(HoopMin(MyN))
                            Else
                                FSHB = 0
                            End If
                            FS_HoopBuck(MyN) = FSHB
                        End If
                        ' Stresses are only computed when there is positive thickness, so a zero
                        ' thickness leaves the previous values.
                        If sigma_y_effe > 0 Then
                            HoopSigmaMAX(MyN) = CONVsigma * HoopMax(MyN) / sigma_y_effe
                            HoopSigmaMIN(MyN) = CONVsigma * HoopMin(MyN) / sigma_y_effe
                        End If
                    End If
                Else
                    Dim Pcrit As Double = 100000000.0
                    Dim FScur As Double = 1000
                    FSHB = 1000
                    ' For tied corrugated skin each node elevation gets its own capacity from the
                    ' sheet's stiffness, radius, node angle, yield, effective area (A scaled by
                    ' PercentEffective) and ultimate strength; the smallest ratio of capacity to
                    ' compressive hoop force wins, starting from 1000.
                    For iE As Integer = 0 To EL.GetUpperBound(0)
                        Dim iEL As Integer = Find_iAtEL(Wres, EL(iE))
                        Pcrit = Hoop_BucklingLoadAASHTO(.CorrugatedSheet.E, .CorrugatedSheet.rx, WPRE, P3.GeneralInfo, DEG(Wres.SpLJ(iEL).Fr(MyN)), .CorrugatedSheet.FySkin, .CorrugatedSheet.A * .CorrugatedSheet.PercentEffective / 100, .CorrugatedSheet.Fu)
                        ' Min with 0 discards tension, so nodes in tension never lower the factor.
                        If Abs(Min(HoopJ(iE, MyN), 0)) <> 0 Then
                            FScur = Pcrit / Abs(Min(HoopJ(iE, MyN), 0))
                            If FScur < FSHB Then
                                SHA = Pcrit
                                FSHB = FScur
                            End If
                        End If
                    Next
                    ' The factor is only flagged as valid when the stage has compression;
                    ' otherwise 100 is stored and the flag cleared.
                    If HoopMin(MyN) < 0 Then
                        FS_HoopBuck(MyN) = FSHB
                        HasFS_Buckling_Hoop(MyN) = True
                        If sigma_y_effe > 0 Then
                            HoopSigmaMAX(MyN) = CONVsigma * HoopMax(MyN) / sigma_y_effe
                            HoopSigmaMIN(MyN) = CONVsigma * HoopMin(MyN) / sigma_y_effe
                        End If
                    Else
                        FS_HoopBuck(MyN) = 100
                        HasFS_Buckling_Hoop(MyN) = False
                    End If
                End If
            End With
        End Sub

        ''' <summary>
        ''' When the element uses one section for all stages, the stage-0 section is copied to every
        ''' stage.
        ''' </summary>
        Public Sub PassSameWallSectionIndex(ByRef P3 As Project3D_Deep)
            If UseDifferentWallSections = False Then
                PassSameWallSectionIndex(WallProperty(0), P3.WallSections)
            End If
        End Sub
        ''' <summary>
        ''' The index is clamped to the last wall section, e.g. iSEC = 7 with sections 0 to 4 gives
        ''' 4 for every stage; errors are skipped by On Error Resume Next.
        ''' </summary>
        Public Sub PassSameWallSectionIndex(ByRef iSEC As Integer, ByRef WallSections() As Wall)
            On Error Resume Next
            Dim iWST As Integer = Min(iSEC, WallSections.GetUpperBound(0))
            Dim i As Integer
            For i = 0 To WallProperty.GetUpperBound(0)
                WallProperty(i) = iWST
            Next
        End Sub
        ''' <summary>
        ''' Returns -1 when x1 lies left of the wall, 1 when right of the first point of the stage-0
        ''' right surface, and 0 in between; any error exits with the 0 set first.
        ''' </summary>
        Public Function DeterminePositionIndex(ByRef x1 As Double, ByRef DS As DesignSection, ByRef Windex As Integer) As Integer
            On Error GoTo ERR1
            DeterminePositionIndex = 0
            Dim xRight As Double
            Dim xLeft As Double = DS.Staging(Windex).MyWall.X
            Select Case Windex
                Case 0
                    xRight = DS.Staging(0).S(0).SurfaceR(0).X
                Case 1
                    xRight = DS.Staging(1).S(0).SurfaceR(0).X
            End Select
            If x1 < xLeft Then
                DeterminePositionIndex = -1
            ElseIf x1 > xRight Then
                DeterminePositionIndex = 1
            End If
            Exit Function
ERR1:

        End Function
        ''' <summary>
        ''' Top and Bottom shift by the same DZ, so height and L do not change.
        ''' </summary>
        Public Sub Move(ByRef DX As Double, ByRef DZ As Double)
            X += DX
            Top += DZ
            Bottom += DZ
        End Sub
        ''' <summary>
        ''' Writes a GENNAME element tagged ID "list" containing each element with its list position
        ''' (0, 1, 2, ...) as its ID.
        ''' </summary>
        Public Shared Sub WriteToXMLlist(ByRef w As Xml.XmlWriter, ByRef WL As List(Of WallElement), ByRef GENNAME As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            Dim i As Integer = -1
            For Each Wa In WL
                i = i + 1
                Wa.WriteToXML(w, i)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Child names match the cases in ReadXML; values use CStr, so numbers are written in the
        ''' current culture's format.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("WallElement")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("WallIndex", CStr(WallIndex))
            w.WriteElementString("Xoff", CStr(Xoff))
            w.WriteElementString("X", CStr(X))
            w.WriteElementString("Top", CStr(Top))
            w.WriteElementString("Bottom", CStr(Bottom))
            w.WriteElementString("L", CStr(L))
            w.WriteElementString("PositionOption", CStr(PositionOption))
            w.WriteElementString("IsSlave", CStr(IsSlave))
            w.WriteElementString("UseDifferentWallSections", CStr(UseDifferentWallSections))
            w.WriteElementString("FIX_ROT_top", CStr(FIX_ROT_top))
            w.WriteElementString("FIX_ROT_bot", CStr(FIX_ROT_bot))
            w.WriteElementString("FIX_TR_top", CStr(FIX_TR_top))
            w.WriteElementString("FIX_TR_bot", CStr(FIX_TR_bot))
            WriteBooleanArrayToXM(w, "IsActive", IsActive, "list")
            WriteIntegerArrayToXML(w, "WallProperty", WallProperty, "list")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Empties WL first, then adds one new element per WallElement node in document order;
        ''' other node names are ignored.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef WL As List(Of WallElement))
            WL.Clear()
            For Each sibling As Xml.XmlNode In wn
                Select Case sibling.LocalName
                    Case "WallElement"
                        Dim W As New WallElement
                        W.ReadXML(sibling.ChildNodes)
                        WL.Add(W)
                    Case Else

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Reads values written by WriteToXML; tags not listed are skipped and missing ones keep
        ''' the values of a new element. CDbl and CBool parse with the current culture, so a file
        ''' written under another decimal separator can fail here.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each Sibling As Xml.XmlNode In wn
                Select Case Sibling.LocalName
                    Case "Name"
                        Name = Sibling.InnerText
                    Case "WallIndex" : WallIndex = CInt(Sibling.InnerText)
                    Case "Xoff" : Xoff = CDbl(Sibling.InnerText)
                    Case "X" : X = CDbl(Sibling.InnerText)
                    Case "Top" : Top = CDbl(Sibling.InnerText)
                    Case "Bottom" : Bottom = CDbl(Sibling.InnerText)
                    Case "L" : L = CDbl(Sibling.InnerText)
                    Case "PositionOption" : PositionOption = CInt(Sibling.InnerText)
                    Case "IsSlave" : IsSlave = CBool(Sibling.InnerText)
                    Case "UseDifferentWallSections" : UseDifferentWallSections = CBool(Sibling.InnerText)
                    Case "FIX_ROT_top" : FIX_ROT_top = CBool(Sibling.InnerText)
                    Case "FIX_ROT_bot" : FIX_ROT_bot = CBool(Sibling.InnerText)
                    Case "FIX_TR_top" : FIX_TR_top = CBool(Sibling.InnerText)
                    Case "FIX_TR_bot" : FIX_TR_bot = CBool(Sibling.InnerText)
                    Case "IsActive" : ReadBooleanArrayFromXML(Sibling, IsActive)
                    Case "WallProperty" : ReadIntegerArrayFromXML(Sibling, WallProperty)
                End Select
            Next
        End Sub

    End Class
End Module
End Namespace
