' Copies results of a nonlinear wall analysis, read from XML node lists, into the program's
' wall-result, support and staging objects, and declares plain records used elsewhere in the
' module. Each support reader walks child nodes by local name. An "info" block's "group" text is
' looked up in the group table that PAR_DET_SUPPORTS builds, giving a support index, and the next
' "result_body" goes to a per-support reader that fills one array slot per "step". Soil-spring
' values are instead placed by matching each entry's "z" against the wall's elevation list. Forces
' are multiplied by an S value and signed by support type, and the thrust reader also derives
' per-stage ratios, using 100 when a divisor is not positive.
Imports System.Data.SqlTypes.SqlString
Imports Clipper2Lib
Imports System.Xml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports System.Data.SqlClient
Imports MathNet.Numerics.Statistics.Mcmc

Namespace DEEPEX2014
Partial Module MOD_PARATIE
#Region "Class & Structure"

    Partial Public Class NLxmlResultReader
        Public Shared Function ReadSoilSprings(ByRef wl As XmlNodeList, ByRef wres As MOD_WallResults.WallResults, ByRef IsLeft As Boolean, ByRef MyN As Integer) As Boolean
            Dim Zlist As List(Of Double) = wres.GetELevationList()
            Dim x2 As Integer = Zlist.Count - 1
            Dim y2 As Integer
            Dim Sw As Double = wres.S
            Dim Value As Double
            For Each rn As XmlNode In wl
                Select Case rn.LocalName
                    Case "entry"
                        For Each k2 As XmlNode In rn.ChildNodes
                            Select Case k2.LocalName
                                Case "z"
                                    Value = CDbl(k2.InnerText)
                                    ' IndexOf compares Doubles exactly, so the parsed z text must
                                    ' equal a listed elevation exactly to find its row.
                                    y2 = Zlist.IndexOf(Value)
                                ' Force children are matched here so they fall into no other
                                ' branch, but nothing is stored from them.
                                Case "force"
                                Case "sigma-h"
                                    Value = CDbl(k2.InnerText)
                                    If IsLeft Then
                                        wres.SpLI(y2).R(MyN) = Value
                                        wres.SpLJ(y2).R(MyN) = Value
                                    Else
                                        wres.SpRI(y2).R(MyN) = Value
                                        wres.SpRJ(y2).R(MyN) = Value
                                    End If
                                Case "sigma-v"
                                    Value = CDbl(k2.InnerText)
                                    If IsLeft Then
                                        ' Vertical stress is kept in the stage matrix and also on
                                        ' both spring records of the row, so either view can be
                                        ' read later.
                                        wres.SvL(y2, MyN) = Value
                                        wres.SpLI(y2).Sv(MyN) = Value
                                        wres.SpLJ(y2).Sv(MyN) = Value
                                    Else
                                        wres.SvR(y2, MyN) = Value
                                        wres.SpRI(y2).Sv(MyN) = Value
                                        wres.SpRJ(y2).Sv(MyN) = Value
                                    End If
                                Case "pore"
                                    Value = CDbl(k2.InnerText)
                                    If IsLeft Then
                                        wres.WpresL(y2, MyN) = Value
                                        ' Total vertical stress is the vertical value already
                                        ' stored for this row and stage plus the pore value. For
                                        ' example, sigma-v 80 and pore 20 give 100. The sum relies
                                        ' on "sigma-v" appearing before "pore" inside the same
                                        ' entry.
                                        wres.SvTL(y2, MyN) = wres.SvL(y2, MyN) + Value
                                    Else
                                        wres.WpresR(y2, MyN) = Value
                                        wres.SvTR(y2, MyN) = wres.SvR(y2, MyN) + Value
                                    End If
                                ' The ustar value is parsed, but both branches are empty, so it is
                                ' not kept anywhere.
                                Case "ustar"
                                    Value = CDbl(k2.InnerText)
                                    If IsLeft Then
                                    Else
                                    End If

                                ' The su-a and su-p values are copied unchanged into Tshear_A and
                                ' Tshear_P on both spring records of the row.
                                Case "su-a"
                                    Value = CDbl(k2.InnerText)
                                    If IsLeft Then
                                        wres.SpLI(y2).Tshear_A(MyN) = Value
                                        wres.SpLJ(y2).Tshear_A(MyN) = Value
                                    Else
                                        wres.SpRI(y2).Tshear_A(MyN) = Value
                                        wres.SpRJ(y2).Tshear_A(MyN) = Value
                                    End If
                                Case "su-p"
                                    Value = CDbl(k2.InnerText)
                                    If IsLeft Then
                                        wres.SpLI(y2).Tshear_P(MyN) = Value
                                        wres.SpLJ(y2).Tshear_P(MyN) = Value
                                    Else
                                        wres.SpRI(y2).Tshear_P(MyN) = Value
                                        wres.SpRJ(y2).Tshear_P(MyN) = Value
                                    End If
                                Case Else
                            End Select
                        Next
                End Select
            Next
            Return True
        End Function


        'read elements 
        Public Shared Function ReadWireResults(ByRef wl As XmlNodeList, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer)
            ' Maps each result group to its support, then hands that group's result body to
            ' ReadWireSupportResult. It returns False when the group table cannot be built or
            ' holds no groups, and True after the whole list has been read.
            Dim supp_group As String() = Nothing
            Dim supp_index As Integer() = Nothing
            Dim stage_ini As Integer() = Nothing
            Dim stage_end As Integer() = Nothing
            Dim num_ELs As Integer = -1
            Dim k As Integer = -1
            Dim Value As Double
            ' The stage count goes to PAR_DET_SUPPORTS, which uses it while filling the group,
            ' index and stage arrays passed ByRef.
            Dim maxstageNumber As Integer = DS.GetNumberOfStages()
            Try
                ' An exception here, or an empty group array whose upper bound is -1, makes the
                ' function return False before any XML is read.
                PAR_DET_SUPPORTS(DS.Supports, Windex, supp_group, supp_index, stage_ini, stage_end, maxstageNumber)
                num_ELs = supp_group.GetUpperBound(0)
            Catch ex As Exception
                num_ELs = -1
            End Try
            If num_ELs < 0 Then Return False

            Dim spIndex As Integer = -1
            Dim STR As String = "SPL_"
            If Windex = 1 Then STR = "SPR_"

            ' An "info" node must come before its "result_body", because spIndex is only set from
            ' the info's group. The group text must match an entry of supp_group exactly,
            ' including case.
            For Each rn As XmlNode In wl
                Select Case rn.LocalName
                    Case "info"
                        For Each k2 As XmlNode In rn.ChildNodes
                            Select Case k2.LocalName
                                Case "group"
                                    Dim m As String = k2.InnerText
                                    Dim jj As Integer = Array.IndexOf(supp_group, m)
                                    ' Exit For stops at the first "group" child, so any later
                                    ' children of the info block are not examined.
                                    spIndex = supp_index(jj)
                                    Exit For
                            End Select
                        Next
                    Case "result_body"
                        ' The body's entries go to the support picked by the most recent info
                        ' block. Several info/result_body pairs in one list fill several supports
                        ' in turn.
                        ReadWireSupportResult(rn.ChildNodes, DS.Supports(spIndex))
                End Select
            Next
            Return True
        End Function
        ''' <summary>
        ''' n starts at -1, and each "step" child advances it, so the first step writes slot 0. Each
        ''' entry needs its "step" before its "force". SP's Fx, FxST and FxEND arrays need a slot
        ''' for every step in the body.
        ''' </summary>
        Public Shared Sub ReadWireSupportResult(ByRef wl As XmlNodeList, ByRef SP As MOD_Supports.Support)
            Dim Value As Double
            Dim n As Integer = -1
            For Each rn As XmlNode In wl
                Select Case rn.LocalName
                    Case "entry"
                        For Each k2 As XmlNode In rn.ChildNodes
                            Select Case k2.LocalName
                                Case "step"
                                    n = n + 1
                                Case "force"
                                    Value = CDbl(k2.InnerText)
                                    ' The raw force is scaled by the support's S, and the sign and
                                    ' length correction below are then applied in place.
                                    SP.Fx(n) = Value * SP.S
                                    Select Case SP.Type
                                        ' For these types the multiplication by 1 keeps the scaled
                                        ' value as it is.
                                        Case MOD_Supports.S_TYPES.AH, MOD_Supports.S_TYPES.Spring, MOD_Supports.S_TYPES.RotSpring, MOD_Supports.S_TYPES.Fixed
                                            SP.Fx(n) *= 1
                                        Case MOD_Supports.S_TYPES.AHline
                                            SP.Fx(n) *= -1
                                        Case MOD_Supports.S_TYPES.Pline
                                            SP.Fx(n) *= -1
                                        Case MOD_Supports.S_TYPES.Uline
                                            SP.Fx(n) *= -1
                                        ' A wire force is negated and, unless UseElastoPlastic is
                                        ' set, divided by the absolute cosine of Angle in degrees.
                                        ' For example, a raw value of 5 with S 2 at 60 degrees
                                        ' gives -10, then -10 / 0.5 = -20.
                                        Case MOD_Supports.S_TYPES.Wire
                                            SP.Fx(n) *= -1
                                            If SP.UseElastoPlastic = False Then
                                                ' When the cosine is exactly zero the division is
                                                ' skipped and the negated value is kept.
                                                If Math.Cos(SP.Angle * Math.PI / 180) = 0 Then
                                                Else
                                                    SP.Fx(n) *= 1 / Math.Abs(Math.Cos(SP.Angle * Math.PI / 180))
                                                End If
                                            End If
                                        ' Brace forces get the same negation and cosine division
                                        ' as wires, but always, whatever UseElastoPlastic holds.
                                        Case MOD_Supports.S_TYPES.Brace
                                            SP.Fx(n) *= -1
                                            If Math.Cos(SP.Angle * Math.PI / 180) = 0 Then
                                            Else
                                                SP.Fx(n) *= 1 / Math.Abs(Math.Cos(SP.Angle * Math.PI / 180))
                                            End If
                                    End Select
                                    ' The start force takes the final signed value, and the end
                                    ' force is set to zero for every support read by this routine.
                                    SP.FxST(n) = SP.Fx(n)
                                    SP.FxEND(n) = 0
                            End Select
                        Next
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Uses the same group-to-support mapping as ReadWireResults but passes -1 as the wall
        ''' index to PAR_DET_SUPPORTS. num_ELs keeps the Integer default of 0 unless that call
        ''' throws, so only an exception makes this return False.
        ''' </summary>
        Public Shared Function ReadTrusResults(ByRef wl As XmlNodeList, ByRef DS As MOD_DesignSectionClass.DesignSection) As Boolean
            Dim supp_group As String() = Nothing
            Dim supp_index As Integer() = Nothing
            Dim stage_ini As Integer() = Nothing
            Dim stage_end As Integer() = Nothing
            Dim num_ELs As Integer
            Dim maxstageNumber As Integer = DS.GetNumberOfStages()
            Try
                PAR_DET_SUPPORTS(DS.Supports, -1, supp_group, supp_index, stage_ini, stage_end, maxstageNumber)
            Catch ex As Exception
                num_ELs = -1
            End Try
            If num_ELs < 0 Then Return False

            Dim spIndex As Integer = -1
            Dim STR As String = "SPB_"

            For Each rn As XmlNode In wl
                Select Case rn.LocalName
                    Case "info"
                        For Each k2 As XmlNode In rn.ChildNodes
                            Select Case k2.LocalName
                                Case "group"
                                    Dim m As String = k2.InnerText
                                    Dim jj As Integer = Array.IndexOf(supp_group, m)
                                    spIndex = supp_index(jj)
                                    Exit For
                            End Select
                        Next
                    Case "result_body"
                        ' Each result body is decoded by ReadTrusSupportResult for the support
                        ' named in the preceding info block.
                        ReadTrusSupportResult(rn.ChildNodes, DS.Supports(spIndex))
                End Select
            Next
            Return True
        End Function
        ''' <summary>
        ''' Steps are counted as in ReadWireSupportResult, so each "step" must come before the
        ''' "force" it belongs to. Each force gives start and end values whose relative sign depends
        ''' on the support type.
        ''' </summary>
        Public Shared Sub ReadTrusSupportResult(ByRef wl As XmlNodeList, ByRef SP As MOD_Supports.Support)
            Dim Value As Double
            Dim n As Integer = -1
            For Each rn As XmlNode In wl
                Select Case rn.LocalName
                    Case "entry"
                        For Each k2 As XmlNode In rn.ChildNodes
                            Select Case k2.LocalName
                                Case "step"
                                    n = n + 1
                                Case "force"
                                    Value = CDbl(k2.InnerText)
                                    SP.Fx(n) = Value * SP.S
                                    ' By default sgn is 1 and endSgn is -1. AH, Spring, RotSpring
                                    ' and Fixed use 1 and 1. AHline and Uline use -1 and -1.
                                    Dim sgn As Double = 1
                                    Dim endSgn As Integer = -1
                                    Select Case SP.Type
                                        Case MOD_Supports.S_TYPES.AH, MOD_Supports.S_TYPES.Spring, MOD_Supports.S_TYPES.RotSpring, MOD_Supports.S_TYPES.Fixed
                                            sgn = 1
                                            endSgn = 1
                                        Case MOD_Supports.S_TYPES.AHline
                                            sgn = -1
                                        Case MOD_Supports.S_TYPES.Uline
                                            sgn = -1
                                    End Select
                                    SP.Fx(n) = sgn * Value * SP.S
                                    ' For example, a raw 3 with S 2 gives Fx -6 and FxEND 6 for
                                    ' AHline. For a type not listed above it gives Fx 6 and FxEND
                                    ' -6, so the end carries the opposite sign of the start.
                                    SP.FxEND(n) = endSgn * SP.Fx(n)
                                    SP.FxST(n) = SP.Fx(n)
                            End Select
                        Next
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Reads effective, minimum and maximum thrusts per stage for wall Windex and stores them
        ''' on that wall's staging records, then recomputes FS_Active and ToeFS_Mob for every stage.
        ''' The group name decides the side, and each stage's DR_Side decides which staging field a
        ''' side's thrust fills.
        ''' </summary>
        Public Shared Sub ReadThrustResultsAll(ByRef wl As XmlNodeList, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer)
            Dim DrSide As Integer
            Dim IsLeft As Boolean = True
            Dim Value As Double
            For Each rn As XmlNode In wl
                Select Case rn.LocalName
                    Case "info"
                        For Each k2 As XmlNode In rn.ChildNodes
                            Select Case k2.LocalName
                                Case "group"
                                    Dim m As String = k2.InnerText
                                    ' Any capital "R" in the group name marks the right side.
                                    ' IsLeft is never set back to True, so once it turns False it
                                    ' stays False for the rest of this call.
                                    If m.Contains("R") Then IsLeft = False
                                    Exit For
                            End Select
                        Next
                    Case "result_body"
                        ' n restarts at -1 for each result body, so each body's steps index
                        ' staging stages from 0.
                        Dim n As Integer = -1
                        ' Thrusts are scaled by the wall's S before being stored.
                        Dim Sw As Double = DS.MyWall(Windex).S()
                        For Each en As XmlNode In rn.ChildNodes
                            Select Case en.LocalName
                                Case "entry"
                                    For Each k2 As XmlNode In en.ChildNodes
                                        Select Case k2.LocalName
                                            Case "step"
                                                n = n + 1
                                                ' DrSide is read per step, so each stage can assign
                                                ' left and right thrusts differently.
                                                DrSide = DS.Staging(Windex).S(n).DR_Side
                                            Case "true_effective_thrust"
                                                Value = CDbl(k2.InnerText)
                                                Value *= Sw
                                                ' When DrSide is zero or negative, the left thrust
                                                ' goes to FS_Active_TRUE and the right thrust to
                                                ' ToeFSmob_Fdr. A positive DrSide swaps the two
                                                ' sides.
                                                Select Case DrSide
                                                    Case Is <= 0
                                                        If IsLeft Then
                                                            DS.Staging(Windex).S(n).FS_Active_TRUE = Value
                                                        Else
                                                            DS.Staging(Windex).S(n).ToeFSmob_Fdr = Value
                                                        End If
                                                    Case Else
                                                        If Not IsLeft Then
                                                            DS.Staging(Windex).S(n).FS_Active_TRUE = Value
                                                        Else
                                                            DS.Staging(Windex).S(n).ToeFSmob_Fdr = Value
                                                        End If
                                                End Select
                                            ' Pore-pressure thrust entries are matched but not
                                            ' stored.
                                            Case "pore_pressure_thrust"
                                            ' The minimum thrust is stored only for the side whose
                                            ' effective thrust went into FS_Active_TRUE. That
                                            ' keeps the ratio computed below on a single side.
                                            Case "minimum_allowable_thrust"
                                                Value = CDbl(k2.InnerText)
                                                Value *= Sw
                                                Select Case DrSide
                                                    Case Is <= 0
                                                        If IsLeft Then DS.Staging(Windex).S(n).FS_Active_Theory = Value
                                                    Case Else
                                                        If Not IsLeft Then DS.Staging(Windex).S(n).FS_Active_Theory = Value
                                                End Select
                                            ' The maximum thrust is stored only for the side whose
                                            ' effective thrust went into ToeFSmob_Fdr.
                                            Case "maximum_allowable_thrust"
                                                Value = CDbl(k2.InnerText)
                                                Value *= Sw
                                                Select Case DrSide
                                                    Case Is <= 0
                                                        If Not IsLeft Then DS.Staging(Windex).S(n).ToeFSmob_Fres = Value
                                                    Case Else
                                                        If IsLeft Then DS.Staging(Windex).S(n).ToeFSmob_Fres = Value
                                                End Select
                                        End Select
                                    Next
                            End Select
                        Next
                End Select
            Next
            ' The loop runs from 0 to nStages inclusive, so staging S must have nStages + 1
            ' elements. The ratios are rebuilt on every call from whatever the staging fields
            ' hold, including values stored by earlier calls.
            Dim nStages As Integer = DS.GetNumberOfStages()
            For i As Integer = 0 To nStages
                If DS.Staging(Windex).S(i).AnyWallIsActive Then
                    If DS.Staging(Windex).S(i).FS_Active_Theory > 0 Then
                        ' For example, FS_Active_TRUE 120 over FS_Active_Theory 100 gives
                        ' FS_Active 1.2. A theory value of zero or below gives 100 instead.
                        DS.Staging(Windex).S(i).FS_Active = DS.Staging(Windex).S(i).FS_Active_TRUE / DS.Staging(Windex).S(i).FS_Active_Theory
                    Else
                        DS.Staging(Windex).S(i).FS_Active = 100
                    End If
                    If DS.Staging(Windex).S(i).ToeFSmob_Fdr > 0 Then
                        ' For example, ToeFSmob_Fres 300 over ToeFSmob_Fdr 150 gives ToeFS_Mob 2.
                        ' A driving value of zero or below gives 100.
                        DS.Staging(Windex).S(i).ToeFS_Mob = DS.Staging(Windex).S(i).ToeFSmob_Fres / DS.Staging(Windex).S(i).ToeFSmob_Fdr
                    Else
                        DS.Staging(Windex).S(i).ToeFS_Mob = 100
                    End If
                Else
                    ' For a stage where no wall is active, only FS_Active is set to 100, and
                    ' ToeFS_Mob keeps its previous value.
                    DS.Staging(Windex).S(i).FS_Active = 100
                End If
            Next
        End Sub

        ''' <summary>
        ''' Same mapping and return rule as ReadTrusResults, but each result body is decoded by
        ''' ReadSlabSupportResult.
        ''' </summary>
        Public Shared Function ReadSlabResults(ByRef wl As XmlNodeList, ByRef DS As MOD_DesignSectionClass.DesignSection) As Boolean
            Dim supp_group As String() = Nothing
            Dim supp_index As Integer() = Nothing
            Dim stage_ini As Integer() = Nothing
            Dim stage_end As Integer() = Nothing
            Dim num_ELs As Integer
            Dim maxstageNumber As Integer = DS.GetNumberOfStages()
            Try
                PAR_DET_SUPPORTS(DS.Supports, -1, supp_group, supp_index, stage_ini, stage_end, maxstageNumber)
            Catch ex As Exception
                num_ELs = -1
            End Try
            If num_ELs < 0 Then Return False

            Dim spIndex As Integer = -1
            Dim STR As String = "SPB_"

            For Each rn As XmlNode In wl
                Select Case rn.LocalName
                    Case "info"
                        For Each k2 As XmlNode In rn.ChildNodes
                            Select Case k2.LocalName
                                Case "group"
                                    Dim m As String = k2.InnerText
                                    Dim jj As Integer = Array.IndexOf(supp_group, m)
                                    spIndex = supp_index(jj)
                                    Exit For
                            End Select
                        Next
                    Case "result_body"
                        ReadSlabSupportResult(rn.ChildNodes, DS.Supports(spIndex))
                End Select
            Next
            Return True
        End Function
        ''' <summary>
        ''' Forces are handled exactly as in ReadTrusSupportResult. Each step can also carry shears
        ''' and a moment at end a, all scaled by SP.S and written to slot n.
        ''' </summary>
        Public Shared Sub ReadSlabSupportResult(ByRef wl As XmlNodeList, ByRef SP As MOD_Supports.Support)
            Dim Value As Double
            Dim n As Integer = -1
            For Each rn As XmlNode In wl
                Select Case rn.LocalName
                    Case "entry"
                        For Each k2 As XmlNode In rn.ChildNodes
                            Select Case k2.LocalName
                                Case "step"
                                    n = n + 1
                                Case "force"
                                    Value = CDbl(k2.InnerText)
                                    SP.Fx(n) = Value * SP.S
                                    Dim sgn As Double = 1
                                    Dim endSgn As Integer = -1
                                    Select Case SP.Type
                                        Case MOD_Supports.S_TYPES.AH, MOD_Supports.S_TYPES.Spring, MOD_Supports.S_TYPES.RotSpring, MOD_Supports.S_TYPES.Fixed
                                            sgn = 1
                                            endSgn = 1
                                        Case MOD_Supports.S_TYPES.AHline
                                            sgn = -1
                                        Case MOD_Supports.S_TYPES.Uline
                                            sgn = -1
                                    End Select
                                    SP.Fx(n) = sgn * Value * SP.S
                                    SP.FxEND(n) = endSgn * SP.Fx(n)
                                    SP.FxST(n) = SP.Fx(n)
                                ' The shear-a value goes to VL, and shear-b to VR.
                                Case "shear-a"
                                    Value = CDbl(k2.InnerText)
                                    SP.VL(n) = Value * SP.S
                                Case "shear-b"
                                    Value = CDbl(k2.InnerText)
                                    SP.VR(n) = Value * SP.S
                                Case "moment-a"
                                    Value = CDbl(k2.InnerText)
                                    ' The moment at end a is stored with its sign reversed.
                                    ' Moment-b entries are matched but not stored.
                                    SP.ML(n) = -Value * SP.S
                                Case "moment-b"
                            End Select
                        Next
                End Select
            Next
        End Sub

    End Class

    ''' <summary>
    ''' A record of public fields with no behaviour. Being a class, an instance is shared by
    ''' reference, so changing it through any holder changes it for all. side starts at 0, and the
    ''' other fields start at 0.
    ''' </summary>
    Public Class SoilZoneChangeCommand
        Public iST As Integer
        Public iLayer As Integer
        Public side As Integer = 0
        Public zoneRef As Integer
        Public soilIndex As Integer
        Public eMult As Double
        Public Eval As Double
        Public Kz As Double
    End Class

    ''' <summary>
    ''' A value type with no behaviour. Like every structure below, each assignment or read from a
    ''' List gives a copy, so editing a field of a retrieved element does not change the stored one.
    ''' It holds two Z/P pairs, a STEP1/STEP2 pair and the Windex wall index.
    ''' </summary>
    Public Structure PARATIE_DLOAD
        Public type As String
        Public wname As String
        Public Z1 As Double
        Public P1 As Double
        Public Z2 As Double
        Public P2 As Double
        Public STEP1 As Integer
        Public STEP2 As Integer
        Public Windex As Integer
    End Structure

    ''' <summary>
    ''' Holds a named element on a named wall at depth z, with a material name, forces Pinit, Pminus
    ''' and Pplus, stiffnesses kt and kr, a step pair and a wall index. Nothing checks their
    ''' consistency.
    ''' </summary>
    Public Structure PARATIE_ELPL
        Public ename As String
        Public wname As String
        Public z As Double
        Public mat As String
        Public a_L As Double
        Public Pinit As Double
        Public Pminus As Double
        Public Pplus As Double
        Public alpha As Double
        Public STEP1 As Integer
        Public STEP2 As Integer
        Public kt As Double
        Public kr As Double
        Public Windex As Integer
    End Structure

    ''' <summary>
    ''' Holds numeric coefficients with a Kflag integer and a Pos string. A new instance has every
    ''' number at 0 and Pos at Nothing.
    ''' </summary>
    Public Structure PARATIE_EQK
        Public Kh As Double
        Public kvuh As Double
        Public kvDh As Double
        Public Buh As Double
        Public Bdh As Double
        Public dFRdh As Double
        Public Kflag As Integer
        Public Ru As Double
        Public Pos As String
    End Structure

    ''' <summary>
    ''' Holds a point value at zeta with direction code idir, typed by a string, on a named wall. It
    ''' is bounded by STEP1 and STEP2 and tied to Windex.
    ''' </summary>
    Public Structure PARATIE_LOAD
        Public type As String
        Public wname As String
        Public zeta As Double
        Public idir As Integer
        Public value As Double
        Public STEP1 As Integer
        Public STEP2 As Integer
        Public Windex As Integer
    End Structure

    ''' <summary>
    ''' Pairs a material name with its E value. Other records refer to materials by this name
    ''' through their mat fields.
    ''' </summary>
    Public Structure PARATIE_MATE
        Public mname As String
        Public E As Double
    End Structure

    ''' <summary>
    ''' Holds a named node at depth z on the wall given by wname.
    ''' </summary>
    Public Structure PARATIE_NODE
        Public nname As String
        Public wname As String
        Public z As Double
    End Structure

    ''' <summary>
    ''' Like PARATIE_LOAD without a wall index. Note the mixed-case Step1 and Step2 fields.
    ''' </summary>
    Public Structure PARATIE_PRESCRIBE
        Public wname As String
        Public zeta As Double
        Public idir As Integer
        Public value As Double
        Public Type As String
        Public Step1 As Integer
        Public Step2 As Integer
    End Structure

    ''' <summary>
    ''' Holds a slab element's material name, area, inertia, load and depth Z, with a STEP1/STEP2
    ''' pair.
    ''' </summary>
    Public Structure PARATIE_SLAB
        Public ename As String
        Public mat As String
        Public area As Double
        Public inertia As Double
        Public load As Double
        Public STEP1 As Integer
        Public STEP2 As Integer
        Public Z As Double
    End Structure

    ''' <summary>
    ''' Holds a wall name, integer Tstart and tend values, geometric values Dy, B, Zf, Qf and Beta,
    ''' a step pair and a wall index.
    ''' </summary>
    Public Structure PARATIE_STRIP
        Public wname As String
        Public Tstart As Integer
        Public tend As Integer
        Public Dy As Double
        Public B As Double
        Public Zf As Double
        Public Qf As Double
        Public Beta As Double
        Public STEP1 As Integer
        Public STEP2 As Integer
        Public Windex As Integer
    End Structure

    ''' <summary>
    ''' Holds two value/depth pairs, Q with Zq and Qs with Zqs, plus a step pair and a wall index.
    ''' </summary>
    Public Structure PARATIE_SURCHARGE
        Public Q As Double
        Public Zq As Double
        Public Qs As Double
        Public Zqs As Double
        Public STEP1 As Integer
        Public STEP2 As Integer
        Public Windex As Integer
    End Structure

    ''' <summary>
    ''' Links the load case index idxLC to the slab named by SlabID with a Value. The two integers
    ''' give the first and last steps of the case's range.
    ''' </summary>
    Public Structure PARATIE_SlabLoad
        Public idxLC As Integer
        Public SlabID As String
        Public Value As Double
        Public LCActiveFromStep As Integer
        Public LCActiveToStep As Integer
    End Structure

    ''' <summary>
    ''' GAP is kept as text, while OnlyCompression is a Boolean that starts False. Pinit and the
    ''' material name complete the element data at depth z and angle th.
    ''' </summary>
    Public Structure PARATIE_TRUS
        Public ename As String
        Public z As Double
        Public th As Double
        Public GAP As String
        Public OnlyCompression As Boolean
        Public Pinit As Double
        Public mat As String
        Public STEP1 As Integer
        Public STEP2 As Integer
    End Structure

    ''' <summary>
    ''' Holds one u value for a wall, side and depth. Side is text, not a number.
    ''' </summary>
    Public Structure PARATIE_UTAB
        Public wname As String
        Public Side As String
        Public Z As Double
        Public u As Double
    End Structure

    ''' <summary>
    ''' Holds an element name and eight free-form text parameters that are kept as strings with no
    ''' parsing here.
    ''' </summary>
    Public Structure PARATIE_VARIABLE
        Public ename As String
        Public Param1 As String
        Public Param2 As String
        Public Param3 As String
        Public Param4 As String
        Public Param5 As String
        Public Param6 As String
        Public Param7 As String
        Public Param8 As String
    End Structure

    ''' <summary>
    ''' Holds the depth values zwt, dzwt and Zbalance with two option strings. Both strings start as
    ''' Nothing in a new instance.
    ''' </summary>
    Public Structure PARATIE_WATER
        Public zwt As Double
        Public dzwt As Double
        Public Zbalance As Double
        Public Lining_option As String
        Public Update_option As String
    End Structure


#End Region

End Module
End Namespace
