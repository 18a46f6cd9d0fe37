' Draws one stage's results onto a GDI+ canvas: reaction arrows for supports, support elements,
' heel blocks, tip base, soil nails and reinforcements, plus text blocks for seismic settings,
' soil code factors, pressure assumptions and groundwater. Draw_MyResultsSupportReactions first
' scans every active item to find the largest force per unit spacing. It turns that into one pixel
' scale and hands the scale to each group's drawing routine, so arrows from different groups can
' be compared. ResultAxesDisplayed tells callers whether any result plot is switched on for a
' calculated stage. The text routines each create a black brush, build multi-line strings from
' stage settings and dispose the brush when done, reading module-level flags such as
' Show_Envelopes and EnableWallFrictionAdjust.
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_Q1


Imports System.Drawing.Imaging


Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D


        ''' <summary>
        ''' Works in two passes for stage MyN. The first pass finds the largest force per spacing
        ''' across all active items and converts it to a shared scale. The second pass draws each
        ''' group with that scale, but only when MyDrawMyResults(13) is set.
        ''' </summary>
        Public Shared Sub Draw_MyResultsSupportReactions(ByVal MyN As Integer,
                                       ByRef g As Graphics,
                                       ByVal MyXo As Double,
                                       ByVal MyYo As Double,
                                       ByRef MyWidth As Integer,
                                       ByRef MyHeight As Integer,
                                       ByRef DS As MOD_DesignSectionClass.DesignSection,
                                       ByRef DrawLegendHereB As Boolean,
                                       ByRef MyFontTitle As Font,
                                       ByRef MyFont As Font,
                                       ByRef ShowSlopeVALSB1 As Boolean,
                                       ByRef ShowSlopeSelectedSlicesB1 As Boolean,
                                       ByRef MyDrawMyResults() As Boolean,
                                       ByRef DSindex As Integer,
                                       ByRef SCLmoment As Double,
                                       ByRef SCLshear As Double,
                                       ByRef SCLdz As Double,
                                       ByRef SCLpressure As Double,
                                       ByRef SCLaxial As Double,
                                       ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                       ByRef MyG As MODgraphs.GraphSetting)

            Dim i As Integer = 0

            'find maximum load
            Dim SCL As Double = 0
            ' Holds the largest soil nail FxMAX per spacing, kept apart from SCL so the nail force
            ' distribution can get its own scale later.
            Dim SCL_fixed As Double = 0

            If DS.Supports.Count <> 0 Then
                ' Each force is divided by the item's spacing S, so comparisons are per unit
                ' length. For example, Fx 100 at spacing 2 counts as 50.
                For I = 0 To DS.Supports.Count - 1
                    If DS.Supports(I).IsActive(MyN) = True Then
                        SCL = Math.Max(SCL, Math.Abs(DS.Supports(I).Fx(MyN) / DS.Supports(I).S))
                    End If
                Next
            End If
            If DS.SupportElements.Count <> 0 Then
                For I = 0 To DS.SupportElements.Count - 1
                    If DS.SupportElements(I).IsActive(MyN) = True Then
                        ' Support elements take the force from their linked MySupport but divide
                        ' it by their own spacing.
                        SCL = Math.Max(SCL, Math.Abs(DS.SupportElements(I).MySupport.Fx(MyN) / DS.SupportElements(I).S))
                    End If
                Next
            End If
            If DS.SoilNails.Count <> 0 Then
                ' Outside envelope mode the arrow scale follows the current force Fx. In envelope
                ' mode it follows FxMAX. SCL_fixed uses FxMAX in both branches.
                If Show_Envelopes = False Then
                    For I = 0 To DS.SoilNails.Count - 1
                        If DS.SoilNails(I).IsActive(MyN) = True Then
                            SCL = Math.Max(SCL, Math.Abs(DS.SoilNails(I).Fx(MyN) / DS.SoilNails(I).S))
                            SCL_fixed = Math.Max(SCL_fixed, Math.Abs(DS.SoilNails(I).FxMAX(MyN) / DS.SoilNails(I).S))
                        End If
                    Next
                Else
                    For I = 0 To DS.SoilNails.Count - 1
                        If DS.SoilNails(I).IsActive(MyN) = True Then
                            SCL = Math.Max(SCL, Math.Abs(DS.SoilNails(I).FxMAX(MyN) / DS.SoilNails(I).S))
                            SCL_fixed = Math.Max(SCL_fixed, Math.Abs(DS.SoilNails(I).FxMAX(MyN) / DS.SoilNails(I).S))
                        End If
                    Next
                End If
            End If
            If DS.SoilReinforcements.Count <> 0 Then
                If Show_Envelopes = False Then
                    ' FX collects the reinforcements' FxMAX per spacing as a fallback scale
                    ' source.
                    Dim FX As Double = 0
                    For I = 0 To DS.SoilReinforcements.Count - 1
                        If DS.SoilReinforcements(I).IsActive(MyN) = True Then
                            SCL = Math.Max(SCL, Math.Abs(DS.SoilReinforcements(I).Fx(MyN) / DS.SoilReinforcements(I).S))
                            FX = Math.Max(FX, Math.Abs(DS.SoilReinforcements(I).FxMAX(MyN) / DS.SoilReinforcements(I).S))
                        End If
                    Next
                    ' The fallback applies only when SCL is still zero after every group scanned
                    ' so far, not just the reinforcements, so it takes effect only when all
                    ' current forces are zero.
                    If SCL = 0 Then SCL = FX
                Else
                    For I = 0 To DS.SoilReinforcements.Count - 1
                        If DS.SoilReinforcements(I).IsActive(MyN) = True Then
                            SCL = Math.Max(SCL, Math.Abs(DS.SoilReinforcements(I).FxMAX(MyN) / DS.SoilReinforcements(I).S))
                        End If
                    Next
                End If
            End If
            If DS.HeelBlocks.Count <> 0 Then
                Dim SS As Double = 1
                For I = 0 To DS.HeelBlocks.Count - 1
                    If DS.HeelBlocks(I).IsActive(MyN) = True Then
                        ' Reset for each block so a discrete block's spacing does not carry over
                        ' to a following continuous block.
                        SS = 1
                        ' Continuous heel blocks use their net reaction Rnet as is. Discrete ones
                        ' divide it by their spacing.
                        If DS.HeelBlocks(I).IsContinuous = False Then SS = DS.HeelBlocks(I).S
                        SCL = Math.Max(SCL, Math.Abs(DS.HeelBlocks(I).MyResults(MyN).Rnet / SS))
                    End If
                Next
            End If
            ' With no active items, or all forces zero, nothing is drawn at all. This also keeps
            ' the next line from dividing by zero.
            If SCL = 0 Then Exit Sub
            ' Turns the maximum into a multiplier that draws the largest value 40 units long. With
            ' a maximum of 200, SCL = 0.2, so a reaction of 100 draws 20 units.
            SCL = 40 / SCL



            ' Each drawing group sits in its own Try, so an exception in one group still lets
            ' later groups draw. Exceptions are discarded.
            Try


                ' Flag 13 enables reaction drawing. Flags 8 and 9, together with the moment and
                ' shear scales, are passed on to the support routines.
                If MyDrawMyResults(13) = True Then
                    DrawDeepEX2D.Draw_SupportR(g, MyN, DS.Supports, MyG, SCL, MyXo, MyYo, DS, MyFont, MyDrawMyResults(8), SCLmoment, True, ShowTransparentLevel, MyDrawMyResults(9), SCLshear, MyDrawMyResults, SCLdz, SCLpressure, SCLaxial, P3)
                    DrawDeepEX2D.Draw_SupportElementR(g, MyN, DS.SupportElements, MyG, SCL, MyXo, MyYo, DS, MyFont, MyDrawMyResults(8), SCLmoment, True, ShowTransparentLevel, MyDrawMyResults(9), SCLshear, MyDrawMyResults, SCLdz, SCLpressure, SCLaxial, P3)
                    ' Heel blocks and tip base take the calculated state of Staging(0) for stage
                    ' MyN.
                    MOD_HeelBlocks.HeelBlocksDrawResults(g, DS.HeelBlocks, MyN, MyXo, MyYo, MyG, DS.MyInfo, SCL, False, ShowTransparentLevel, False, True, DS.Staging(0).S(MyN).IsCalculated)
                    'tip base reactions
                    DS.DrawTipBaseReistance(g, MyN, MyXo, MyYo, MyG, DS.MyInfo, SCL, False, ShowTransparentLevel, MyFontSmall, DS.Staging(0).S(MyN).IsCalculated)
                End If
            Catch ex As Exception

            End Try


            'soil nails
            Try

                If DS.SoilNails.Count <> 0 Then
                    If MyDrawMyResults(13) = True Then
                        'soil normal forces on nails
                        If SCL_fixed <> 0 Then
                            ' Turns the maximum into a distribution scale: first nail's spacing
                            ' divided by the maximum, times 0.75 and the vertical graph scale. For
                            ' example, S 1.5, maximum 100 and ScaleY 2 give 0.0225. The result is
                            ' then capped at the arrow scale SCL. When the maximum is zero,
                            ' SCL_fixed stays 0.
                            SCL_fixed = DS.SoilNails(0).S / SCL_fixed * 0.75 * MyG.ScaleY
                            SCL_fixed = Math.Min(SCL, SCL_fixed)
                        End If
                        For I = 0 To DS.SoilNails.Count - 1
                            If DS.SoilNails(I).IsActive(MyN) = True Then
                                ' The force distribution along the nail uses SCL_fixed, while the
                                ' nail's result arrow uses the shared SCL.
                                DS.SoilNails(I).DrawDistribution(g, MyN, MyXo, MyYo, MyG, DS.MyInfo, MyFont, SCL_fixed, ShowTransparentLevel)
                                DS.SoilNails(I).DrawResult(g, MyN, MyXo, MyYo, MyG, DS.MyInfo, MyFont, SCL)
                            End If
                        Next
                    End If
                End If


            Catch ex As Exception

            End Try
            'Reinforcements
            Try

                If DS.SoilReinforcements.Count <> 0 Then
                    If MyDrawMyResults(13) = True Then
                        For I = 0 To DS.SoilReinforcements.Count - 1
                            If DS.SoilReinforcements(I).IsActive(MyN) = True Then
                                DS.SoilReinforcements(I).DrawResult(g, MyN, MyXo, MyYo, MyG, DS.MyInfo, MyFont, SCL)
                            End If
                        Next
                    End If
                End If

            Catch ex As Exception

            End Try


        End Sub

        ''' <summary>
        ''' Returns True only when both stage MyN of the first staging and the section are
        ''' calculated, and at least one of flags 0–4, 6–10, 28 or 29 is set. Flag 5 and other
        ''' indices are not checked, so DrawRes needs at least 30 entries. Or is not short-circuit,
        ''' so both calculated states are always read.
        ''' </summary>
        Public Shared Function ResultAxesDisplayed(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                      ByRef MyN As Integer,
                                      ByRef DrawRes() As Boolean) As Boolean
            ResultAxesDisplayed = False
            If DS.Staging(0).S(MyN).IsCalculated = False Or DS.IsCalculated = False Then
                ResultAxesDisplayed = False
            Else

                ' The first flag found set ends the function with True.
                For I = 0 To 4
                    If DrawRes(I) = True Then
                        ResultAxesDisplayed = True
                        Exit Function
                    End If
                Next
                For I = 6 To 10
                    If DrawRes(I) = True Then
                        ResultAxesDisplayed = True
                        Exit Function
                    End If
                Next
                If DrawRes(28) = True Then ResultAxesDisplayed = True : Exit Function
                If DrawRes(29) = True Then ResultAxesDisplayed = True : Exit Function
            End If
        End Function


        ''' <summary>
        ''' Draws two seismic lines ending left of Xloc and starting 40 units above Yo. The method
        ''' description sits 20 units above the acceleration line.
        ''' </summary>
        Public Shared Sub Draw_SeismicAccel(ByRef g As Graphics,
                                                                    ByVal MyN As Integer,
                                                                    ByRef ST As MOD_StageClass.Stage,
                                                                    ByVal MyG As MODgraphs.GraphSetting,
                                                                    ByVal Xo As Double,
                                                                    ByVal Yo As Double,
                                                                    ByRef Xloc As Integer, ByRef MyFont As Font)


            Dim B As SolidBrush = New SolidBrush(Color.Black)

            Dim X1 As Integer = Xloc
            Dim Y1 As Integer = Yo - 40

            Dim MyLine As String
            Dim MyLine1 As String

            ' Methods outside 0–4 leave MyLine1 unassigned. VB string comparison treats Nothing as
            ' equal to "", so the second line is then neither measured nor drawn.
            Select Case ST.EQ_Method
                Case 0
                    MyLine1 = "EQ. Semirigid B= " + CStr(Math.Round(ST.EQ_B, 3))
                    If ST.EQ_Hexc = True Then
                        MyLine1 = MyLine1 + ", from Hexc"
                    Else
                        MyLine1 = MyLine1 + ", from Hwall"
                    End If
                Case 1
                    MyLine1 = "EQ. " + "Richards-Shi (Mod. Mononobe)"
                    If ST.EQ_Hexc = True Then
                        MyLine1 = MyLine1 + ", from Hexc"
                    Else
                        MyLine1 = MyLine1 + ", from Hwall"
                    End If
                Case 2
                    MyLine1 = "EQ. " + "Building Code"
                Case 3
                    MyLine1 = "EQ. " + "User pressures"
                Case 4
                    MyLine1 = "EQ. " + "Wood EC7"
            End Select

            ' Shows the stage's horizontal and vertical accelerations as multiples of g, rounded
            ' to three decimals.
            MyLine = "aX= " + CStr(Math.Round(ST.EQ_ax, 3)) + "g" + ", aZ= " + CStr(Math.Round(ST.EQ_ay, 3)) + "g"

            Dim W1 As Integer
            W1 = g.MeasureString(MyLine, MyFont).ToSize.Width

            If MyLine1 <> "" Then W1 = Math.Max(W1, g.MeasureString(MyLine1, MyFont).ToSize.Width)

            ' Shifts left by the wider of the two lines plus 50, so both lines start at the same
            ' x. For example, Xloc 800 and width 150 give X1 600.
            X1 = X1 - W1 - 50

            g.DrawString(MyLine, MyFont, B, X1, Y1)

            'next line
            If MyLine1 <> "" Then g.DrawString(MyLine1, MyFont, B, X1, Y1 - 20)
            B.Dispose()

        End Sub


        ''' <summary>
        ''' Writes the active soil code's partial factors as one multi-line string. It draws nothing
        ''' unless the stage uses a soil code and both the code index and the case index are
        ''' non-negative.
        ''' </summary>
        Public Shared Sub Draw_SoilCode(ByRef g As Graphics,
                                                                   ByVal MyN As Integer,
                                                                   ByRef ST As MOD_StageClass.Stage,
                                                                    ByVal MyG As MODgraphs.GraphSetting,
                                                                   ByVal Xo As Double,
                                                                   Yloc As Double, ByRef Xloc As Integer,
                                                           ByRef AllignFromRightB As Boolean, ByRef MyFont As Font)


            Dim B As SolidBrush = New SolidBrush(Color.Black)

            Dim X1 As Integer = Xloc
            Dim Y1 As Integer = Yloc

            Dim MyLine As String
            Dim I1 As Integer = -1, I2 As Integer = -1

            I1 = ST.SoilCode_Index
            I2 = ST.SoilCode_Case

            If ST.SoilCode_Use = True And I1 >= 0 And I2 >= 0 Then

                MyLine = MOD_SoilCodes.SoilCodes(I1).Name + ", Case: " + MOD_SoilCodes.SoilCodes(I1).S(I2).Name + vbNewLine
                If AllignFromRightB = True Then
                    ' Width is estimated at 6 units per character of the header line only, not
                    ' measured. For example, a 30-character header gives 180, so the text starts
                    ' at Xloc − 190.
                    Dim WI As Integer = MyLine.Length * 6
                    X1 = X1 - WI - 10
                End If

                ' The factor lines are appended after the shift, so only the header length decides
                ' the right alignment.
                MyLine += "Soil 'M': FS(tanFR)= " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_Fr) + ", FS c'= " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_C) + ", FS Su= " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_Su) + vbNewLine
                MyLine += "gStab= " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_gSTAB) + ", gDstab= " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_gDSTAB) + ", FSres= " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_RES) + ", FSdriveE= " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_DriveEarth) + vbNewLine
                MyLine += "Actions 'A': Temp= " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_LV) + ", Perm= " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_LP) + ", EQ= " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_EQ) + vbNewLine
                MyLine += "Water: FS_Drive= " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_WaterDR) + ", FS_Res= " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_WaterRES) + ", HYDgDstab = " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_HYDgDST) + ", HYDgStab = " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_HYDgSTAB) + vbNewLine
                MyLine += "Supports 'R': Temp= " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_ANCH_T) + ", Perm= " + CStr(MOD_SoilCodes.SoilCodes(I1).S(I2).F_ANCH_P) + vbNewLine


                g.DrawString(MyLine, MyFont, B, X1, Y1)

            End If
            B.Dispose()
        End Sub


        ''' <summary>
        ''' Lays out up to three text blocks side by side at height Yloc: classical assumptions at
        ''' Xloc, nonlinear assumptions after them, then groundwater data. Each block starts at the
        ''' previous block's measured width plus 10.
        ''' </summary>
        Public Shared Sub Draw_ClassicalAssumptions(ByRef g As Graphics,
                                                                         ByRef MyN As Integer,
                                                                   ByRef ST As MOD_StageClass.Stage,
                                                                    ByRef MyG As MODgraphs.GraphSetting,
                                                                   ByVal Xo As Double,
                                                                   Yloc As Double, ByRef Xloc As Integer,
                                                                      ByRef GWT As MODwater.GroundWater, ByRef MyI As MODprojectInfo.ProjectInformation,
                                                                      ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyFont As Font)


            Dim B As SolidBrush = New SolidBrush(Color.Black)


            Dim MyStr As String = "", MyStr1 As String = "", MyStr2 As String = ""

            Dim X1 As Integer = Xloc
            Dim Y1 As Integer = Yloc

            Dim Hm As Integer
            Dim Sz As SizeF
            Dim MyStr3 As String, MyStr4 As String

            Dim I1 As Integer = -1, I2 As Integer = -1

            I1 = ST.SoilCode_Index
            I2 = ST.SoilCode_Case

            ' When conventional analysis is off, Sz keeps its default zero width, so the next
            ' block starts at Xloc.
            If DS.UseConventional = True Then

                MyStr2 = "Classic Assumptions: "
                Select Case ST.UndrainedAnalysis
                    Case 0
                        MyStr2 = MyStr2 + "-Drained"
                    Case 1
                        MyStr2 = MyStr2 + "-Undrained"
                    Case 2
                        MyStr2 = MyStr2 + "-Undr par."
                End Select
                MyStr2 = MyStr2 + vbNewLine

                ' Maps the active-side pressure method code to a label. Codes not listed leave the
                ' label empty.
                Select Case ST.Drive_PressureMethod
                    Case 0
                        MyStr = "Ka"
                    Case 3
                        MyStr = "Ka-Trap"
                        MyStr = MyStr + "Km= " + CStr(Math.Round(ST.Drive_Ka_Mult, 3))
                        MyStr = MyStr + "Htr(%)= " + CStr(Math.Round(ST.Drive_Ka_Htri, 0)) + "/" + CStr(Math.Round(ST.Drive_Ka_HtriBot, 0))
                    Case 15
                        MyStr = "CTA-2017"
                    Case 6
                        MyStr = "FHWA"
                        MyStr = MyStr + ", Km= " + CStr(Math.Round(ST.Drive_Ka_Mult, 3))
                        MyStr = MyStr + ", m= " + CStr(Math.Round(ST.mClay, 3))
                    Case 14
                        MyStr = "AASHTO-17, Temp works"
                        MyStr = MyStr + ", Km= " + CStr(Math.Round(1.3333, 3))
                        MyStr = MyStr + ", m= " + CStr(Math.Round(ST.mClay, 3))
                    Case 1
                        MyStr = "Ko"
                    Case 2
                        MyStr = "Peck 1969"
                        MyStr = MyStr + ", m= " + CStr(Math.Round(ST.mClay, 3))
                    Case 5
                        MyStr = "2 Step Rect"
                        MyStr = MyStr + ", RM1= " + CStr(Math.Round(ST.Drive_TwoStep_RM1, 3)) + "x H"
                        MyStr = MyStr + ", RM2= " + CStr(Math.Round(ST.Drive_TwoStep_RM2, 3)) + "x H"
                    Case 4
                        MyStr = "User Def."
                End Select
                If ST.UseWallFRA Then
                    MyStr = MyStr + ", + " + GREEK_DELTA + "-Coul"
                End If


                ' The second wall reads its settings from Staging(1) at stage MyN, while the first
                ' wall uses the ST passed in.
                If DS.UseRightWall Then
                    Select Case DS.Staging(1).S(MyN).Drive_PressureMethod
                        Case 0
                            MyStr3 = "Ka"
                        Case 3
                            MyStr3 = "Ka-Trap"
                            MyStr3 = MyStr3 + "Km= " + CStr(Math.Round(DS.Staging(1).S(MyN).Drive_Ka_Mult, 3))
                            MyStr3 = MyStr3 + "Htr(%)= " + CStr(Math.Round(DS.Staging(1).S(MyN).Drive_Ka_Htri, 0)) + "/" + CStr(Math.Round(DS.Staging(1).S(MyN).Drive_Ka_HtriBot, 0))
                        Case 15
                            MyStr3 = "CTA-17"
                        Case 6
                            MyStr3 = "FHWA"
                            MyStr3 = MyStr3 + ", Km= " + CStr(Math.Round(DS.Staging(1).S(MyN).Drive_Ka_Mult, 3))
                            MyStr3 = MyStr3 + ", m= " + CStr(Math.Round(DS.Staging(1).S(MyN).mClay, 3))
                        Case 14
                            MyStr3 = "AASHTO-17, Temp Works"
                            MyStr3 = MyStr3 + ", Km= " + CStr(Math.Round(1.3333, 3))
                            MyStr3 = MyStr3 + ", m= " + CStr(Math.Round(DS.Staging(1).S(MyN).mClay, 3))
                        Case 1
                            MyStr3 = "Ko"
                        Case 2
                            MyStr3 = "Peck 1969"
                            MyStr3 = MyStr3 + ", m= " + CStr(Math.Round(DS.Staging(1).S(MyN).mClay, 3))
                        Case 5
                            MyStr3 = "2 Step Rect"
                            MyStr3 = MyStr3 + ", RM1= " + CStr(Math.Round(DS.Staging(1).S(MyN).Drive_TwoStep_RM1, 3)) + "x H"
                            MyStr3 = MyStr3 + ", RM2= " + CStr(Math.Round(DS.Staging(1).S(MyN).Drive_TwoStep_RM2, 3)) + "x H"
                        Case 4
                            MyStr3 = "User Def."
                    End Select
                    If DS.Staging(1).S(MyN).UseWallFRA Then
                        MyStr3 = MyStr3 + ", + " + GREEK_DELTA + "-Coul"
                    End If
                End If

                MyStr = MyStr2 + "Drive: " + MyStr
                ' MyStr3 is assigned only for a right wall. Otherwise it is Nothing, which
                ' compares equal to "", so no second-wall suffix is added.
                If MyStr3 <> "" Then MyStr = MyStr + ", 2nd Wall: " + MyStr3

                MyStr = MyStr + vbNewLine

                ' Same mapping for the passive side, with its own set of method codes.
                Select Case ST.Resist_PressureMethod
                    Case 0
                        MyStr1 = "Ko"
                    Case 2
                        MyStr1 = "Ko x " + CStr(Math.Round(ST.Resist_Ko_M, 3))
                    Case 1
                        MyStr1 = "Kp"
                    Case 3
                        MyStr1 = "Kp/" + CStr(Math.Round(ST.Resist_KpDIV, 3))
                End Select
                If ST.UseWallFRP Then
                    MyStr1 = MyStr1 + ",+ " + GREEK_DELTA + "-" + ST.ReturnKpShortString
                End If

                If DS.UseRightWall Then
                    Select Case DS.Staging(1).S(MyN).Resist_PressureMethod
                        Case 0
                            MyStr4 = "Ko"
                        Case 2
                            MyStr4 = "Ko x " + CStr(Math.Round(DS.Staging(1).S(MyN).Resist_Ko_M, 3))
                        Case 1
                            MyStr4 = "Kp"
                        Case 3
                            MyStr4 = "Kp/" + CStr(Math.Round(DS.Staging(1).S(MyN).Resist_KpDIV, 3))
                    End Select
                    If DS.Staging(1).S(MyN).UseWallFRP Then
                        MyStr4 = MyStr4 + ",+ " + GREEK_DELTA + "-" + DS.Staging(1).S(MyN).ReturnKpShortString
                    End If
                End If

                MyStr = MyStr + "Resist: " + MyStr1
                If MyStr4 <> "" Then MyStr = MyStr + ", 2nd Wall: " + MyStr4
                MyStr = MyStr + vbNewLine

                X1 = X1

                g.DrawString(MyStr, MyFont, B, X1, Y1)
                ' The width is measured after drawing, and 10 is added as the gap before the next
                ' block.
                Sz = g.MeasureString(MyStr, MyFont)
                Sz.Width = Sz.Width + 10

            End If
            ' The nonlinear block starts after the classical block's width, or at Xloc when the
            ' classical block was not drawn.
            If DS.UseSprings Then
                Hm = Xloc + Sz.Width
                X1 = Hm
                MyStr = ""
                MyStr1 = ""
                MyStr2 = ""

                MyStr2 = "NL Assumptions: "
                Select Case ST.UndrainedAnalysis
                    Case 0
                        MyStr2 = MyStr2 + "-Drained"
                    Case 1
                        MyStr2 = MyStr2 + "-Undrained"
                    Case 2
                        MyStr2 = MyStr2 + "-Undr par."
                End Select
                MyStr2 = MyStr2 + vbNewLine

                MyStr = "Ka"
                ' The nonlinear drive label is always Ka unless the method is user-defined. The
                ' wall friction suffix needs the global enable flag and a method other than
                ' user-defined.
                If ST.Drive_PressureMethod = 4 Then MyStr = "User Def."
                If EnableWallFrictionAdjust Then
                    If ST.UseWallFRA And ST.Drive_PressureMethod <> 4 Then
                        MyStr = MyStr + ", + " + GREEK_DELTA + "-Coul"
                    End If
                End If
                MyStr = MyStr2 + "Drive: " + MyStr
                MyStr = MyStr + vbNewLine

                MyStr1 = "Kp"
                If EnableWallFrictionAdjust Then
                    If ST.UseWallFRP Then
                        MyStr1 = MyStr1 + ",+ " + GREEK_DELTA + "-" + ST.ReturnKpShortString
                    End If
                End If
                MyStr = MyStr + "Resist: " + MyStr1 + vbNewLine

                X1 = X1

                g.DrawString(MyStr, MyFont, B, X1, Y1)
                Sz = g.MeasureString(MyStr, MyFont)
                Sz.Width = Sz.Width + 10
            End If

            ' Advances past the last drawn block. For example, a classical width of 210 and a
            ' nonlinear width of 160 put the nonlinear block at Xloc + 210 and the water block at
            ' Xloc + 370.
            X1 = X1 + Sz.Width

            ' The water unit weight carries the project's unit label.
            MyStr = "Water " + GREEK_GAMMA + "w= " + CStr(Math.Round(GWT.g, 3)) + " " + MyI.UnitDS + vbNewLine

            MyStr = MyStr + "Mode: "
            ' Water modes 1–4 get a label. Other values leave MyStr1 holding whatever the previous
            ' block set.
            Select Case ST.Water.Mode
                Case 1
                    MyStr1 = "Hydrostatic"
                Case 2
                    MyStr1 = "Simple flow"
                Case 3
                    MyStr1 = "Full flow"
                Case 4
                    MyStr1 = "User-Tab"
            End Select
            MyStr = MyStr + MyStr1 + vbNewLine

            ' Prints the stage's two water elevations, Z as EL_L and Zexc as EL_R, rounded to
            ' three decimals.
            MyStr2 = "EL_L= " + CStr(Math.Round(ST.Water.Z, 3)) + " EL_R= " + CStr(Math.Round(ST.Water.Zexc, 3))
            MyStr = MyStr + MyStr2

            g.DrawString(MyStr, MyFont, B, X1, Y1)
            B.Dispose()


        End Sub


    End Class
End Module
End Namespace
