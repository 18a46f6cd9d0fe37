Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.ControlChars
Imports System.Math
Imports System.Numerics
Imports DEEPEX2014.Mod_Binary
Imports DEEPEX2014.MOD_SPT_Triax

Imports DEEPEX2014.MOD_Graphing

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

#Region "CALCS: Toe Stability"

    ''' <summary>
    ''' Returns the rotational safety factor of the net loads below the lowest support node i_SP: -1
    ''' if the moment block fails, 1000 when the driving moment is zero. ReqToe gets the embedment
    ''' where FS first reaches 1.0, -1 if no node reaches it.
    ''' </summary>
    Public Function FS_Toe_MULTI_NETPRESSURES(ByVal MyN As Integer, ByRef MyW As WallResults,
                                              ByRef ST As Stage, ByVal DR_Side As Integer, ByVal i_SP As Integer, ByRef QL() As Double, ByVal Elpass As Double,
                                              ByRef ReqToe As Double, ByRef WaterFDR As Double, ByRef WaterFRES As Double,
                                              ByRef UseNetWaterMethodB As Boolean, ByRef Mdrive As Double, ByRef Mresist As Double,
                                              ByRef MtopDR As Double, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptReportXML As Boolean,
                                              ByRef MyXML As MyXML_Result, ByRef UseTotalMethodB As Boolean, ByRef MyWinst As WallInstance, ByRef MyI As ProjectInformation,
                                              Optional AdditionalResistingMoment As Double = 0.0) As Double

        'GIVEN:
        ' WaterFDR = Total net DRIVING water force (either local or total)
        ' WaterFRES = Total net RESISTING water force (either local or total)


        Dim i As Integer            'Index for wall nodes
        Dim iExcav1 As Integer      'Node at bottom of excavation
        Dim iToe As Integer = MyW.RES.EL.GetUpperBound(0)         'Node of wall toe
        Dim TempA1 As Double        'Coordinates for locating the point of resultant for additional forces below EXCAVATION

        Dim FS1 As Double = -1      'the FS for the situation at de_top_active (FS1)
        Dim FS2 As Double           'the FS for the situation at any node below FS1 (may vary based on which nodes the calculations are stopped)
        Dim df_DR As Double         'distance from pivot to the resultant for DR side
        Dim df_Ws As Double         'distance from pivot to the centroid of the local additional force
        Dim dDR As Double           'distance from pivot to the centroid of the additional force

        ' Entries above i_SP stay zero, so the moment sums ignore them.
        Dim WI(iToe) As Double   'All data in here need to be positive
        Dim WJ(iToe) As Double   'All data in here need to be positive
        Dim WIc(iToe) As Double  'All data in here need to be negative (complementary)
        Dim WJc(iToe) As Double  'All data in here need to be negative
        Dim QLPOS(iToe) As Double    'All QL values positive
        Dim QLNEG(iToe) As Double    'All QL values negative
        Dim M_DR1 As Double     'Left  in the excavation, right outside
        Dim M_RES1 As Double    'right inside the excavation, left outside
        Dim i_STOP As Integer   'ANY NODE below de_top_active
        Dim FSless1ToeTop As Double                'previous/above (less than 1) FS
        Dim FScurToeTop As Double                'current/lower (less than 1) FS
        Dim m_DRless1ToeTop As Double      'previous driving moment
        Dim m_RESlessToeTop1 As Double     'previous resisting moment
        Dim ELless1ToeTop As Double                'EL of previous calculation
        Dim ELcurToeTop As Double                'EL of current calculation

        iExcav1 = Find_iAtEL(MyW, ST.WallBottomActive)  'Location of local water forces and pivot point, and root node
        'Calculate the location of the all forces acting below the excavation centered on the toe
        'The first node of DR1 matters (bottom of excavation). This is the active force
        'The first force of RES1 matters (bottom of wall) This is the passive force

        Dim isign As Double
        'Load all the forces left and right of the wall centered on the pivot point with appropriate negative and positive signs
        If DR_Side <= 0 Then
            ' Splits each net load into its positive and negative part; with DR_Side <= 0 the
            ' positive parts drive. Example: a load of -4 gives 0 to WI and -4 to WIc.
            For i = i_SP To iToe
                'Driving
                WI(i) = Max(MyW.WI(i, MyN), 0)     'Left is driving + (all the forces in wi are positive or 0)
                WJ(i) = Max(MyW.WJ(i, MyN), 0)     'Left is driving +
                'Resisting
                WIc(i) = Min(MyW.WI(i, MyN), 0)    'Left is driving -
                WJc(i) = Min(MyW.WJ(i, MyN), 0)    'Left is driving -
            Next i
            ' Only nodes 0 to iExcav1 are split; QLPOS and QLNEG stay zero below that node.
            For i = 0 To iExcav1
                'Driving
                QLPOS(i) = Max(QL(i), 0)        'Left is driving +
                'Resisting
                QLNEG(i) = Min(QL(i), 0)        'Left is driving - (In excavation)
            Next i
            'DR1
            M_DR1 = Mbot_about_iTOE(i_SP, iExcav1, MyW, QLPOS, WI, WJ, 0, -1, MyWinst)
            ' Mbot_about_iTOE returns the negated sum, so Abs keeps both moments positive for the
            ' ratio.
            M_DR1 = Math.Abs(M_DR1)
            'RES1
            M_RES1 = Mbot_about_iTOE(i_SP, iExcav1, MyW, QLNEG, WIc, WJc, 0, 1, MyWinst)
            M_RES1 = Math.Abs(M_RES1)
        Else
            ' With DR_Side > 0 the roles swap and the negative parts drive.
            For i = i_SP To iToe
                'Driving
                WI(i) = Min(MyW.WI(i, MyN), 0)     'Left is driving + (all the forces in wi are positive or 0)
                WJ(i) = Min(MyW.WJ(i, MyN), 0)     'Left is driving +
                'Resisting
                WIc(i) = Max(MyW.WI(i, MyN), 0)   'Left is driving -
                WJc(i) = Max(MyW.WJ(i, MyN), 0)   'Left is driving -
            Next i
            For i = 0 To iExcav1
                'Driving
                QLPOS(i) = Max(QL(i), 0)        'Left is driving +
                'Resisting
                QLNEG(i) = Min(QL(i), 0)        'Left is driving - (In excavation)
            Next i
            'DR1
            M_DR1 = Mbot_about_iTOE(i_SP, iExcav1, MyW, QLNEG, WI, WJ, 0, 1, MyWinst)   'Left is driving +
            M_DR1 = Math.Abs(M_DR1)
            'RES1
            M_RES1 = Mbot_about_iTOE(i_SP, iExcav1, MyW, QLPOS, WIc, WJc, 0, -1, MyWinst)  'Left is driving +
            M_RES1 = Math.Abs(M_RES1)
        End If

        Try
            Mdrive = M_DR1 + MtopDR    'ADD the moments together (positive)
            Mresist = M_RES1 + Math.Abs(AdditionalResistingMoment)   'ADD the moments together (positive)
            tempECHO = tempECHO + MySpaceS & "* Calculate wall embedment safety factor based on Driving / Resisting moments from net loading diagram" & CRLF
            tempECHO = tempECHO + MySpaceS & "* Moments summarized about point (lowest support) at Elevation ELtop = " & Math.Round(MyW.RES.EL(i_SP), 3) & MyI.UnitL & CRLF
            tempECHO = tempECHO + MySpaceS & "*                                       to bottom Elevation ELbottom = " & Math.Round(MyW.RES.EL(iExcav1), 3) & MyI.UnitL & CRLF
            tempECHO = tempECHO + MySpaceS & "*                            Driving moment below pivot point Mdrive = " & Math.Round(M_DR1, 3) & MyI.UnitM & CRLF
            tempECHO = tempECHO + MySpaceS & "*                      Resisting moment about pivot point Mresisting = " & Math.Round(M_RES1, 3) & MyI.UnitM & CRLF
            If OptReportXML = True Then
                MyXML.Add_SimpleText("Calculate wall embedment safety factor based on driving and resisting moments about pivot point El. " & Math.Round(MyW.RES.EL(i_SP), 3) & MyI.UnitL)
                MyXML.Add_SimpleEqual("Moments examined to base elevation of EL", "bottom", Math.Round(MyW.RES.EL(iExcav1), 3), MyI.UnitL)
                MyXML.Add_SimpleEqual("M", "dr", Math.Round(M_DR1, MyI.RoundM), MyI.UnitM & " (driving moment below pivot point)")
                MyXML.Add_SimpleEqual("M", "res", Math.Round(M_RES1, MyI.RoundM), MyI.UnitM & " (resisting moment below pivot point)")
                MyXML.Add_SimpleEqual("M", "dr.top", Math.Round(MtopDR, MyI.RoundM), MyI.UnitM & "(moment above pivot point)")
                MyXML.Add_TwoParameterAdd("M", "drive", "M", "dr", "M", "dr.top", Math.Round(Mdrive, MyI.RoundM), MyI.UnitM & " (total driving moment)")
            End If
            'Calculate the Safety factor about the bottom of the WALL
            If M_DR1 <> 0 Then
                ' The ratio divides by Mdrive, which includes MtopDR, and uses Mresist, which
                ' includes AdditionalResistingMoment, as the gross method does.
                FS1 = Math.Abs(Mresist / Mdrive)
                tempECHO = tempECHO + MySpaceS & "*    Moment based wall embedment safety factor FSrot.net = Mres/Mdr = " & Math.Round(FS1, 3) & CRLF
                If OptReportXML = True Then
                    MyXML.Add_TwoParameterFraction("FS", "rot.net", "M", "res", "M", "drive", Math.Round(FS1, 3), " (rotational safety factor)")
                End If
            ElseIf (M_DR1 = 0 And M_RES1 <> 0) Then
                ' 1000 is large enough that this stage never becomes the critical one.
                FS1 = 1000
                tempECHO = tempECHO + MySpaceS & "*    Driving moment is zero set safety factor to 1000 so that this stage does not become critical." & CRLF
                MyXML.Add_SimpleEqual("Set FS", "rot.net", "1000", " since driving moment is zero")
            Else
                FS1 = 1000.0
                tempECHO = tempECHO + MySpaceS & "*    Driving moment is zero and resisting moment is zero. Safety factor cannot be calculated." & CRLF
                MyXML.Add_SimpleEqual("Set FS", "rot.net", "1000", " since driving and resisting moments are zero.")
            End If
        Catch ex As Exception

        End Try
        ' FS1 keeps its starting -1 when the Try block fails and is 0 when there is no resisting
        ' moment; both skip the embedment search and leave ReqToe as the caller passed it.
        If FS1 <= 0 Then GoTo NoFS  'Something is strange the root cannot be handled by the program.
        'STARTING AT THE BOTTOM OF THE WALL LOOK FOR THE LOCATION WHERE FS=1.0, then look upwards for all FS>=1 then transition to the first location where FS<1
        MyW.RES.iBase(MyN) = iExcav1         'placeholder target for increasing the bottom of wall base, if the bottom of the wall has no stress
        ' Moves the trial wall bottom down one node at a time from the excavation node, summing
        ' moments from i_SP to i_STOP each time. A trial bottom at or above i_SP gives zero
        ' moments and FS2 = 1000, so the search stops there.
        For i_STOP = MyW.RES.iExc(MyN) To iExcav1

            ' Only DR_Side = -1 takes this branch; 0 and positive values use the Else branch.
            If DR_Side = -1 Then
                M_DR1 = Mbot_about_iTOE(i_SP, i_STOP, MyW, QLPOS, WI, WJ, 0, -1, MyWinst)
                M_DR1 = Math.Abs(M_DR1)
                M_RES1 = Mbot_about_iTOE(i_SP, i_STOP, MyW, QLNEG, WIc, WJc, 0, 1, MyWinst)    'QLNEG you have to perform a higher resolution integration for the part within the excavation
                M_RES1 = Math.Abs(M_RES1)
            Else    'DR1
                M_DR1 = Mbot_about_iTOE(i_SP, i_STOP, MyW, QLNEG, WI, WJ, 0, 1, MyWinst)   'QLNEG you have to perform a higher resolution integration for the part within the excavation
                M_DR1 = Math.Abs(M_DR1)
                M_RES1 = Mbot_about_iTOE(i_SP, i_STOP, MyW, QLPOS, WIc, WJc, 0, -1, MyWinst)
                M_RES1 = Math.Abs(M_RES1)
            End If

            Try

                If M_DR1 <> 0 Then
                    FS2 = M_RES1 / M_DR1
                ElseIf (M_DR1 = 0 And M_RES1 <> 0) Then
                    FS2 = 1000
                Else
                    FS2 = 1000
                End If

            Catch ex As Exception

            End Try

            ' Only trial bottoms down to the stopping node are written.
            MyW.RES.MresTOE(i_STOP, MyN) = M_RES1
            MyW.RES.MdrTOE(i_STOP, MyN) = M_DR1

            If FS2 >= 1.0 Then
                ' Embedment below the excavation node. Example: EL 10.0 at iExc and 4.0 at i_STOP
                ' give ReqToe = 6.0.
                ReqToe = MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(i_STOP)

                ' Interpolates only when an earlier node gave a nonzero driving moment; on the
                ' first pass m_DRless1ToeTop is still 0, so the node embedment stands. i_STOP > 0
                ' keeps i_STOP - 1 in range.
                If m_DRless1ToeTop <> 0 And i_STOP > 0 Then   'INTERPOLATE between two upper nodes
                    ' Despite the names, FSless1ToeTop holds the embedment at the node above and
                    ' ELless1ToeTop holds that node's FS, which was below 1.
                    FSless1ToeTop = MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(i_STOP - 1)
                    ELless1ToeTop = m_RESlessToeTop1 / m_DRless1ToeTop

                    ELcurToeTop = 1    'pick
                    ' Passes target FS 1, then the FS and embedment at the node above, then FS2
                    ' and the embedment here; the result replaces ReqToe.
                    ReqToe = Find_VALinBetweenX(ELcurToeTop, ELless1ToeTop, FSless1ToeTop, FS2, ReqToe)

                End If
                tempECHO = tempECHO + MySpaceS & "* Required wall embedment for FSrotation determined iteratively, at Elevation.FS1 = " & Math.Round(MyW.RES.EL(i_STOP), 3) & MyI.UnitL & CRLF
                tempECHO = tempECHO + MySpaceS & "*   Where Moment.res = " & Math.Round(M_RES1, 3) & MyI.UnitM & ">= Moment.drive = " & Math.Round(M_DR1, 3) & MyI.UnitM & CRLF
                If OptReportXML = True Then
                    MyXML.Add_SimpleEqual("EL", "FS.rot=1.0", Math.Round(MyW.RES.EL(i_STOP), 3), MyI.UnitL & " (determined by iteration), with:")
                    MyXML.Add_SimpleEqual("M", "dr.FS1", Math.Round(M_DR1, MyI.RoundM), MyI.UnitM & " (driving moment below pivot point)")
                    MyXML.Add_SimpleEqual("M", "res.FS1", Math.Round(M_RES1, MyI.RoundM), MyI.UnitM & " (resisting moment below pivot point)")
                    MyXML.Add_SimpleEqual("L", "toe.FSrot=1.0", Math.Round(ReqToe, 3), MyI.UnitL & " (approximate required wall embedment for FSrotation=1.0)")
                End If

                ' The return value is FS1 in both outcomes, never FS2.
                GoTo DoneFS
            End If
            m_RESlessToeTop1 = M_RES1   'this is above the later value
            m_DRless1ToeTop = M_DR1      'this is above the later value
        Next i_STOP
        ' No trial bottom down to iExcav1 reached FS 1.0.
        ReqToe = -1
        If OptReportXML = True Then
            MyXML.Add_SimpleText("Required wall embedment for FSrotation=1 not found.")
        End If
DoneFS:
NoFS:
        Return FS1
    End Function

    ''' <summary>
    ''' Sums moments about EL(iSP) of the loads from node iSP down to node i0, adds Mtop, and
    ''' returns the total with its sign reversed. DR_Side is not read. If i0 &lt;= iSP the loop does
    ''' not run and the result is -Mtop.
    ''' </summary>
    Public Function Mbot_about_iTOE(ByVal iSP As Integer, ByVal i0 As Integer, ByRef MyW As WallResults,
                                              ByRef QL() As Double, ByRef wi() As Double, ByVal wj() As Double, ByVal Mtop As Double, ByVal DR_Side As Integer, ByRef MyWi As WallInstance) As Double
        'This routine sums the moments up to the TOE of the wall using only a LOADS array (no pressures)
        'requires:
        ' Mtop: what is the contribution of the moments above the toe of the wall (but, below the bottom of the VB routine that called it)
        ' WI(); WJ() arrays contain all the forces... either the left forces (excavation) or the right driving forces. 
        ' the array logic follows standard conventions
        ' the MyW_RES() contains the EL for both bottom fo the wall and for the next soil layer
        ' QL() values all correspond to the side of the excavation where the moment is being calculated.
        'All the results return a negative in order to calculate the FS = Mres/Mdr
        Dim iWall As Integer
        Dim dfi As Double   'stepwise length for finding the centroid of the two force groups
        Dim dfj As Double   'distance for finding the centroid of 
        Dim dM As Double    'dM, the moment differential

        Dim ABSDOBLE As Integer = -1  'Positive is Dr, Negative is ReS
        Dim M_total As Double  'The total moment at the TOE of the wall (but, below the bottom of the VB routine that called it)
        Dim iIsNotInSoil As Integer
        iIsNotInSoil = -1

        Dim Idim As Integer = wi.GetUpperBound(0) 'dimension if the whole wall

        If MyWi.WallIsInclined = True Then
            M_total = Mtop
            ' Elevation differences are divided by the value ReturnWallInclinedCosSine returns, so
            ' segment lengths and lever arms are scaled by the same factor.
            Dim scalar As Double = 1 / ReturnWallInclinedCosSine(MyWi)
            For iWall = iSP To i0 - 1
                dfi = scalar * (MyW.RES.EL(iSP) - MyW.RES.EL(iWall))
                dfj = scalar * (MyW.RES.EL(iWall) - MyW.RES.EL(iWall + 1))

                ' Each segment load is a trapezoid from wj at its top node to wi at its bottom
                ' node: a rectangle acting at mid-segment plus a triangle acting two-thirds down.
                ' Example: EL(iSP) 10, segment 8 to 6, wj 3, wi 5 gives 3*2*(2+1) = 18 plus
                ' 2*2/2*(2+4/3) = 6.67, total 24.67.
                M_total += (wj(iWall) * dfj) * (dfi + dfj / 2) _
                    + (wi(iWall + 1) - wj(iWall)) * dfj / 2 * (dfi + 2 * dfj / 3)
                ' QL(iWall) acts as a point load at node iWall with lever arm dfi.
                M_total += QL(iWall) * (dfi)    'FS didn't seem to work. Probably because the behind the cantilever walll there is not enough pressure or dirt on the surcharge at the node that is targeted biy the The Arm. VERY IMPORTANT
            Next
        Else
            M_total = Mtop  'start the process with the moments that have accumulated, from above, within the wall 
            For iWall = iSP To i0 - 1
                dfi = (MyW.RES.EL(iSP) - MyW.RES.EL(iWall))
                dfj = (MyW.RES.EL(iWall) - MyW.RES.EL(iWall + 1))
                ' Same trapezoid split as the inclined case, using the elevation differences
                ' unscaled.
                M_total += (wj(iWall) * dfj) * (dfi + dfj / 2) _
                    + (wi(iWall + 1) - wj(iWall)) * dfj / 2 * (dfi + 2 * dfj / 3)
                M_total += QL(iWall) * (dfi)    'FS didn't seem to work. Probably because the behind the cantilever walll there is not enough pressure or dirt on the surcharge at the node that is targeted biy the The Arm. VERY IMPORTANT
            Next
        End If

        ' Callers take Abs of this, so the sign only matters to callers that do not.
        Return ABSDOBLE * M_total
    End Function

#End Region

End Module
End Namespace
