' Turns per-stage soil-layer drainage flags and a wall's support list into text command lines for
' an analysis input. The two PAR_CHANGE_UNDRAIN overloads are identical except for how the layer
' flag is indexed. Each emits "change" lines for one layer at one stage when its undrained flag
' differs from the previous stage, or at stage 0 from the soil's stored default. PAR_GEN_SUPPORTS
' walks the supports picked by SP_I and sends each one, by type code and section type, to a
' type-specific generator function. It joins their outputs into one string, and S_TYPE selects
' which family of generators is used.
Imports System.Math
Imports Clipper2Lib
Imports RenveVo
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' In this overload IsCL is indexed by layer only, so one flag covers every stage. It returns
    ''' the command lines as a string, or "" when the layer is not flagged, when nothing changed, or
    ''' when MyN is negative.
    ''' </summary>
    Public Function PAR_CHANGE_UNDRAIN(ByRef IsCL() As Boolean, ByRef MyB As Boring, ByRef IsUND(,) As Boolean,
                                       ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer,
                                       ByRef MySoils As List(Of Soil), ByRef MyWname As String, ByRef LayerBaseDes As String) As String

        Dim myTESTO As String = ""

        Dim myL1 As Integer
        Dim MySTRING As String
        Dim myWEB As String

        ' A non-empty wall name becomes a trailing token after one space, for example " W1". An
        ' empty name adds nothing at the end of the line.
        If MyWname = "" Then
            myWEB = ""
        Else
            myWEB = " " & MyWname
        End If

        myL1 = nL1
        ' Only layers flagged in IsCL can produce output, and nL1 must be a valid index into IsCL
        ' and IsUND.
        If IsCL(myL1) = True Then
            If MyN > 0 Then
                ' A line is emitted only on a transition between consecutive stages. For example,
                ' IsUND(3,1)=False and IsUND(3,2)=True with MyN=2 gives "U". Equal flags give
                ' nothing.
                If IsUND(myL1, MyN - 1) <> IsUND(myL1, MyN) Then
                    If IsUND(myL1, MyN) = True Then
                        MySTRING = "U"
                    Else
                        MySTRING = "D"
                    End If
                    ' isSIDE -1 writes only the u-behavi line, 1 writes only the d-behavi line,
                    ' and 0 writes both. Any other value writes nothing. The layer number follows
                    ' LayerBaseDes with no space, so prefix "L", layer 3 and wall W1 give "change
                    ' L3 u-behavi U W1".
                    Select Case isSIDE
                        Case -1
                            myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " u-behavi " & MySTRING & myWEB & vbCrLf
                        Case 0
                            myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " u-behavi " & MySTRING & myWEB & vbCrLf
                            myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " d-behavi " & MySTRING & myWEB & vbCrLf
                        Case 1
                            myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " d-behavi " & MySTRING & myWEB & vbCrLf
                    End Select
                End If
            Else
                ' Stage 0 has no earlier stage, so the flag is compared with IsUndrained of the
                ' soil that the boring layer points to through LayerIndx. That boring layer and
                ' soil index must exist.
                If MyN = 0 Then
                    If MySoils(MyB.MyLayers(myL1).LayerIndx).IsUndrained <> IsUND(myL1, MyN) Then
                        If IsUND(myL1, MyN) = True Then
                            MySTRING = "U"
                        Else
                            MySTRING = "D"
                        End If
                        Select Case isSIDE
                            Case -1
                                myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " u-behavi " & MySTRING & myWEB & vbCrLf
                            Case 0
                                myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " u-behavi " & MySTRING & myWEB & vbCrLf
                                myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " d-behavi " & MySTRING & myWEB & vbCrLf
                            Case 1
                                myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " d-behavi " & MySTRING & myWEB & vbCrLf
                        End Select
                    End If
                End If
            End If
        End If

        ' Both branches give the same value, so the result is myTESTO and it is empty when no line
        ' was written.
        If myTESTO <> "" Then
            PAR_CHANGE_UNDRAIN = myTESTO
        Else
            PAR_CHANGE_UNDRAIN = ""
        End If

    End Function

    ''' <summary>
    ''' This overload takes IsCL indexed by layer and stage, so a layer can be flagged at some
    ''' stages only. The rest of the logic matches the one-dimensional overload. MyN is used as an
    ''' index in IsCL before it is range-checked, so it must be a valid stage index.
    ''' </summary>
    Public Function PAR_CHANGE_UNDRAIN(ByRef IsCL(,) As Boolean, ByRef MyB As Boring, ByRef IsUND(,) As Boolean,
                                       ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer,
                                       ByRef MySoils As List(Of Soil), ByRef MyWname As String, ByRef LayerBaseDes As String) As String

        Dim myTESTO As String = ""

        Dim myL1 As Integer
        Dim MySTRING As String
        Dim myWEB As String

        If MyWname = "" Then
            myWEB = ""
        Else
            myWEB = " " & MyWname
        End If

        myL1 = nL1
        ' The flag is read at the current stage MyN, not once for all stages.
        If IsCL(myL1, MyN) = True Then
            If MyN > 0 Then
                If IsUND(myL1, MyN - 1) <> IsUND(myL1, MyN) Then
                    If IsUND(myL1, MyN) = True Then
                        MySTRING = "U"
                    Else
                        MySTRING = "D"
                    End If
                    Select Case isSIDE
                        Case -1
                            myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " u-behavi " & MySTRING & myWEB & vbCrLf
                        Case 0
                            myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " u-behavi " & MySTRING & myWEB & vbCrLf
                            myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " d-behavi " & MySTRING & myWEB & vbCrLf
                        Case 1
                            myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " d-behavi " & MySTRING & myWEB & vbCrLf
                    End Select
                End If
            Else
                If MyN = 0 Then
                    ' At stage 0 the reference is again the soil's stored IsUndrained value, found
                    ' through the boring layer's LayerIndx.
                    If MySoils(MyB.MyLayers(myL1).LayerIndx).IsUndrained <> IsUND(myL1, MyN) Then
                        If IsUND(myL1, MyN) = True Then
                            MySTRING = "U"
                        Else
                            MySTRING = "D"
                        End If
                        Select Case isSIDE
                            Case -1
                                myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " u-behavi " & MySTRING & myWEB & vbCrLf
                            Case 0
                                myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " u-behavi " & MySTRING & myWEB & vbCrLf
                                myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " d-behavi " & MySTRING & myWEB & vbCrLf
                            Case 1
                                myTESTO = myTESTO & "change " & LayerBaseDes & myL1 & " d-behavi " & MySTRING & myWEB & vbCrLf
                        End Select
                    End If
                End If
            End If
        End If

        If myTESTO <> "" Then
            PAR_CHANGE_UNDRAIN = myTESTO
        Else
            PAR_CHANGE_UNDRAIN = ""
        End If

    End Function

    ' Everything is here, and the wall data need to be updated with UPDATE WALLS BEFORE
    Public Function PAR_GEN_SUPPORTS(ByRef SP As List(Of Support),
    ByRef S_TYPE As Integer, ByRef wname As String, ByRef SP_NAME() As String, ByRef SP_I() As Integer, ByRef SP_ADD() As Integer,
    ByRef matST As String, ByVal MyU As Integer, ByRef MyI As ProjectInformation,
    ByRef MCS() As String, ByRef MSS() As String, ByRef MRS() As String, ByRef Estandard As String, ByRef MUS() As String,
    ByRef tempSpace1 As String, ByRef DS As DesignSection, ByRef OptConsiderOutOfPlaneB As Boolean,
    ByRef MTIMBS() As String, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep) As String

        ' myTEXT collects the output of every listed support, in the order of SP_NAME.
        Dim myTEXT As String = ""
        Dim myCOMM As String = ""
        ' mSPi is the support's position in SP, and mSPx is its Index into the matching collection
        ' in P3 (Tiebacks, Struts, Slabs and so on). m_ttype is the support type code that drives
        ' the dispatch.
        Dim NS1, mSPi, m_ttype, mSPx As Integer
        Dim ALFA As Double
        Dim MySTRING As String
        ' This starts as True and is handed to the strut and raker generators of the S_TYPE 0 and
        ' 1 branches.
        Dim myCOMMENT0 As Boolean = True
        ' This is set only in the S_TYPE -1 slab branch, from whether the slab's Ixx is zero.
        Dim myCOMMENT_DEEP As Boolean

        ' Any exception ends generation and is passed on to the caller.
        Try

            ' SP_NAME sets the loop length, so SP_I and SP_ADD must have at least as many entries.
            ' An empty SP_NAME has an upper bound of -1, so no loop runs and "" is returned.
            NS1 = SP_NAME.GetUpperBound(0)

            ' S_TYPE 0 and 1 use the WIRE, ELPL and CELA generators for all type codes. Branch 0
            ' puts tempSpace1 before each support's command text and branch 1 does not. S_TYPE -1
            ' uses the TRUS and SLAB generators and only writes text for tiebacks, struts and
            ' slabs. Any other S_TYPE value returns "".
            Select Case S_TYPE
                Case 0
                    For i = 0 To NS1
                        ' MySTRING is cleared for each support and added to myTEXT before the
                        ' generator's returned text. Any text the generator leaves in it therefore
                        ' comes before myCOMM.
                        MySTRING = ""
                        ' SP_I(i) maps the i-th name to a position in SP. That support's Index
                        ' then selects its entry in the type-specific P3 list.
                        mSPx = SP(SP_I(i)).Index
                        m_ttype = SP(SP_I(i)).Type
                        mSPi = SP_I(i)
                        Select Case m_ttype
                            Case 0 ' TIEBACK
                                ' Plain tiebacks take their data from P3.Tiebacks and helical
                                ' anchors from P3.HelicalAnchors, both at index mSPx.
                                If SP(mSPi).IsHelicalAnchor = False Then
                                    If P3.Tiebacks(mSPx).UseWire = True Then
                                        ' The generator always gets a non-negative inclination, so
                                        ' an angle of -15 is passed as 15.
                                        ALFA = Abs(SP(mSPi).Angle)

                                        myCOMM = PAR_GEN_WIRE_FromTieback(SP_NAME(i), wname, SP(mSPi), P3.Tiebacks(mSPx), MRS(P3.Tiebacks(mSPx).RebarMatIndex), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1, DS, OptConsiderOutOfPlaneB, DS.UseCNmethodForSupportStiffness, P3)

                                    Else
                                        ALFA = Abs(SP(mSPi).Angle)
                                        If ALFA < 0 Then ALFA = Abs(ALFA)

                                        myCOMM = PAR_GEN_WIRE_FromTieback(SP_NAME(i), wname, SP(mSPi), P3.Tiebacks(mSPx), MRS(P3.Tiebacks(mSPx).RebarMatIndex), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1, DS, OptConsiderOutOfPlaneB, DS.UseCNmethodForSupportStiffness, P3)
                                    End If
                                Else
                                    If P3.HelicalAnchors(mSPx).MyTB.UseWire = True Then
                                        ALFA = Abs(SP(mSPi).Angle)

                                        ' Helical anchors take their rebar material name through
                                        ' the first tieback's RebarMatIndex. P3.Tiebacks must
                                        ' therefore hold at least one entry even when only helical
                                        ' anchors are present.
                                        myCOMM = PAR_GEN_WIRE_FromHelical(SP_NAME(i), wname, SP(mSPi), P3.HelicalAnchors(mSPx), MRS(P3.Tiebacks(0).RebarMatIndex), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1, OptConsiderOutOfPlaneB)

                                    Else
                                        ALFA = Abs(SP(mSPi).Angle)
                                        If ALFA < 0 Then ALFA = Abs(ALFA)

                                        myCOMM = PAR_GEN_WIRE_FromHelical(SP_NAME(i), wname, SP(mSPi), P3.HelicalAnchors(mSPx), MRS(P3.Tiebacks(0).RebarMatIndex), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1, OptConsiderOutOfPlaneB)
                                    End If
                                End If

                            Case 1 ' STRUT
                                ' Angles below -90 are shifted by 360 and the rest are kept. For
                                ' example, -120 becomes 240 and -30 stays -30.
                                ALFA = SP(mSPi).Angle
                                If SP(mSPi).Angle < -90 Then
                                    ALFA = ALFA + 360
                                End If

                                ' Steel struts take their material name from MSS through
                                ' SteelMatIndex, and timber struts from MTIMBS through
                                ' TimbMatIndex. Hydraulic struts always use the first steel
                                ' material, MSS(0).
                                Select Case SP(mSPi).StrutSectionType
                                    Case 0 ' STEEL SECTION
                                        myCOMM = PAR_GEN_ELPL_FromStrut(SP_NAME(i), wname, SP(mSPi), P3.Struts(mSPx),
                                    MSS(P3.Struts(mSPx).SteelMatIndex), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1, myCOMMENT0)
                                    Case 1 ' HYDRAULIC STRUT
                                        myCOMM = PAR_GEN_ELPL_FromHydStrut(SP_NAME(i), wname, SP(mSPi), P3.HydraulicStruts(mSPx),
                                    MSS(0), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1, myCOMMENT0, P3)
                                    Case 2 ' TIMBER STRUT
                                        myCOMM = PAR_GEN_ELPL_FromTimberStrut(SP_NAME(i), wname, SP(mSPi), P3.TimberStrutSections(mSPx),
                                                                    MTIMBS(P3.TimberStrutSections(mSPx).TimbMatIndex), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1, myCOMMENT0)
                                End Select

                            ' Raker generators get no angle. Instead they receive DS, the
                            ' out-of-plane option and P3.
                            Case 2 ' RAKER
                                Select Case SP(mSPi).StrutSectionType
                                    Case 0 ' STEEL SECTION
                                        myCOMM = PAR_GEN_ELPL_FromRaker(SP_NAME(i), wname, SP(mSPi),
                                     P3.Struts(mSPx), MSS(P3.Struts(mSPx).SteelMatIndex), SP_ADD(i), MyU, MyI, MySTRING, tempSpace1, DS, OptConsiderOutOfPlaneB, myCOMMENT0, P3)
                                    Case 1 ' HYDRAULIC STRUT
                                        myCOMM = PAR_GEN_ELPL_FromRakerHYD(SP_NAME(i), wname, SP(mSPi),
                                     P3.HydraulicStruts(mSPx), MSS(0), SP_ADD(i), MyU, MyI, MySTRING, tempSpace1, DS, OptConsiderOutOfPlaneB, myCOMMENT0, P3)
                                    Case 2 ' TIMBER
                                        myCOMM = PAR_GEN_ELPL_FromRakerTimber(SP_NAME(i), wname, SP(mSPi),
                                   P3.TimberStrutSections(mSPx), MTIMBS(P3.TimberStrutSections(mSPx).TimbMatIndex), SP_ADD(i), MyU, MyI, MySTRING, tempSpace1, DS, OptConsiderOutOfPlaneB, myCOMMENT0, P3)
                                End Select

                            Case 3 ' SLAB
                                ALFA = SP(mSPi).Angle
                                If SP(mSPi).Angle < -90 Then
                                    ALFA = ALFA + 360
                                End If

                                ' Slabs take their concrete material name from MCS through the
                                ' slab's ConcMatIndex, along with the wrapped angle.
                                myCOMM = PAR_GEN_ELPL_FromSLAB(SP_NAME(i), wname, SP(mSPi),
                            P3.Slabs(mSPx), MCS(P3.Slabs(mSPx).ConcMatIndex), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1)

                            Case 4 ' FIXED END
                                ' Fixed ends are given the literal material name "stiffMAT"
                                ' instead of an entry from a material table.
                                myCOMM = PAR_GEN_WIRE_ForFixed(SP_NAME(i), wname, SP(mSPi), "stiffMAT", SP_ADD(i), MyU, MyI)

                            Case 5 ' SPRING TYPE
                                ' Elastic springs need only the support and project info.
                                ' Elastoplastic springs also receive matST, Estandard and all the
                                ' material tables.
                                If SP(mSPi).UseElastoPlastic = False Then
                                    myCOMM = PAR_GEN_CELA_fromSpring(SP_NAME(i), wname, SP(mSPi), MyI)
                                Else
                                    myCOMM = PAR_GEN_ELPL_FromSPRING(SP_NAME(i), wname, SP(mSPi), matST, SP_ADD(i), Estandard, MyU, MCS, MSS, MRS, MUS, tempSpace1, MyI)
                                End If

                            Case 6 ' WALE SUPPORT
                                ' Wale supports read the module-level MOD_WaleBeams.WaleSupports
                                ' list together with P3.WaleSections.
                                myCOMM = PAR_GEN_CELA_fromWaleSupport(SP_NAME(i), wname, SP(mSPi),
                                         MyI, MOD_WaleBeams.WaleSupports, P3.WaleSections, DS, P3)

                            Case 7 ' PILE SUPPORT
                                myCOMM = PAR_GEN_CELA_fromPileSupport(SP_NAME(i), wname, SP(mSPi),
                                         MyI, DS, MySoils, P3)

                            Case 8, 9, 10 ' SOIL REINFORCEMENT
                                ' Type codes 8, 9 and 10 share one generator. It gets the absolute
                                ' angle, matST and Estandard, plus the design-section stiffness
                                ' option.
                                ALFA = Abs(SP(mSPi).Angle)
                                myCOMM = PAR_GEN_WIRE_FromSoilReinforcement(SP_NAME(i), wname, SP(mSPi), matST, SP_ADD(i), ALFA, MyI, MySTRING, tempSpace1, DS, OptConsiderOutOfPlaneB, DS.UseCNmethodForSupportStiffness, P3, Estandard)

                        End Select
                        ' For S_TYPE 0 the pieces are joined in the order MySTRING, tempSpace1,
                        ' then the generator's text.
                        myTEXT = myTEXT & MySTRING
                        myTEXT = myTEXT & tempSpace1 & myCOMM

                    Next

                ' This branch uses the same dispatch as S_TYPE 0, but the generator text is
                ' appended without tempSpace1 in front.
                Case 1
                    For i = 0 To NS1
                        MySTRING = ""
                        mSPx = SP(SP_I(i)).Index
                        m_ttype = SP(SP_I(i)).Type
                        mSPi = SP_I(i)
                        Select Case m_ttype
                            Case 0 ' TIEBACK

                                If SP(mSPi).IsHelicalAnchor = False Then
                                    If P3.Tiebacks(mSPx).UseWire = True Then
                                        ALFA = Abs(SP(mSPi).Angle)

                                        myCOMM = PAR_GEN_WIRE_FromTieback(SP_NAME(i), wname, SP(mSPi), P3.Tiebacks(mSPx), MRS(P3.Tiebacks(mSPx).RebarMatIndex), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1, DS, OptConsiderOutOfPlaneB, DS.UseCNmethodForSupportStiffness, P3)

                                    Else
                                        ALFA = Abs(SP(mSPi).Angle)

                                        myCOMM = PAR_GEN_WIRE_FromTieback(SP_NAME(i), wname, SP(mSPi), P3.Tiebacks(mSPx), MRS(P3.Tiebacks(mSPx).RebarMatIndex), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1, DS, OptConsiderOutOfPlaneB, DS.UseCNmethodForSupportStiffness, P3)
                                    End If
                                Else
                                    If P3.HelicalAnchors(mSPx).MyTB.UseWire = True Then
                                        ALFA = Abs(SP(mSPi).Angle)

                                        myCOMM = PAR_GEN_WIRE_FromHelical(SP_NAME(i), wname, SP(mSPi), P3.HelicalAnchors(mSPx), MRS(P3.Tiebacks(0).RebarMatIndex), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1, OptConsiderOutOfPlaneB)

                                    Else
                                        ALFA = Abs(SP(mSPi).Angle)
                                        If ALFA < 0 Then ALFA = Abs(ALFA)

                                        myCOMM = PAR_GEN_WIRE_FromHelical(SP_NAME(i), wname, SP(mSPi), P3.HelicalAnchors(mSPx), MRS(P3.Tiebacks(0).RebarMatIndex), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1, OptConsiderOutOfPlaneB)

                                    End If
                                End If

                            Case 1 ' STRUT
                                ALFA = SP(mSPi).Angle
                                If SP(mSPi).Angle < -90 Then
                                    ALFA = ALFA + 360
                                End If

                                Select Case SP(mSPi).StrutSectionType
                                    Case 0 ' STEEL SECTION
                                        myCOMM = PAR_GEN_ELPL_FromStrut(SP_NAME(i), wname, SP(mSPi), P3.Struts(mSPx),
                                    MSS(P3.Struts(mSPx).SteelMatIndex), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1, myCOMMENT0)
                                    Case 1 ' HYDRAULIC STRUT
                                        myCOMM = PAR_GEN_ELPL_FromHydStrut(SP_NAME(i), wname, SP(mSPi), P3.HydraulicStruts(mSPx),
                                    MSS(0), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1, myCOMMENT0, P3)
                                    Case 2 ' TIMBER STRUT
                                        myCOMM = PAR_GEN_ELPL_FromTimberStrut(SP_NAME(i), wname, SP(mSPi), P3.TimberStrutSections(mSPx),
                                   MTIMBS(P3.TimberStrutSections(mSPx).TimbMatIndex), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1, myCOMMENT0)
                                End Select

                            Case 2 ' RAKER
                                ALFA = SP(mSPi).Angle
                                If SP(mSPi).Angle < -90 Then
                                    ALFA = ALFA + 360
                                End If

                                Select Case SP(mSPi).StrutSectionType
                                    Case 0 ' STEEL SECTION
                                        myCOMM = PAR_GEN_ELPL_FromRaker(SP_NAME(i), wname, SP(mSPi),
                                     P3.Struts(mSPx), MSS(P3.Struts(mSPx).SteelMatIndex), SP_ADD(i), MyU, MyI, MySTRING, tempSpace1, DS, OptConsiderOutOfPlaneB, myCOMMENT0, P3)
                                    Case 1 ' HYDRAULIC STRUT
                                        myCOMM = PAR_GEN_ELPL_FromRakerHYD(SP_NAME(i), wname, SP(mSPi),
                                     P3.HydraulicStruts(mSPx), MSS(0), SP_ADD(i), MyU, MyI, MySTRING, tempSpace1, DS, OptConsiderOutOfPlaneB, myCOMMENT0, P3)
                                    Case 2 ' TIMBER STRUT
                                        myCOMM = PAR_GEN_ELPL_FromRakerTimber(SP_NAME(i), wname, SP(mSPi),
                                      P3.TimberStrutSections(mSPx), MTIMBS(P3.TimberStrutSections(mSPx).TimbMatIndex), SP_ADD(i), MyU, MyI, MySTRING, tempSpace1, DS, OptConsiderOutOfPlaneB, myCOMMENT0, P3)
                                End Select

                            Case 3 ' SLAB
                                ALFA = SP(mSPi).Angle
                                If SP(mSPi).Angle < -90 Then
                                    ALFA = ALFA + 360
                                End If

                                myCOMM = PAR_GEN_ELPL_FromSLAB(SP_NAME(i), wname, SP(mSPi),
                            P3.Slabs(mSPx), MCS(P3.Slabs(mSPx).ConcMatIndex), SP_ADD(i), ALFA, MyU, MyI, MySTRING, tempSpace1)

                            Case 4 ' FIXED END
                                myCOMM = PAR_GEN_WIRE_ForFixed(SP_NAME(i), wname, SP(mSPi), "stiffMAT", SP_ADD(i), MyU, MyI)

                            Case 5 ' SPRING TYPE
                                If SP(mSPi).UseElastoPlastic = False Then
                                    myCOMM = PAR_GEN_CELA_fromSpring(SP_NAME(i), wname, SP(mSPi), MyI)
                                Else
                                    ' In this branch the elastoplastic spring gets DS.ProjectInfo
                                    ' as its project information instead of MyI.
                                    myCOMM = PAR_GEN_ELPL_FromSPRING(SP_NAME(i), wname, SP(mSPi), matST, SP_ADD(i), Estandard, MyU, MCS, MSS, MRS, MUS, tempSpace1, DS.ProjectInfo)
                                End If

                            Case 6 ' WALE SUPPORT
                                myCOMM = PAR_GEN_CELA_fromWaleSupport(SP_NAME(i), wname, SP(mSPi),
                                         MyI, MOD_WaleBeams.WaleSupports, P3.WaleSections, DS, P3)

                            Case 7 ' PILE SUPPORT
                                myCOMM = PAR_GEN_CELA_fromPileSupport(SP_NAME(i), wname, SP(mSPi),
                                         MyI, DS, MySoils, P3)

                            Case 8, 9, 10 ' SOIL REINFORCEMENT
                                ALFA = Abs(SP(mSPi).Angle)
                                myCOMM = PAR_GEN_WIRE_FromSoilReinforcement(SP_NAME(i), wname, SP(mSPi), matST, SP_ADD(i), ALFA, MyI, MySTRING, tempSpace1, DS, OptConsiderOutOfPlaneB, DS.UseCNmethodForSupportStiffness, P3, Estandard)

                        End Select
                        myTEXT = myTEXT & MySTRING
                        myTEXT = myTEXT & myCOMM

                    Next


                ' Only tieback, strut and slab codes write text here. Rakers, fixed ends, springs
                ' and wales have empty cases, and codes 7 to 10 match no case.
                Case -1


                    For i = 0 To NS1
                        MySTRING = ""
                        ' Clearing myCOMM for each support means an empty or unmatched case adds
                        ' nothing, rather than the previous support's text again.
                        myCOMM = ""
                        mSPx = SP(SP_I(i)).Index
                        m_ttype = SP(SP_I(i)).Type
                        mSPi = SP_I(i)
                        Select Case m_ttype
                            Case 0 ' TIEBACK

                                ' Tiebacks go to the truss generator with the Boolean argument set
                                ' to False.
                                myCOMM = PAR_GEN_TRUS_FromTieback(SP_NAME(i), SP(mSPi), P3.Tiebacks(mSPx),
                           MRS(P3.Tiebacks(mSPx).RebarMatIndex), False, SP_ADD(i), MyU, MyI, MySTRING, tempSpace1, OptConsiderOutOfPlaneB)

                            Case 1 ' STRUT
                                ' Section type 0 goes to the steel truss generator, and every
                                ' other section type goes to the hydraulic one with MSS(0). In
                                ' both cases the Boolean argument is the negation of AllowTension.
                                If SP(mSPi).StrutSectionType = 0 Then
                                    If SP(mSPi).AllowTension = False Then
                                        myCOMM = PAR_GEN_TRUS(SP_NAME(i), SP(mSPi),
                                    P3.Struts(mSPx), MSS(P3.Struts(mSPx).SteelMatIndex), True, SP_ADD(i), MyU, MyI, MySTRING, tempSpace1, OptConsiderOutOfPlaneB)
                                    Else
                                        myCOMM = PAR_GEN_TRUS(SP_NAME(i), SP(mSPi),
                                    P3.Struts(mSPx), MSS(P3.Struts(mSPx).SteelMatIndex), False, SP_ADD(i), MyU, MyI, MySTRING, tempSpace1, OptConsiderOutOfPlaneB)
                                    End If
                                Else
                                    If SP(mSPi).AllowTension = False Then
                                        myCOMM = PAR_GEN_TRUS_HYD(SP_NAME(i), SP(mSPi),
                                   P3.HydraulicStruts(mSPx), MSS(0), True, SP_ADD(i), MyU, MyI, MySTRING, tempSpace1, OptConsiderOutOfPlaneB, P3)
                                    Else
                                        myCOMM = PAR_GEN_TRUS_HYD(SP_NAME(i), SP(mSPi),
                                   P3.HydraulicStruts(mSPx), MSS(0), False, SP_ADD(i), MyU, MyI, MySTRING, tempSpace1, OptConsiderOutOfPlaneB, P3)
                                    End If

                                End If

                            Case 2 ' RAKER

                            Case 3 ' SLAB
                                ' A slab with Ixx equal to 0 passes True as the myCOMMENT_DEEP
                                ' argument to PAR_GEN_SLAB, and any other Ixx passes False.
                                If P3.Slabs(mSPx).Ixx = 0 Then
                                    myCOMMENT_DEEP = True
                                Else
                                    myCOMMENT_DEEP = False
                                End If
                                ' uBottom is created on first use with one slot per IsActive
                                ' entry. It is then filled stage by stage before PAR_GEN_SLAB
                                ' runs, so the generator sees the computed values.
                                If IsNothing(SP(mSPi).uBottom) Then
                                    ReDim SP(mSPi).uBottom(SP(mSPi).IsActive.GetUpperBound(0))
                                End If
                                ' The loop stops at the smaller of the IsActive upper bound and
                                ' DS.GetNumberOfStages(). For example, an upper bound of 5 and 3
                                ' stages fill indices 0 to 3.
                                For j = 0 To Min(SP(mSPi).IsActive.GetUpperBound(0), DS.GetNumberOfStages())
                                    ' water...
                                    SP(mSPi).uBottom(j) = MODwater.Slab_CalculateUbottom(j, SP(mSPi), DS, P3)
                                Next

                                ' The concrete modulus comes from P3.Concrete at the same
                                ' ConcMatIndex used for the material name, so the name and E
                                ' always refer to one entry.
                                myCOMM = PAR_GEN_SLAB(SP_NAME(i), SP(mSPi),
                            P3.Slabs(mSPx), SP_ADD(i), myCOMMENT_DEEP, MCS(P3.Slabs(mSPx).ConcMatIndex), P3.Concrete(P3.Slabs(mSPx).ConcMatIndex).E, MyU, MyI, MySTRING, tempSpace1, DS, MySoils, P3)

                            Case 4 ' FIXED END


                            Case 5 ' SPRING TYPE


                            Case 6 ' WALE SUPPORT

                        End Select
                        myTEXT = myTEXT & MySTRING
                        myTEXT = myTEXT & myCOMM
                    Next


            End Select

        Catch ex As Exception
            ' A bare Throw passes the original exception on with its stack trace kept.
            Throw
        End Try

        ' Returns the accumulated text. It is empty when there are no supports.
        Return myTEXT

    End Function

End Module
End Namespace
