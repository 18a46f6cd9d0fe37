' Holds the per-stage ground-surface geometry of a staged excavation model, the helpers that read
' and reshape it, and a small record of which user design codes apply to a stage. Stage keeps two
' point arrays. The last point of SurfaceL and the first point of SurfaceR are read as the ground
' levels on either side, and their difference is the excavation height. XML reading dispatches
' child elements by name, and MultCodeUse lists are written and cloned item by item. Surface edits
' (CheckSurfaceIntegrity, InsertPointIfUnique, MoveDX, SetLevel) change the arrays in place, so
' later geometry queries see the edited points. The remaining methods turn option codes into
' report text or factors.
Imports System.Xml
Imports Elegant.Ui
Imports OpenTK.Graphics.OpenGL4
Imports ZedGraph

Namespace DEEPEX2014
Partial Module MOD_StageClass

    Partial Public Class MultCodeUse
        ''' <summary>
        ''' Selects this code entry; Mult_Codes and Mult_CodesIsIncluded only honour entries where
        ''' this is True.
        ''' </summary>
        Public UseCode As Boolean
        ''' <summary>
        ''' Key that the Stage lookups compare against the requested code number; several entries
        ''' may share one key.
        ''' </summary>
        Public UserCodeIndex As Integer
        ''' <summary>
        ''' Set from a nonzero/zero value by Mult_CodesIsIncludedSet; it is returned only when
        ''' UseCode is also True.
        ''' </summary>
        Public CodesIsIncluded As Boolean
        Public Shared Function CloneList(ByRef L As List(Of MultCodeUse)) As List(Of MultCodeUse)
            ' A missing list stays missing rather than becoming an empty one.
            If (L Is Nothing) Then Return Nothing
            Dim OUT As New List(Of MultCodeUse)
            For Each ITEM As MultCodeUse In L
                ' Each entry is rebuilt through Clone, so editing the copy never changes objects
                ' in the source list.
                OUT.Add(ITEM.Clone)
            Next ITEM
            Return OUT
        End Function
        Public Function Clone() As MultCodeUse
            ' Copies the three value fields one by one; a field added to the class must also be
            ' added here or clones will lose it.
            Dim OUT As New MultCodeUse
            OUT.UseCode = Me.UseCode
            OUT.UserCodeIndex = Me.UserCodeIndex
            OUT.CodesIsIncluded = Me.CodesIsIncluded

            Return OUT
        End Function

        'Write XML
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef L As List(Of MultCodeUse))
            ' Wraps all entries in one element named by GENNAME, tagged with ID "list".
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            Dim index As Integer = -1
            ' Each entry's ID is its zero-based position written as text, so the third entry gets
            ' ID "2".
            For Each ITEM As MultCodeUse In L
                index += 1
                ITEM.WriteToXML(w, index)
            Next ITEM
            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of MultCodeUse))
            ' The target list is emptied first, so reading replaces rather than appends.
            L.Clear()

            For Each xn1 As XmlNode In wn
                Dim e As String = xn1.LocalName
                Select Case e
                    ' Only children named MultCodeUse become entries; any other sibling element is
                    ' skipped silently.
                    Case "MultCodeUse"
                        Dim NM As New MultCodeUse
                        NM.ReadXML(xn1.ChildNodes)
                        L.Add(NM)
                End Select
            Next xn1
        End Sub
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("MultCodeUse")
            w.WriteAttributeString("ID", ID)
            ' The Boolean and Integer values are turned into their text form by VB's implicit
            ' conversion.
            w.WriteElementString("UseCode", UseCode)
            w.WriteElementString("UserCodeIndex", UserCodeIndex)
            w.WriteElementString("CodeIsIncluded", Me.CodesIsIncluded)
            w.WriteEndElement()

        End Sub
    End Class
    Partial Public Class Stage

        ' CLASSIC ANALYSIS VARIABLES

        'DEFINEs SOIL CODE TO USE IN THIS STAGE
        'EQ

        'NEW SECTION FOR INCLINOMETER LOAD APPLICATION---------------------------------------------------------------------
        '-------------------------------------------------------------------------------------------------------------------

        'NEW SECTION FOR MSE

        '-----------------------------------------------------------------------
        Sub ReadXML(ByRef wn As XmlNodeList)
            'reads the settings for process settings and results
            For Each xn1 As XmlNode In wn
                ' Children are matched by local name, so their order does not matter, unknown
                ' elements are ignored, and a repeated element overwrites the earlier value.
                Dim e As String
                e = xn1.LocalName
                Select Case e
                    Case "Name"
                        Name = xn1.InnerText
                    Case "BaseWallIsActive"
                        BaseWallIsActive = (xn1.InnerText)
                    Case "StageMethods"
                        Me.ReadMethodsXML(xn1.ChildNodes)
                    Case "IncludeInReport"
                        IncludeInReport = (xn1.InnerText)
                    Case "SurfaceL"
                        MOD_XML.ReadDpointArrayFromXML(xn1, SurfaceL)
                    Case "SurfaceR"
                        MOD_XML.ReadDpointArrayFromXML(xn1, SurfaceR)
                    Case "WaterData"
                        ' Water parses its own child elements.
                        Water.ReadFromXML(xn1.ChildNodes)
                End Select
            Next xn1
        End Sub
        '-----------------------------------------------------------------------
        Function ToeFSreqString(ByRef FS As FS_option) As String
            ' Builds a suffix such as " (req. 1.235)" from FSval 1.23456, rounded to three
            ' decimals.
            If FS.IsAvailable Then
                Return " (req. " & Math.Round(FS.FSval, 3) & ")"
            End If
        End Function
        '------------------------------------------------------------------------------------------------------
        Function ToeFSvalWarning(ByRef FS As FS_option, ByVal VALinit As Double) As Double
            ' Falls back to the caller's value unless a required factor is available; with FSval
            ' 1.5 available the result is 1.5 whatever VALinit is.
            ToeFSvalWarning = VALinit
            If FS.IsAvailable Then
                ToeFSvalWarning = FS.FSval
            End If
        End Function
        '------------------------------------------------------------------------------------------------------
        Function PointClosestToELFound(ByRef x As Double, ByRef EL As Double, ByRef MySIde As Integer, ByRef PTint As Dpoint, ByRef iNext As Integer) As Boolean
            'RETURN THE POINT ON THE REQUIRED SIDE
            iNext = -1
            ' Zero or negative sides search the left surface moving leftward; positive sides
            ' search the right surface moving rightward. iNext is reset to -1 here so a failed
            ' search leaves it at -1.
            If MySIde <= 0 Then
                Return PointClosestToELFound(x, EL, MySIde, PTint, SurfaceL, -1, iNext)
            Else
                Return PointClosestToELFound(x, EL, MySIde, PTint, SurfaceR, 1, iNext)
            End If
        End Function
        '--------------------------------------------------------
        Function PointClosestToELFound(ByRef x As Double, ByRef EL As Double, ByRef MySIde As Integer, ByRef PTint As Dpoint, ByRef S As Dpoint(), ByRef DIR As Integer, ByRef iNext As Integer) As Boolean
            ' Finds, from the X position x outward in the direction DIR, the first segment whose Y
            ' range contains EL, and returns the interpolated crossing point in PTint. iNext is
            ' the index of the segment's far end, so the caller can continue along the surface
            ' from there.
            Dim i As Integer
            Dim MAXI As Integer
            MAXI = (S.GetUpperBound(0))
            If DIR >= 0 Then
                'LOOK LEFT TO RIGHT
                For i = 0 To MAXI - 1
                    ' Only segments lying at or beyond x qualify. With points
                    ' (0,10),(5,10),(10,5), x=4 and EL=7, the segment from index 1 to 2 is the
                    ' first match, giving iNext=2.
                    If S(i).X >= x And S(i + 1).X > x Then
                        If PointELisWithin(EL, S(i), S(i + 1)) Then
                            PTint.X = Find_xVALinBetweenY(EL, S(i), S(i + 1))
                            PTint.Y = EL
                            iNext = i + 1
                            Return True
                        End If
                    End If
                Next i
            Else
                'LOOK RIGHT TO LEFT
                For i = MAXI To 1 Step -1
                    ' Mirror of the rightward scan: both ends must lie at or left of x, and iNext
                    ' points to the lower index.
                    If S(i).X <= x And S(i - 1).X < x Then
                        If PointELisWithin(EL, S(i - 1), S(i)) Then
                            PTint.X = Find_xVALinBetweenY(EL, S(i - 1), S(i))
                            PTint.Y = EL
                            iNext = i - 1
                            Return True
                        End If
                    End If
                Next i
            End If
            ' No crossing found; PTint is left unchanged and iNext keeps whatever the caller
            ' passed in.
            Return False
        End Function
        '-------------------------------------------------------
        Function PointELisWithin(ByRef EL As Double, ByRef S1 As Dpoint, ByRef S2 As Dpoint) As Boolean
            'CHECK IF THE POINT IS WITHIN THE REQUIRED Y VALUE
            If (EL >= Math.Min(S1.Y, S2.Y)) And (EL <= Math.Max(S1.Y, S2.Y)) Then
                ' Both ends are inclusive, so a level equal to either endpoint's Y counts as
                ' inside, including flat segments at exactly EL.
                Return True
            Else
                Return False
            End If
        End Function
        '------------------------------------------------------------------------------------------------------
        Function ReturnKpShortString() As String
            ' Maps the passive-coefficient method code to a short label; any code other than 1 to
            ' 5 is reported as Coulomb.
            Select Case RESIST_KP_EQUATION_DFR
                Case 3 'EQUATION USED IN THE MATLAB CODE (Lancelotta)
                    Return "Lancellotta"
                Case 2 ' DFR=2
                    Return "DM7.2"
                Case 1 'Caquot
                    Return "Caquot"
                Case 4 'EC7-Analytical
                    Return "EC7-Analytical"
                Case 5 'EC7-Analytical is modified as per Orr and Babatunde 2017 Preprint
                    Return "EC7-Orr"
                Case Else '0=Coulomb
                    Return "Coulomb"
            End Select
        End Function
        '-------------------------------------------------------------------------
        Function ReturnKpLongString() As String
            ' Long form of the same mapping, used for fuller report text; the default again covers
            ' code 0 and any unknown value.
            Select Case RESIST_KP_EQUATION_DFR
                Case 3 'EQUATION USED IN THE MATLAB CODE (Lancelotta)
                    Return "Lancellotta equation considering a log-spiral response."
                Case 2 ' DFR=2
                    Return "NAVFAC DM7.2 published charts, considering log-spiral response."
                Case 1 'Caquot
                    Return "Caquot-Kerisel tabulated values, considering log-spiral response."
                Case 4 'EC7-Analytical
                    Return "EC7-Analytical, Eq. C.6"
                Case 5 'EC7-Analytical is modified as per Orr and Babatunde 2017 Preprint
                    Return "EC7- Modified by Orr & Babatunde, 2017"
                Case Else '0=Coulomb
                    Return "Coulomb wedge method (Note: May overpredict at large interface/wall friction values)."
            End Select
        End Function
        Function ReturnSideElev(ByRef MySide As Integer) As Double
            ' Negative sides read the last left point and all others read the first right point,
            ' the two levels that bound the excavation.
            If MySide < 0 Then
                Return SurfaceL(SurfaceL.GetUpperBound(0)).Y
            Else
                Return SurfaceR(0).Y
            End If
        End Function
        '----------------------------------------------
        Function GetRightXLimit() As Double
            Dim i As Integer
            i = SurfaceR.GetUpperBound(0)
            ' X of the final right-surface point, the far right end of the model ground.
            Return SurfaceR(i).X
        End Function
        Function GetRightLimitEL() As Double
            Dim i As Integer
            i = SurfaceR.GetUpperBound(0)
            Return SurfaceR(i).Y
        End Function
        '--------------------------------------
        Sub GetLeftRightWaterElev(ByRef ELWL As Double, ByRef ELWR As Double, ByRef myX As Double)
            ' Without a custom water surface, the two fixed levels are used and myX is ignored.
            ELWL = Water.Z
            ELWR = Water.Zexc
            If Water.UseCustomSurface Then
                ELWL = Water.CustomSurface.Y_Surface(myX)
                ' The right level is sampled at the first right-surface X, the same place where
                ' the right ground level is taken.
                ELWR = Water.CustomSurface.Y_Surface(SurfaceR(0).X)
            End If
        End Sub
        '----------------
        Function GetExcavationHeight() As Double
            Dim ELleft As Double
            ELleft = SurfaceL(SurfaceL.GetUpperBound(0)).Y
            ' Absolute value, so the result does not depend on which side is lower: levels 10 and
            ' 4 give 6.
            Return Math.Abs(ELleft - SurfaceR(0).Y)
        End Function
        '----------------
        Function GetSurfaceELleft() As Double
            Return SurfaceL(SurfaceL.GetUpperBound(0)).Y
        End Function
        '----------------
        Function GetSurfaceELleftX() As Double
            Return SurfaceL(SurfaceL.GetUpperBound(0)).X
        End Function
        '----------------
        Function GetSurfaceELright() As Double
            Return SurfaceR(0).Y
        End Function
        '----------------
        Function GetExcavationLevel() As Double
            ' The lower of the two side levels; with 10 and 4 this is 4.
            Return Math.Min(GetSurfaceELleft(), GetSurfaceELright())
        End Function
        '----------------------------------------------
        Function GetMaxSurfaceELleft() As Double
            Dim i As Integer
            ' Seeded with the first point so the result is a real surface level; the array must
            ' hold at least one point.
            GetMaxSurfaceELleft = SurfaceL(0).Y
            For i = 0 To SurfaceL.GetUpperBound(0)
                GetMaxSurfaceELleft = Math.Max(GetMaxSurfaceELleft, SurfaceL(i).Y)
            Next i
        End Function
        '----------------------------------------------
        Function GetMaxSurfaceELright() As Double
            Dim i As Integer
            ' Same maximum search over the right surface.
            GetMaxSurfaceELright = SurfaceR(0).Y
            For i = 0 To SurfaceR.GetUpperBound(0)
                GetMaxSurfaceELright = Math.Max(GetMaxSurfaceELright, SurfaceR(i).Y)
            Next i
        End Function
        '----------------------------------------------
        Sub MoveDX(ByRef DX As Double)
            ' Shifts every X (both surfaces, custom slope lines and any custom water surface) by
            ' DX while leaving elevations unchanged, so the whole geometry moves sideways
            ' together.
            Dim i As Integer
            For i = 0 To SurfaceL.GetUpperBound(0)
                SurfaceL(i).X += DX
            Next i
            For i = 0 To SurfaceR.GetUpperBound(0)
                SurfaceR(i).X += DX
            Next i
            For Each ITEM As SurfaceLine In Me.CustomSlopeSurface
                ITEM.Move(DX, 0)
            Next ITEM
            If (Water.CustomSurface) IsNot Nothing Then
                Water.CustomSurface.Move(DX, 0)
            End If
        End Sub
        '-------------------------------------------------------------------------------------------
        Function GET_ClassicalAssumptions(ByRef DIVS As String) As String
            ' Builds a text summary of the classical analysis options: drainage case and a line
            ' break, then the drive method, then the resist method, each followed by DIVS, then
            ' optional seismic terms.
            Dim CU As String
            Dim DriveANS As String
            Dim RN As String
            Dim RAns As String
            Dim iSoilCode As Integer
            Dim iSoilCodeCase As Integer
            iSoilCode = SoilCode_Index
            iSoilCodeCase = SoilCode_Case
            RN = "Classical: "
            ' Values other than 0 to 2 add no drainage label.
            Select Case UndrainedAnalysis
                Case 0
                    RN &= ("-Drained ")
                Case 1
                    RN &= ("-Undrained ")
                Case 2
                    RN &= ("-Undr par. ")
            End Select
            RN &= vbCrLf

            ' Drive method codes without a case here leave DriveANS empty, so only "Drive: " is
            ' shown for them.
            Select Case Drive_PressureMethod
                Case 0
                    DriveANS = "Ka"
                Case 8
                    ' Shows the Ko-Ka fraction, e.g. a ratio of 0.5 gives "Ka + 0.5(Ko-Ka)".
                    DriveANS = "Ka" & " + " & Math.Round(Drive_KaKoRat, 3) & "(Ko-Ka)"
                Case 9
                    DriveANS = "Ka x " & Math.Round(Drive_Ka_Mult, 3)
                Case 3
                    DriveANS = "Ka-Trap"
                    DriveANS &= "Km= " & Math.Round(Drive_Ka_Mult, 3)
                    DriveANS &= ("Htr(%)= " & Math.Round(Drive_Ka_Htri, 0) & "/" & Math.Round(Drive_Ka_HtriBot, 0))
                Case 15
                    DriveANS = "CTA-17 (Fact)"
                Case 6
                    DriveANS = "FHWA"
                    DriveANS &= ", Km= " & Math.Round(Drive_Ka_Mult, 3)
                    DriveANS &= (", m= " & Math.Round(mClay, 3))
                Case 14
                    DriveANS = "AASHTO-17, Temp Works"
                    ' This method always reports Km as 1.333, not the stored Drive_Ka_Mult.
                    DriveANS &= ", Km= " & Math.Round(1.3333, 3)
                    DriveANS &= (", m= " & Math.Round(mClay, 3))
                Case 1
                    DriveANS = "Ko"
                Case 2
                    DriveANS = "Peck 1969"
                    DriveANS &= (", m= " & Math.Round(mClay, 3))
                Case 5
                    DriveANS = "2 Step Rect"
                    DriveANS &= (", RM1= " & Math.Round(Drive_TwoStep_RM1, 3) & "x H")
                    DriveANS &= (", RM2= " & Math.Round(Drive_TwoStep_RM2, 3) & "x H")
                Case 4
                    DriveANS = "User Def."
            End Select
            If UseWallFRA Then DriveANS &= ", + " & GREEK_DELTA

            ' For drained, method 9, multiplier 1.2 and DIVS "; ", the text so far is "Classical:
            ' -Drained ", a line break, then "Drive: Ka x 1.2; ".
            DriveANS = RN & "Drive: " & DriveANS
            DriveANS &= DIVS

            ' Resist codes 0 to 3 are tested separately; any other code leaves RAns empty, and the
            ' string concatenation then adds nothing.
            If Resist_PressureMethod = 0 Then
                RAns = "Ko"
            End If
            If Resist_PressureMethod = 2 Then
                RAns = "Ko x " & Math.Round(Resist_Ko_M, 3)
            End If
            If Resist_PressureMethod = 1 Then
                RAns = "Kp"
            End If
            If Resist_PressureMethod = 3 Then
                RAns = "Kp/" & Math.Round(Resist_KpDIV, 3)
            End If
            If UseWallFRP Then
                ' The wall-friction note names the passive equation through ReturnKpShortString.
                RAns &= ",+ " & GREEK_DELTA & "-" & ReturnKpShortString()

            End If
            DriveANS &= " Resist: " & RAns & DIVS

            ' Seismic coefficients are shown in g to two decimals, only when EQ_Use is set.
            If EQ_Use Then DriveANS &= " EQ: Ax= " & Math.Round(EQ_ax, 2) & "g, Az= " & Math.Round(EQ_ay, 2) & "g "

            Return DriveANS
        End Function
        '----------------------------------------------
        Function GetMSEpreferredMethod(ByRef SupportType As Integer) As Integer
            ' Setting 0 picks the method from the support type (type 8 gives 1, others give 2);
            ' settings 1 to 3 pass through, and any other setting reaches the end and returns the
            ' Integer default 0.
            Select Case MSE_REINF_METHOD
                Case 0
                    Select Case SupportType
                        Case 8 ' support type 8 (TBL8)
                            Return 1
                        Case Else
                            Return 2
                    End Select
                Case 1
                    Return 1
                Case 2
                    Return 2
                Case 3
                    Return 3
            End Select

        End Function
        '-------------------------------------------------------------------------------------------
        Sub GetRightSurfaceToArray(ByRef x As Double(), ByRef y As Double())
            Dim i As Integer
            Dim UB As Integer
            UB = SurfaceR.GetUpperBound(0)
            ' ReDim gives the caller fresh arrays sized to the surface, replacing any arrays it
            ' passed in.
            ReDim x(UB)
            ReDim y(UB)
            For i = 0 To UB
                x(i) = SurfaceR(i).X
                y(i) = SurfaceR(i).Y
            Next i
        End Sub
        Sub GetLeftSurfaceToArray(ByRef x As Double(), ByRef y As Double())
            Dim i As Integer
            Dim UB As Integer
            UB = SurfaceL.GetUpperBound(0)
            ' Same copy for the left surface, point by point into separate X and Y arrays.
            ReDim x(UB)
            ReDim y(UB)
            For i = 0 To UB
                x(i) = SurfaceL(i).X
                y(i) = SurfaceL(i).Y
            Next i
        End Sub
        '-------------------------------------------------------------------------------------------------------------------
        Function ReturnTiebackSTRfactor(ByRef IsPermanent As Boolean, ByVal c As Steel_Code, ByRef TYPE_STEEL_PROFILE As Integer, ByRef Fy As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim BB As Double
            Dim Profile As Steel_AllowableTensionProfile
            ' Mode 0 uses fixed factors (0.5 permanent, 0.6 temporary), mode 1 the stage's own
            ' FS_TiebackSTR, and mode 2 a profile alpha. A mode outside 0 to 2 returns the Double
            ' default 0.
            Select Case TiebackSTRmode
                Case 0 'BY Codes: 0.6 for temporary in least, 0.5 for permanent
                    If IsPermanent Then
                        Return 0.5
                    Else
                        Return 0.6
                    End If
                Case 1 'Use user define coefficient
                    Return Me.FS_TiebackSTR
                Case 2 'Use the Connection alpha from the tieback profile (only for steel struts)
                    ' Preset to the user factor so mode 2 falls back to it when the steel code has
                    ' no tension profile.
                    BB = Me.FS_TiebackSTR
                    If c.HasAllowableTiebackProfile Then

                        If c.TiebackAllTensionProfile IsNot Nothing Then
                            BB = c.TiebackAllTensionProfile.ReturnAlpha(TYPE_STEEL_PROFILE, Fy, MyI)
                        End If

                    End If
                    Return BB
            End Select
        End Function
        '-----------------------------------------------------------------------------------------------------------------
        Function Mult_Codes(iCODE As Integer) As Boolean
            ' True when any entry with this code number is selected; unselected entries with the
            ' same number are ignored.
            For Each cod As MultCodeUse In Me.MultCode
                If cod.UserCodeIndex = iCODE Then
                    If cod.UseCode Then
                        Return True
                    End If
                End If
            Next
            Return False
        End Function
        Function Mult_CodesIsIncluded(iCODE As Integer) As Boolean
            ' Returns the included flag of the first selected entry with this number; False if
            ' none is selected.
            For Each cod As MultCodeUse In Me.MultCode
                If cod.UserCodeIndex = iCODE Then
                    If cod.UseCode Then
                        Return cod.CodesIsIncluded
                    End If
                End If
            Next
            Return False
        End Function
        Sub Mult_CodesIsIncludedSet(iCODE As Integer, val As Double)
            ' Updates every entry with this number, selected or not; any nonzero val means
            ' included.
            For Each cod As MultCodeUse In Me.MultCode
                If cod.UserCodeIndex = iCODE Then
                    cod.CodesIsIncluded = (val <> 0)
                End If
            Next
        End Sub
        Function HasInclinoDX() As Boolean
            ' A stage with no inclinometer reading has no displacements.
            If Me.InclinoRead Is Nothing Then
                Return False
            Else
                Return Me.InclinoRead.HasDX()
            End If
        End Function
        Function HasInclinoDXfitted() As Boolean
            If Me.InclinoRead Is Nothing Then
                Return False
            Else
                Return Me.InclinoRead.HasFittedDX()
            End If
        End Function
        ''' <summary>
        ''' Single-code mode reads the cohesion factor from the stage's chosen code and case.
        ''' Multiple-code mode reads case 0 of the supplied code, and 1 is returned when none is
        ''' supplied. With no soil code in use the factor stays 1.
        ''' </summary>
        Function ReturnFScohesion(ByRef UserSoilCode1 As General_SoilCode) As Double
            Dim aa
            aa = 1
            If SoilCode_Use And Not UseMultipleCodes Then
                aa = SoilCodes(SoilCode_Index).S(SoilCode_Case).F_C
            ElseIf UseMultipleCodes Then
                If UserSoilCode1 Is Nothing Then
                    Return 1
                Else
                    aa = UserSoilCode1.S(0).F_C
                End If
            End If
            Return aa
        End Function
        Function CheckSurfaceIntegrity() As Integer
            Dim UB As Integer
            Dim i As Integer
            Dim iTOT As Integer
            ' Counts every point removed across all passes; the total is the return value.
            iTOT = 0
            'REMOVE DUPLICATED POINTS
            Try
                ' Each pass removes at most one point per scan, then jumps to the label before
                ' Loop so the scan restarts with a fresh upper bound. Exit Do is reached only
                ' after a full scan finds nothing more. An exception ends that pass and keeps the
                ' count so far.
                Do
                    UB = SurfaceL.GetUpperBound(0)
                    ' The left duplicate pass needs at least three points. With left points
                    ' (0,0),(2,1),(2,1),(5,1), the second copy at index 2 is erased and the count
                    ' becomes 1.
                    If UB > 1 Then
                        For i = 0 To UB - 1
                            If SurfaceL(i).X = SurfaceL(i + 1).X And SurfaceL(i).Y = SurfaceL(i + 1).Y Then
                                iTOT += 1
                                ' The later point of an exact X and Y pair is handed to
                                ' Erase_SurfacePoint, with True selecting the left surface.
                                Erase_SurfacePoint(Me, i + 1, True)
                                GoTo lSTART0
                            End If
                        Next i
                    End If
                    Exit Do
lSTART0:
                Loop
            Catch ex As Exception

            End Try
            'REMOVE POINTS OUTSIDE THE CURRENT RANGE
            Try
                Do
                    UB = SurfaceL.GetUpperBound(0)
                    If UB > 1 Then
                        ' MIN AND MAX X 
                        Dim MINX As Double
                        Dim MAXX As Double
                        MINX = SurfaceL(0).X
                        ' The endpoints define the allowed X range; only interior points are
                        ' tested, so the endpoints are never removed here.
                        MAXX = SurfaceL(UB).X

                        For I = 1 To UB - 1
                            If SurfaceL(I).X < MINX Or SurfaceL(I).X > MAXX Then
                                iTOT += 1
                                Erase_SurfacePoint(Me, I, True)
                                GoTo lSTART1
                            End If
                        Next
                    End If
                    Exit Do
lSTART1:
                Loop
            Catch ex As Exception

            End Try

            Try
                Do
                    ' Unlike the left pass, the right duplicate pass runs even with two points.
                    UB = SurfaceR.GetUpperBound(0)
                    For i = 0 To UB - 1
                        If SurfaceR(i).X = SurfaceR(i + 1).X And SurfaceR(i).Y = SurfaceR(i + 1).Y Then
                            iTOT += 1
                            ' False selects the right surface for Erase_SurfacePoint.
                            Erase_SurfacePoint(Me, i + 1, False)
                            GoTo lSTART2
                        End If
                    Next i
                    Exit Do
lSTART2:
                Loop
            Catch ex As Exception

            End Try

            Try
                Do
                    UB = SurfaceR.GetUpperBound(0)
                    If UB > 1 Then
                        ' MIN AND MAX X 
                        Dim MINX As Double
                        Dim MAXX As Double
                        MINX = SurfaceR(0).X
                        ' Interior right points outside the endpoints' X range are removed one at
                        ' a time, each restarting the scan.
                        MAXX = SurfaceR(UB).X

                        For I = 1 To UB - 1
                            If SurfaceR(I).X < MINX Or SurfaceR(I).X > MAXX Then
                                iTOT += 1
                                Erase_SurfacePoint(Me, I, False)
                                GoTo lSTART3
                            End If
                        Next
                    End If
                    Exit Do
lSTART3:
                Loop
            Catch ex As Exception

            End Try

            'REMOVE BACKWARDS SURFACE PROGRESSION
            iTOT += CleanSurfaceProgression(Me.SurfaceL)
            iTOT += CleanSurfaceProgression(Me.SurfaceR)

            Return iTOT
        End Function
        'sometime the surface is cheanged after a rotation and a monotonic horizontal progression is lost
        Shared Function CleanSurfaceProgression(ByRef S As Dpoint()) As Integer
            Dim i As Integer
            CleanSurfaceProgression = 0
            Try


                Dim UB As Integer
                UB = S.GetUpperBound(0)
                ' Surfaces with fewer than three points are left untouched.
                If UB < 2 Then Exit Function

                Dim MINX As Double
                Dim MAXX As Double
                MINX = S(0).X
                MAXX = S(UB).X

                ' The array is truncated at the first interior point reaching the final X, which
                ' drops the original end point. For X values 0,12,5,10, the array keeps only 0 and
                ' 12. This truncation is not counted.
                For I = 1 To UB - 2
                    If S(I).X >= MAXX Then
                        ReDim Preserve S(I)
                        Exit For
                    End If
                Next

lSTART:
                UB = S.GetUpperBound(0)

                ' Restart point after each removal; the bound is reread because the array has
                ' shrunk.
                If UB < 2 Then Exit Function
                'CLEAN THE BACKWARD POINTS AT THE EXCAVATION TOE
                MINX = S(0).X
                ' Scanning from the end, interior points whose X equals the first point's X are
                ' removed one per pass and counted. For X values 0,0,0,4 two points go and 0,4
                ' remains, returning 2.
                For I = UB - 1 To 1 Step -1
                    If S(I).X = MINX Then
                        RemovePointFromArray(S, I)
                        CleanSurfaceProgression += 1
                        GoTo lSTART
                    End If
                Next
            Catch ex As Exception

            End Try
        End Function
        'PROGRESSIVE REMOVAL OF ELEMENT X FROM AN ARRAY OF DPOINTS
        Shared Sub RemovePointFromArray(ByRef arr As Dpoint(), index As Integer)
            Dim UB As Integer
            ' Later points shift down one place, then the array shrinks by one. Removing index 1
            ' from four points keeps the old points 0, 2 and 3.
            UB = arr.GetUpperBound(0)
            ' When index is the last element there is nothing to shift; only the shrink happens.
            If index < UB Then
                Dim i As Integer
                For i = index To UB - 1
                    arr(i).X = arr(i + 1).X
                    arr(i).Y = arr(i + 1).Y
                Next i
            End If
            ReDim Preserve arr(UB - 1)
        End Sub

        Public Sub SetLevel(ByRef EL As Double)
            Dim i As Integer
            ' Flattens both surfaces to elevation EL and keeps every X; a missing surface is
            ' skipped.
            If Not SurfaceL Is Nothing Then
                For i = 0 To SurfaceL.GetUpperBound(0)
                    SurfaceL(i).Y = EL
                Next i
            End If
            If Not SurfaceR Is Nothing Then
                For i = 0 To SurfaceR.GetUpperBound(0)
                    SurfaceR(i).Y = EL
                Next i
            End If
        End Sub

        '-----------------------------
        Sub RoundCoordinates(ByRef iR As Integer)
            ' The same iR is passed to RoundCoordinatesDpoint for both surfaces.
            RoundCoordinatesDpoint(Me.SurfaceL, iR)
            RoundCoordinatesDpoint(Me.SurfaceR, iR)
        End Sub
        '-----------------------------------------------------------------------
        Sub InsertPointIfUnique(ByRef PT As Dpoint)
            'DOESN[T CONTAIN THE POINT
            'IT ADDS THE POINT IF UNIQUE BETWEEN SURFACEL AND R
            Dim i As Integer
            ' The left surface is tried first. A point strictly inside its X range is handled
            ' there and never reaches the right surface.
            If Not Me.SurfaceL Is Nothing Then
                If (SurfaceL.GetUpperBound(0) > 0) Then
                    'INSERT DEL WHEN X IN= X RIGHT=X LEFT
                    If PT.X > SurfaceL(0).X And PT.X < SurfaceL(SurfaceL.GetUpperBound(0)).X Then
                        For i = 0 To SurfaceL.GetUpperBound(0) - 1
                            ' A point that PointsMatch (with argument 3) finds equal to an
                            ' existing one replaces it with the exact new coordinates instead of
                            ' adding a point; the last point is not compared.
                            If Mod_Math.PointsMatch(SurfaceL(i), PT, 3) Then
                                SurfaceL(i) = New Dpoint With {.X = PT.X, .Y = PT.Y}
                                Exit Sub
                            End If
                        Next
                        ' Inserts after the last point, scanning from the end, whose X is below
                        ' PT.X. Left X values 0,5,10 with PT.X=7 become 0,5,7,10.
                        For i = SurfaceL.GetUpperBound(0) - 1 To 0 Step -1
                            If (PT.X > SurfaceL(i).X) Then
                                InsertDpointInArray(PT, SurfaceL, i + 1)
                                Exit Sub
                            End If
                        Next i
                        Exit Sub
                    End If
                End If
            End If
            If Not Me.SurfaceR Is Nothing Then
                If (Me.SurfaceR.GetUpperBound(0) > 0) Then
                    'INSERT DEL WHEN x in= x Right=x Left
                    If PT.X > SurfaceR(0).X And PT.X < SurfaceR(SurfaceR.GetUpperBound(0)).X Then
                        For i = 0 To SurfaceR.GetUpperBound(0) - 1
                            If Mod_Math.PointsMatch(SurfaceR(i), PT, 3) Then
                                SurfaceR(i) = New Dpoint With {.X = PT.X, .Y = PT.Y}
                                Exit Sub
                            End If
                        Next
                        ' Same ordered insertion as on the left side, keeping the X progression of
                        ' the right surface.
                        For i = SurfaceR.GetUpperBound(0) - 1 To 0 Step -1
                            If (PT.X > SurfaceR(i).X) Then
                                InsertDpointInArray(PT, SurfaceR, i + 1)
                                Exit Sub
                            End If
                        Next i
                    Else
                        'DON'T CONSIDER THE POINT
                        Exit Sub
                    End If
                End If
            End If

        End Sub
    End Class
End Module
End Namespace
