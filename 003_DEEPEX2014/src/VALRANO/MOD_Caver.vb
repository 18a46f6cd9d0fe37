' Declares six entry points of the native pwd.dll and, in CaverConcrete, turns demands on concrete
' slab sections into stress ratios. The two load-checking methods and
' SlabAllowableMoments_STRChecks first ask the envelope helpers for base capacities at zero axial
' force or zero moment. For each point or load they then call the helpers again at the actual
' force when it is nonzero, pick the capacity matching the demand's sign, and keep the largest
' demand-to-capacity ratio. DetermineSlabSupportRatios instead reduces ratios computed elsewhere
' to one support's results. Results go back through the arrays and objects passed in, and most
' helper exceptions are swallowed or replaced by zero capacities or a ratio of 100.
Imports System.Runtime.InteropServices

Namespace DEEPEX2014
Module MOD_Caver
    Public UseCaverEXE As Boolean = True
    ''' <summary>
    ''' Every import uses ANSI marshaling and keeps the last Win32 error. Parameters marked
    ''' VBByRefStr are passed so that the native side can change the caller's string in place.
    ''' </summary>
    <DllImport("pwd.dll", CharSet:=CharSet.Ansi, setlasterror:=True)>
    Public Sub GETPW(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef password As String)
    End Sub
    <DllImport("pwd.dll", CharSet:=CharSet.Ansi, setlasterror:=True)>
    Public Sub SETPARENT(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef password As String)
    End Sub
    <DllImport("pwd.dll", CharSet:=CharSet.Ansi, setlasterror:=True)>
    Public Sub SETRELEASE(release As Integer)

    End Sub
    <DllImport("pwd.dll", CharSet:=CharSet.Ansi, setlasterror:=True)>
    Public Sub CHECKDEEPXCAV(prog As Integer)
    End Sub
    <DllImport("pwd.dll", CharSet:=CharSet.Ansi, setlasterror:=True)>
    Public Sub GETERROR(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef password As String)
    End Sub
    <DllImport("pwd.dll", CharSet:=CharSet.Ansi, setlasterror:=True)>
    Public Sub SHOWDIALOGPW(release As Integer)
    End Sub

    Public CaverTempFilesDirectory As String

    ''' <summary>
    ''' Holds no fields, so each call works only on its arguments. Results go into the ByRef arrays
    ''' and objects the caller passes in.
    ''' </summary>
    Public Class CaverConcrete
        ''' <summary>
        ''' STRV, CAPV and MCAPU are indexed 3 to 8, so they need at least nine rows, and STRratECC
        ''' needs as many rows as STRatHOR. Rows 3 to 5 form the left outside strip and rows 6 to 8
        ''' the right one, with column 0 read throughout.
        ''' </summary>
        Public Sub DetermineSlabSupportRatios(ByRef SP As Support, ByRef iST As Integer, ByRef STRatHOR() As Double, ByRef STRratECC(,) As Double, ByRef STRV(,) As Double, ByRef CAPV(,) As Double, ByRef MCAPU() As Double, ByRef PCAPU() As Double)
            Dim iLayers As Integer
            Dim tmpout As Double
            Dim MaxLeftQuad As Double
            Dim MaxRightQuad As Double
            If SP.IsActive(iST) Then
                Dim STRratQUAD As Double = 0.0R
                ' The overall ratio is the largest of each layer's horizontal ratio, its eccentric
                ' ratio and the vertical ratios of rows 3 to 8. tmpout starts at 0, so ratios that
                ' are all negative give 0.
                For iLayers = 0 To STRatHOR.GetUpperBound(0)
                    STRratQUAD = Math.Max(STRatHOR(iLayers), STRratECC(iLayers, 0))
                    tmpout = Math.Max(STRratQUAD, tmpout)
                Next
                For iLayers = 3 To 8
                    tmpout = Math.Max(STRV(iLayers, 0), tmpout)
                Next
                'now find stress ratio for left outside strip
                Dim MaxSTRrat As Double
                Dim CapForce As Double
                Dim MINMcap As Double
                iLayers = 3
                ' The strip's capacity force comes from the row with the highest vertical ratio.
                ' Because the test is strict, a tie keeps the earlier row. For example, ratios
                ' 0.4, 0.7, 0.7 for rows 3 to 5 take CAPV(4, 0).
                MaxSTRrat = STRV(iLayers, 0)
                CapForce = CAPV(iLayers, 0)
                MINMcap = Math.Abs(MCAPU(iLayers))
                For iLayers = 3 To 5
                    If STRV(iLayers, 0) > MaxSTRrat Then
                        MaxSTRrat = STRV(iLayers, 0)
                        CapForce = CAPV(iLayers, 0)
                    End If
                    ' The strip's moment capacity is the smallest absolute value, whatever its
                    ' sign. For example, MCAPU rows 3 to 5 of -50, 40 and 60 give 40.
                    MINMcap = Math.Min(MINMcap, Math.Abs(MCAPU(iLayers)))
                Next
                SP.VultL(iST) = CapForce
                'now find stress ratio for right outside strip
                iLayers = 6
                MaxSTRrat = STRV(iLayers, 0)
                CapForce = CAPV(iLayers, 0)
                Dim MINMcapR As Double
                MINMcapR = Math.Abs(MCAPU(iLayers))
                For iLayers = 6 To 8
                    If STRV(iLayers, 0) > MaxSTRrat Then
                        MaxSTRrat = STRV(iLayers, 0)
                        CapForce = CAPV(iLayers, 0)
                    End If
                    MINMcapR = Math.Min(MINMcapR, Math.Abs(MCAPU(iLayers)))
                Next
                SP.VultR(iST) = CapForce
                ' The top ultimate moment is the weaker of the two strips. If the left strip gives
                ' 40 and rows 6 to 8 hold 80, -30 and 90, the right strip gives 30 and MxULTtop
                ' becomes 30.
                SP.MxULTtop(iST) = Math.Min(MINMcapR, MINMcap)
                MaxLeftQuad = MINMcap
                MaxRightQuad = MINMcapR
            Else
                ' On an inactive support only the stress check is reset to 0. VultL, VultR and
                ' MxULTtop keep whatever they held before.
                tmpout = 0.0R
            End If
            SP.StressCheckSTR(iST) = tmpout
        End Sub
        ''' <summary>
        ''' FX and MX give one axial force and one moment per point. MxULT, Pult and STRrat must be
        ''' at least as long as FX, because each point writes its capacities and its ratio at the
        ''' same index.
        ''' </summary>
        Public Sub UltimateMoments_STRChecksStageMultiplePoints(ByRef MySLB As ConcreteSection, ByRef UseCombinedMethodB As Boolean, ByRef FX() As Double, ByRef MX() As Double, ByRef MxULT() As Double, ByRef Pult() As Double, ByRef STRrat() As Double)
            Dim iLayers As Integer
            Dim FinalBMCap As Double
            Dim MCap As Double
            Dim CapPX As Double
            Dim CapNX As Double
            Dim MCapNEG As Double
            Dim MyAlternateMethodRat As Double
            Dim STRrat1 As Double
            Dim AllowableMxNEG As Double
            Dim AllowableMxPOS As Double
            Dim BASEPX As Double
            Dim BASEMX As Double
            Dim BASEPXPOS As Double
            Dim BASEPXNEG As Double
            Dim BASEMXPOS As Double
            Dim BASEMXNEG As Double
            Try
                ' The base capacities are computed once at zero force. If a call throws, the
                ' variables keep their default of 0, and every point with zero load then records
                ' those values.
                DetermineAllowableAxialLoadFromEnvelope(MySLB, BASEPX, BASEMX, 0.0R, False)
            Catch ex As Exception
            End Try
            Try
                DetermineAllowableMomentsFromEnvelope(MySLB, AllowableMxPOS, AllowableMxNEG, 0.0R, True)
            Catch ex As Exception
            End Try
            Try
                ' look through the Fx values and look up in MxPOS, MxNEG tables based
                ' on the axial force, FX(ilayers)
                For iLayers = 0 To FX.GetUpperBound(0)
                    ' The base values are restored at the start of each point, so capacities
                    ' looked up for one point do not carry over into the next.
                    BASEMXPOS = AllowableMxPOS
                    BASEMXNEG = AllowableMxNEG
                    BASEPXPOS = BASEPX
                    BASEPXNEG = BASEMX
                    CapPX = Math.Abs(BASEPXNEG)
                    FinalBMCap = BASEMXPOS

                    MCapNEG = 0.0R
                    MyAlternateMethodRat = 0.0R
                    STRrat1 = 0.0R
                    ' A point with neither force nor moment keeps a ratio of 0 and records the
                    ' base capacities. Any nonzero component is enough to enter the check.
                    If Not FX(iLayers) = 0.0R Or Not MX(iLayers) = 0.0R Then
                        If Not UseCombinedMethodB Then
                            Try
                                ' The moment capacity is looked up at this point's axial force,
                                ' and the axial capacity at this point's moment. If a lookup
                                ' fails, that pair is set to 0.
                                DetermineAllowableMomentsFromEnvelope(MySLB, BASEMXPOS, BASEMXNEG, FX(iLayers), True)
                            Catch ex As Exception
                                BASEMXNEG = 0.0R
                                BASEMXPOS = 0.0R
                            End Try
                            Try
                                DetermineAllowableAxialLoadFromEnvelope(MySLB, BASEPXPOS, BASEPXNEG, MX(iLayers), True)
                            Catch ex As Exception
                                BASEPXPOS = 0.0R
                                BASEPXNEG = 0.0R
                            End Try
                            ' The sign of the demand picks which side of the envelope applies: a
                            ' nonnegative moment uses the positive capacity, and a nonnegative
                            ' force uses the absolute value of BASEPXNEG.
                            If MX(iLayers) >= 0.0R Then
                                FinalBMCap = BASEMXPOS
                            Else
                                FinalBMCap = BASEMXNEG
                            End If
                            If FX(iLayers) >= 0.0R Then
                                CapPX = Math.Abs(BASEPXNEG)
                            Else
                                CapPX = Math.Abs(BASEPXPOS)
                            End If
                            Try
                                Dim tmpratF As Double
                                Dim tmpratM As Double
                                ' The ratio is the worse of the axial and bending ratios. For
                                ' example, FX = 100 against CapPX = 400 gives 0.25 and MX = -30
                                ' against -60 gives 0.5, so the ratio is 0.5. A zero capacity
                                ' yields Infinity or NaN, because Double division does not throw.
                                tmpratF = Math.Abs(FX(iLayers) / CapPX)
                                tmpratM = Math.Abs(MX(iLayers) / FinalBMCap)
                                MyAlternateMethodRat = Math.Max(tmpratF, tmpratM)
                            Catch ex As Exception
                                MyAlternateMethodRat = 100
                            End Try
                        Else
                            ' note that this assume ABS(MX) mor or equal to zero because moments on both faces are in tension
                            DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(MySLB, CapPX, FinalBMCap, BASEPXPOS, BASEMXNEG, MX(iLayers), FX(iLayers), True)
                            Try
                                ' The combined method compares vector lengths. For example, FX =
                                ' 30 and MX = 40 give 50, and capacities of 60 and 80 give 100, so
                                ' the ratio is 0.5.
                                MyAlternateMethodRat = Math.Sqrt(MX(iLayers) ^ 2.0R + FX(iLayers) ^ 2.0R) / Math.Sqrt(CapPX ^ 2.0R + FinalBMCap ^ 2.0R)
                            Catch ex As Exception
                                MyAlternateMethodRat = 100
                            End Try

                        End If
                    End If
                    ' These writes happen for every point, skipped or not. An exception escaping
                    ' the inner code jumps to the outer Catch, which leaves this point and all
                    ' later points unwritten.
                    MxULT(iLayers) = FinalBMCap
                    Pult(iLayers) = CapPX
                    STRrat(iLayers) = MyAlternateMethodRat
                Next
            Catch ex As Exception
            End Try

        End Sub
        ''' <summary>
        ''' For each load, this method stores a pair of moment capacities found at that load's axial
        ''' force. The loop is bounded by MyBM, so MyL must be at least as long.
        ''' </summary>
        Public Sub SlabAllowableMoments_STRChecks(ByRef WSEC As ConcreteSection, ByRef MyL() As BeamLoad, ByRef MyBM() As Concrete_Check)
            Dim ilayers As Integer
            Dim MxNEGallowable As Double
            Dim MxPOSallowable As Double
            Try
                DetermineAllowableMomentsFromEnvelope(WSEC, MxNEGallowable, MxPOSallowable, 0.0R, True)
            Catch ex As Exception
            End Try
            Dim MxPOStmp As Double
            Dim MxNEGtmp As Double
            Try
                For ilayers = 0 To MyBM.GetUpperBound(0)
                    If MyL(ilayers).P = 0.0R Then
                        ' A zero axial load reuses the pair computed once before the loop. A
                        ' failed lookup stores 0 for both capacities.
                        MxPOStmp = MxPOSallowable
                        MxNEGtmp = MxNEGallowable
                    Else
                        Try
                            DetermineAllowableMomentsFromEnvelope(WSEC, MxNEGtmp, MxPOStmp, MyL(ilayers).P, True)
                        Catch ex As Exception
                            MxPOStmp = 0.0R
                            MxNEGtmp = 0.0R
                        End Try
                    End If
                    MyBM(ilayers).McapXtop = MxPOStmp
                    MyBM(ilayers).McapXbot = MxNEGtmp
                Next

            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' The loop runs over MyL, so BC needs at least as many entries. MyFS divides every
        ''' capacity used in the ratios. ResetChecksB decides whether this run replaces the stored
        ''' checks or only raises them.
        ''' </summary>
        Public Sub Slab_CombinedSTRChecks(ByRef SL As ConcreteSection, ByRef MyL() As BeamLoad, ByRef BC() As Concrete_Check, ByRef MyFS As Double, ByRef ResetChecksB As Boolean)
            Dim ilayers As Integer
            Dim miLayers As Integer
            Dim MxNEGallowable As Double
            Dim MxPOSallowable As Double
            Dim PXNEGallowable As Double
            Dim PXPOSallowable As Double
            Dim MxNEGtmp As Double
            Dim MxPOStmp As Double
            Dim PXNEGtmp As Double
            Dim PXPOStmp As Double
            Dim CapOUTpos As Double
            Dim CapOutNeg As Double
            Dim BMCap As Double
            Dim nCapBOT As Double
            Dim POSBASECapTOP As Double
            Dim POSBASECapBOT As Double
            Dim NEGBASECapTOP As Double
            Dim NEGBASECapBOT As Double
            Dim CapOUT As Double
            Dim MyMomentCapacity As Double
            Dim tmpcap As Double
            Dim STRrat1 As Double
            Dim STRrat2 As Double
            Dim STRrat3 As Double
            Dim StrainLimitRatio As Double
            Dim MyAxialLoad As Double
            Dim MyMomentInStrainCheck As Double
            Try
                DetermineAllowableAxialLoadFromEnvelope(SL, PXPOSallowable, PXNEGallowable, 0.0R, False)
            Catch ex As Exception
            End Try

            Try
                DetermineAllowableMomentsFromEnvelope(SL, MxPOSallowable, MxNEGallowable, 0.0R, True)
            Catch ex As Exception
            End Try
            miLayers = MyL.GetUpperBound(0)
            Try
                For ilayers = 0 To miLayers
                    MyAxialLoad = MyL(ilayers).P
                    MyMomentInStrainCheck = MyL(ilayers).Mx
                    StrainLimitRatio = 0.0R
                    MxNEGtmp = MxNEGallowable
                    MxPOStmp = MxPOSallowable
                    PXPOStmp = PXPOSallowable
                    PXNEGtmp = PXNEGallowable
                    BMCap = MxPOSallowable
                    nCapBOT = MxNEGallowable
                    CapOUTpos = PXPOSallowable
                    CapOutNeg = PXNEGallowable
                    ' With zero axial force, or with nonzero force but zero moment, the base
                    ' capacities are kept. Only loads with both components nonzero get capacities
                    ' looked up at their own values.
                    If MyAxialLoad = 0.0R Then
                    Else
                        If Not MyMomentInStrainCheck = 0.0R Then
                            Try
                                DetermineAllowableMomentsFromEnvelope(SL, MxPOStmp, MxNEGtmp, MyAxialLoad, False)
                            Catch ex As Exception
                                MxNEGtmp = 0.0R
                                MxPOStmp = 0.0R
                            End Try
                            Try
                                DetermineAllowableAxialLoadFromEnvelope(SL, PXPOStmp, PXNEGtmp, MyMomentInStrainCheck, False)
                            Catch ex As Exception
                                PXPOStmp = 0.0R
                                PXNEGtmp = 0.0R
                            End Try
                            Try
                                ' This call receives CapOUTpos, BMCap, CapOutNeg and nCapBOT,
                                ' whose base values were set above. If it throws, those base
                                ' values remain.
                                DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(SL, CapOUTpos, BMCap, CapOutNeg, nCapBOT, MyMomentInStrainCheck, MyAxialLoad, False)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    ' These copies are the values that the factor and the ratio checks below act
                    ' on.
                    POSBASECapTOP = PXPOStmp
                    POSBASECapBOT = PXNEGtmp
                    NEGBASECapTOP = MxPOStmp
                    NEGBASECapBOT = MxNEGtmp
                    CapOUT = CapOUTpos
                    MyMomentCapacity = BMCap
                    ' For a pure moment, the combined check uses only the bending capacity on the
                    ' loaded face. Setting CapOUT to 0 leaves the moment capacity alone in the
                    ' denominator.
                    If MyAxialLoad = 0.0R Then
                        CapOUT = 0.0R
                        If MyMomentInStrainCheck >= 0.0R Then
                            MyMomentCapacity = Math.Abs(MxPOStmp)
                        Else
                            MyMomentCapacity = Math.Abs(MxNEGtmp)
                        End If
                    End If
                    ' The copies below and CapOUTpos are multiplied by 1 / MyFS. For example,
                    ' MyFS = 1.5 turns a capacity of 300 into 200. A MyFS of 0 gives Infinity
                    ' without an exception.
                    If Not MyFS = 1.0R Then
                        tmpcap = 1.0R / MyFS
                        POSBASECapTOP *= tmpcap
                        POSBASECapBOT *= tmpcap
                        NEGBASECapTOP *= tmpcap
                        NEGBASECapBOT *= tmpcap
                        CapOUT *= tmpcap
                        MyMomentCapacity *= tmpcap
                        CapOUTpos *= tmpcap
                    End If
                    Try
                        If MyAxialLoad >= 0.0R Then
                            ' A non-negative load is checked against CapOUTpos, a negative one
                            ' against POSBASECapBOT, both factored. The ratio keeps the load's
                            ' sign, so a negative result adds nothing to a maximum that starts
                            ' at zero.
                            STRrat1 = MyAxialLoad / CapOUTpos
                            BC(ilayers).Pcap = CapOUTpos
                        Else
                            STRrat1 = MyAxialLoad / POSBASECapBOT
                            BC(ilayers).Pcap = POSBASECapBOT
                        End If
                    Catch ex As Exception
                        STRrat1 = 100
                    End Try
                    StrainLimitRatio = Math.Max(StrainLimitRatio, STRrat1)
                    Try
                        ' The moment ratio is taken against the capacity of the face matching the
                        ' moment's sign. A zero capacity is given a ratio of 100 here, instead of
                        ' an infinite value.
                        If MyMomentInStrainCheck >= 0.0R Then
                            If Not NEGBASECapTOP = 0.0R Then
                                STRrat2 = Math.Abs(MyMomentInStrainCheck / NEGBASECapTOP)
                            Else
                                STRrat2 = 100
                            End If
                        Else
                            If Not NEGBASECapBOT = 0.0R Then
                                STRrat2 = Math.Abs(MyMomentInStrainCheck / NEGBASECapBOT)
                            Else
                                STRrat2 = 100
                            End If
                        End If
                    Catch ex As Exception
                        STRrat2 = 100
                    End Try
                    ' A load against zero axial capacity makes STRrat1 infinite. That infinity is
                    ' replaced by the moment ratio only when the moment ratio is at least 1. For
                    ' example, an STRrat2 of 0.4 leaves the check infinite, while 2.0 replaces it
                    ' with 2.0.
                    If Double.IsInfinity(StrainLimitRatio) Then
                        If STRrat2 >= 1.0R Then
                            StrainLimitRatio = STRrat2
                        End If
                    Else
                        StrainLimitRatio = Math.Max(StrainLimitRatio, STRrat2)
                    End If
                    'Please note: the demand stress ratio should be SQRT (Mx^2 + Px^2) / (ax^2 + bmcap^2)!!!!!'
                    Try
                        ' For example, P = 30 and M = 40 against CapOUT = 60 and a moment capacity
                        ' of 80 give 50 / 100 = 0.5. For a pure moment of 30 against 60, the ratio
                        ' is 0.5.
                        STRrat3 = Math.Sqrt(MyAxialLoad ^ 2.0R + MyMomentInStrainCheck ^ 2.0R) / Math.Sqrt(CapOUT ^ 2.0R + MyMomentCapacity ^ 2.0R)
                    Catch ex As Exception
                        STRrat3 = 100
                    End Try
                    StrainLimitRatio = Math.Max(StrainLimitRatio, STRrat3)
                    ' With ResetChecksB off, the stored check keeps the maximum over every call.
                    ' This lets several load sets build one envelope: a stored 0.8 and a new 0.6
                    ' leave 0.8.
                    If ResetChecksB Then
                        BC(ilayers).StressCheck = StrainLimitRatio
                    Else
                        BC(ilayers).StressCheck = Math.Max(StrainLimitRatio, BC(ilayers).StressCheck)
                    End If
                Next
            Catch ex As Exception
            End Try
        End Sub
    End Class
End Module
End Namespace
