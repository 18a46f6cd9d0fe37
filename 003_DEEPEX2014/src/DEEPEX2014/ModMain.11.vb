' Declares the value records shared by the wall-analysis code, such as points, tolerance limits,
' per-run statistics, soil spring state, unit factors, soil clusters, user beams and custom
' pressure envelopes. It also holds helpers that append a support or line load to a design
' section, size its per-stage arrays from the section's stage count, activate it from the current
' stage and then redraw the section bitmaps. The rest are standalone utilities: text-box
' validation against a limit, polling for file locks or file existence, clipboard export,
' unit-dependent atmospheric pressure, and date formatting with layered fallbacks.
Imports DeepEx2
Imports DeepExLinkCsharp

Namespace DEEPEX2014
Partial Module ModMain
	Public Structure Dpoint
		Dim X As Double
		Dim Y As Double
		Dim DetectPath As MOD_NewDrawingFunctions.DetectionPath
	End Structure
	Public Structure ToleranceLimits
		Dim TOL_TYPE As Integer
		Dim TOL_PERCENT As Double
		Dim TOL_MIN As Double
	End Structure
	Public Structure DEEP_Statistic
        Dim nI As Integer
        Dim Mmax As Double
		Dim Mmin As Double
		Dim Vmax As Double
		Dim Dmax As Double
		Dim Dmin As Double
		Dim Dvmax As Double
		Dim Rmax() As Double
        Dim Rmin() As Double
		Dim FSembed As Double
		Dim FSpass As Double
		Dim FSrot As Double
		Dim FSbasal As Double
		Dim FSslope As Double
		Dim SpringHasFailed As Boolean
	End Structure
	Public Structure SoilSpring
		Dim Z As Double
		Dim IsActive() As Boolean
		Dim IsExcavated() As Boolean
		Dim Index As Integer
		Dim DIR As Double
		Dim SoilType() As Integer
		Dim InitialUndrained() As Boolean
		Dim SoilIndex() As Integer
		Dim LayerIndex() As Integer
		Dim k() As Double
		Dim e50() As Double
		Dim Fr() As Double
		Dim c() As Double
		Dim Bond() As Double
		Dim gT() As Double
		Dim gD() As Double
		Dim Kur() As Double
		Dim fDM7 As Double
		Dim kLinA() As Double
		Dim kLinP() As Double
		Dim b() As Double
		Dim bA() As Double
		Dim bP() As Double
		Dim Sa() As Double
		Dim SaNoFriction() As Double
		Dim So() As Double
		Dim Sp() As Double
		Dim Sv() As Double
		Dim Sht() As Double
		Dim tf() As Double
        Dim tfDES() As Double
		Dim tfTension() As Double
        Dim tfTensionDES() As Double 'removes reduction factors
        Dim OCR() As Double
		Dim Ko() As Double
		Dim IsSubmerged() As Boolean
		Dim R() As Double
		Dim R0() As Double
		Dim Rmin() As Double
		Dim Rmax() As Double
		Dim x() As Double
		Dim x0() As Double
		Dim xMax() As Double
		Dim xMin() As Double
		Dim SvMin As Double
		Dim SvMax As Double
		Dim Kx() As Double
        Dim Tshear_A() As Double
        Dim Tshear_P() As Double
    End Structure
	Public Structure Spring
		Dim InNonLinear As Object
		Dim Name As String
		Dim kNL() As Double
		Dim Kfix As Double
	End Structure
	''' <summary>
	''' Each Double is a multiplier for one kind of quantity, and the matching r-prefixed Integer is
	''' its print precision; GetAtmosphericPressure rescales a pressure by the ratio of the S
	''' factors of two UnitConvert entries.
	''' </summary>
	Public Structure UnitConversion
		Dim Name As String
        Dim L As Double 'Units for Length
		Dim D As Double 'Units for Displacement
		Dim Dx As Double 'Units for X Displacement
        Dim Dmm As Double 'Millimeter Displacement
		Dim g As Double 'units for specific weight
		Dim F As Double 'units for Force
        Dim E As Double 'units for Elastic constant
		Dim A As Double 'units for Area
		Dim fc As Double 'units for Concrete strength
        Dim S As Double 'units for Stress
		Dim c As Double 'units for cohesion
		Dim M As Double 'units for Moments
		Dim I As Double 'units for Moment of inertia
        Dim Sx As Double 'units for Length over Moment of inertia
		Dim W As Double 'units for line loads
        Dim PR As Double 'units for pressure (INCLUDES GAMMA subtraction or adding)
		Dim Fsub As Double 'units for submerged force
		Dim rL As Integer
		Dim rD As Integer
        Dim rDx As Integer '# of number to print unit length/ Moment of Inertia (I)
		Dim rg As Integer
		Dim rF As Integer
        Dim rE As Integer
		Dim rA As Integer
		Dim rfc As Integer
		Dim rS As Integer
		Dim rc As Integer
		Dim rM As Integer
        Dim rI As Integer '# of number to print unit length / Moment of Inertia (I)
        Dim rSx As Integer
		Dim rW As Integer
		Dim IsCelcius As Boolean
	End Structure
	Public Structure SoilCluster
		Dim SoilType As MODsoils.Soil
		Dim Points() As Point
		Dim Np As Integer
		Dim Gpath() As Integer
	End Structure
	Public Structure UserBeam
		Dim Ztop As Double
		Dim Zbot As Double
		Dim I As Double
		Dim t As Double
		Dim UserMatIndex As Integer
		Dim E As Double
		Dim ERC1 As Integer
		Dim ERC2 As Integer
	End Structure
	Public Structure CustomPressureEnvelope
		Dim Y() As Double
		Dim P() As Double
		Dim WallIndex As Integer
	End Structure

	''' <summary>
	''' Builds a soil-spring support (Type 5, Angle -180) with fixed default stiffness and length
	''' values and appends it to MySPR; the same sequence with different defaults is used for wale
	''' supports below.
	''' </summary>
	Public Sub AddNewSpring(ByRef MySPR As List(Of MOD_Supports.Support), ByVal FirstSupport As Boolean, ByVal MyX1 As Double, ByVal MyY1 As Double, ByVal EA As Double, ByVal nSectionCur As Integer, ByRef StageCur As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim i As Integer
        Dim J As Integer
        Dim MyAngle As Double
        Dim MyS As Double

        Dim MyNstages As Integer
        MyNstages = P3.DesignSections(nSectionCur).GetNumberOfStages()

        ' The tag manager is advanced before the support is added, so the new support takes a
        ' fresh tag rather than the previous one.
        DS.TagManager.SetNextTagSupport()
        MySPR.Add(New MOD_Supports.Support)
        ' The new support is the last list element; every later assignment goes through this
        ' index.
        J = MySPR.Count() - 1
        MySPR(J).Tag = DS.TagManager.ReturnCurrentSupportTag
        MOD_Supports.Redim_Support_Nstages(MySPR(J), MyNstages, 0)
        ' The loop writes indices 0 through MyNstages inclusive, so the resize call above must
        ' leave MyNstages + 1 entries in wL and ThermalE.
        For i = 0 To MyNstages
            MySPR(J).wL(i) = 0.6
            MySPR(J).ThermalE(i) = 0.0
        Next

        MySPR(J).Z = MyY1
        MySPR(J).X = MyX1
        MySPR(J).Rfix = 50.0
        MySPR(J).Type = 5 'soil spring
        MySPR(J).Index = 0
        MyAngle = -180
        MySPR(J).Angle = MyAngle
        MySPR(J).S = 1.0
        MyS = 10.0
        MySPR(J).Lfree = 1.0
        MySPR(J).Lfix = 1.0
        MySPR(J).Kx = 1.0
        MySPR(J).EA = EA
        MySPR(J).IsPermanent = False
        MySPR(J).WaleBeamIndex = -1
        MySPR(J).WaleBeamIndexEnd = -1

        '11-7-2008 ADDED FOR INACTIVE STAGES---------------
        ActivateSupportForStages(MySPR(J), True, False, StageCur, MyNstages, MyNstages)
        SetSupportEndFix(MySPR(J), True, True, 0, MyNstages, MyNstages)
        MOD_DesignSections.UpdateBitmapsNow(P3.DesignSections, False, nSectionCur)

        MySPR(J).WallIndexEnd = -1

    End Sub

	''' <summary>
	''' Same steps as AddNewSpring, but creates a Type 6 support at angle 0 with zero Kx and free
	''' and fixed lengths of 10, and takes its activation stage from MyN instead of a ByRef stage.
	''' </summary>
	Public Sub AddNewWaleSupport(ByRef MySPR As List(Of MOD_Supports.Support), ByVal FirstSupport As Boolean, ByVal MyX1 As Double, ByVal MyY1 As Double, ByVal nSectionCur As Integer, ByVal MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim i As Integer
        Dim J As Integer
        Dim MyAngle As Double
        Dim MyS As Double

        Dim MyNstages As Integer
        MyNstages = P3.DesignSections(nSectionCur).GetNumberOfStages()
        Dim StageCur As Integer = MyN

        DS.TagManager.SetNextTagSupport()
        MySPR.Add(New MOD_Supports.Support)
        J = MySPR.Count() - 1
        MySPR(J).Tag = DS.TagManager.ReturnCurrentSupportTag
        MOD_Supports.Redim_Support_Nstages(MySPR(J), MyNstages, 0)
        For i = 0 To MyNstages
            MySPR(J).wL(i) = 0.6
            MySPR(J).ThermalE(i) = 0.0
        Next

        MySPR(J).Z = MyY1
        MySPR(J).X = MyX1
        MySPR(J).Rfix = 50.0
        MySPR(J).Type = 6 'wale beam attachment
        MySPR(J).Index = 0
        MyAngle = 0.0
        MySPR(J).Angle = MyAngle
        MySPR(J).S = 1.0
        MySPR(J).Kx = 0.0
        MyS = 10.0
        MySPR(J).Lfree = 10.0
        MySPR(J).Lfix = 10.0
        MySPR(J).IsPermanent = False
        MySPR(J).WaleBeamIndex = -1
        MySPR(J).WaleBeamIndexEnd = -1

        '11-7-2008 ADDED FOR INACTIVE STAGES---------------
        ActivateSupportForStages(MySPR(J), True, False, StageCur, MyNstages, MyNstages)
        SetSupportEndFix(MySPR(J), True, True, 0, MyNstages, MyNstages)
        MOD_DesignSections.UpdateBitmapsNow(P3.DesignSections, False, nSectionCur)

        MySPR(J).WallIndexEnd = -1
    End Sub

	Public Sub AddNewSurfaceLineLoad(ByRef MyL As List(Of MOD_LineLoads.LineLoad), ByVal FirstLoad As Boolean, ByVal MyX1 As Double, ByVal MyY1 As Double, ByVal MyQz As Double, ByVal MyQx As Double, ByVal nSectionCur As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        ' The stored stage count is refreshed first, so the per-stage arrays below match the
        ' section's current number of stages.
        P3.DesignSections(nSectionCur).Nstages = P3.DesignSections(nSectionCur).GetNumberOfStages()
        Dim i As Integer
        Dim J As Integer
        Dim n As Integer = P3.DesignSections(nSectionCur).Nstages
        Dim StageCur As Integer = P3.DesignSections(nSectionCur).StageCur

        MyL.Add(New MOD_LineLoads.LineLoad)
        J = MyL.Count() - 1


        ' The placeholder added above is replaced by a fresh object, and its name is its list
        ' index as text, so the third load in the list is named "2".
        MyL(J) = New MOD_LineLoads.LineLoad
        MyL(J).name = CStr(J)
        MyL(J).X = MyX1

        MyL(J).IsSurface = True
        MyL(J).IsElastic = True
        MyL(J).IsOnWall = False
        MyL(J).KeepBehindWall = False '9/13/2013
        ' IsActive is rebuilt without Preserve, while Z, Px and Pz keep any existing entries; each
        ' ends up with n + 1 slots, indices 0 to n.
        ReDim MyL(J).IsActive(n)
        ReDim Preserve MyL(J).Z(n)
        ReDim Preserve MyL(J).Px(n)
        ReDim Preserve MyL(J).Pz(n)
        ' Every stage starts with the same Px and Pz and is inactive; ActivateLineLoad then
        ' switches stages on relative to StageCur.
        For i = 0 To n
            MyL(J).Px(i) = MyQx
            MyL(J).Pz(i) = MyQz
            MyL(J).IsActive(i) = False
            AdjustSurfaceLineLoad(MyL(J), P3.DesignSections(nSectionCur), P3)
        Next

        If MyL(J).IsSurface = True Then
            AdjustSurfaceLineLoad(MyL(J), P3.DesignSections(nSectionCur), P3)
        End If

        ActivateLineLoad(MyL(J), True, StageCur, n)
        MOD_DesignSections.UpdateBitmapsNow(P3.DesignSections, False, nSectionCur)

    End Sub

	''' <summary>
	''' Unlike the surface load, the wall load is built by the design section itself, which receives
	''' the current stage; this routine only refreshes the stage count and redraws.
	''' </summary>
	Public Sub AddNewWallLineLoad(ByRef MyL As List(Of MOD_LineLoads.LineLoad), ByVal MyX1 As Double, ByVal MyY1 As Double, ByVal MyQz As Double, ByVal MyQx As Double, ByVal nSectionCur As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        P3.DesignSections(nSectionCur).Nstages = P3.DesignSections(nSectionCur).GetNumberOfStages()
        Dim n As Integer = P3.DesignSections(nSectionCur).Nstages
        Dim StageCur As Integer = P3.DesignSections(nSectionCur).StageCur

        P3.DesignSections(nSectionCur).AddNewWallLineLoad(MyX1, MyY1, MyQz, MyQx, StageCur)

        MOD_DesignSections.UpdateBitmapsNow(P3.DesignSections, False, nSectionCur)

    End Sub

	''' <summary>
	''' Creates the building wizard with nB = -1 and the clicked coordinates, then disposes it; any
	''' exception from either step is swallowed, and the bitmaps are redrawn with True in every
	''' case.
	''' </summary>
	Public Sub AddNewBuilding(ByVal Xc As Double, ByVal Yc As Double, ByVal nSectionCur As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Try

			Dim MyNewWaleWizard As FRM_BuildingWiz
			Dim nB As Integer = -1
			MyNewWaleWizard = New FRM_BuildingWiz(nB, True, Xc, Yc, nSectionCur)

			Try
				MyNewWaleWizard.Dispose()
			Catch ex As Exception

			End Try


		Catch ex As Exception

		End Try
        MOD_DesignSections.UpdateBitmapsNow(P3.DesignSections, True, nSectionCur)

    End Sub

	''' <summary>
	''' Deletes every file in dir and, recursively, in each subdirectory, but leaves the directories
	''' themselves in place, so the folder tree survives empty.
	''' </summary>
	Sub DeleteDirContents(ByVal dir As System.IO.DirectoryInfo)
        For Each DiskF As System.IO.FileInfo In dir.GetFiles
            DiskF.Delete()
        Next
        Dim subDir As System.IO.DirectoryInfo
        For Each subDir In dir.GetDirectories
            DeleteDirContents(subDir)
        Next
    End Sub

	''' <summary>
	''' Shows Value in target only when it passes the limit test, otherwise "Omitted"; with Value 5
	''' and limValue 5, GreaterEqual True shows "5" and False shows "Omitted".
	''' </summary>
	Sub WriteTextBox(ByRef Value As Double, ByRef target As Object, ByRef limValue As Double, ByRef GreaterEqual As Boolean)
        'Value - is the value we want to write

        Dim MyS As String

        MyS = "Omitted"
        If GreaterEqual = True Then
            If Value >= limValue Then
                MyS = Value
            End If
        Else
            If Value > limValue Then
                MyS = Value
            End If
        End If

        target.text = MyS

	End Sub

	''' <summary>
	''' Parses the text and stores it in Parameter if it passes the limit; a failing value is either
	''' clamped to limValue or rejected, and the box text is rewritten to the accepted value or
	''' "Omitted".
	''' </summary>
	Sub GetTextBox(ByRef sender As Object, ByRef limValue As Double, ByRef GreaterEqual As Boolean, ByRef Parameter As Double, ByRef ReplaceWithLimValue As Boolean)

		Dim MyTstr As String

		MyTstr = "Omitted"
		Try
			Dim MyNewValue As Double
			' Text that cannot be converted to Double throws here and takes the same path as a
			' rejected value.
			MyNewValue = (sender.text)

			If GreaterEqual = True Then
				If MyNewValue >= limValue Then
					Parameter = MyNewValue
					MyTstr = MyNewValue
				Else
					If ReplaceWithLimValue = False Then
						Throw New Exception
					Else
						Parameter = limValue
						MyTstr = Parameter
					End If
				End If
			Else
				If MyNewValue > limValue Then
					Parameter = MyNewValue
					MyTstr = MyNewValue
				Else
					If ReplaceWithLimValue = False Then
						Throw New Exception
					Else
						Parameter = limValue
						MyTstr = Parameter
					End If
				End If

			End If


		Catch ex As Exception
			' A rejected or unparsable entry leaves Parameter one below the limit, so it fails the
			' limit test and the caller can detect it; with limValue 0, GreaterEqual True,
			' replacement off and text "-2", Parameter becomes -1 and the box shows "Omitted",
			' while with replacement on Parameter becomes 0 and the box shows "0".
			Parameter = limValue - 1
		End Try

		sender.text = MyTstr

	End Sub

    ''' <summary>
    ''' Only builds and shows the message containing MyCODE; nothing here ends the program, and M is
    ''' not read.
    ''' </summary>
    Sub ReadMyReleaseVersion(ByRef M As Object, ByRef MyCODE As Integer)
        Dim strT As String

        strT = "Program is not licensed: " & MyCODE & vbNewLine
        strT = strT & "program will close."
        MsgBox(strT, , "Warning: License")
    End Sub

	''' <summary>
	''' Any error jumps to err_ and the routine returns silently, leaving SetReleaseNumber as it
	''' was.
	''' </summary>
	Sub ExamineReleaseNumber()
		On Error GoTo err_

		Dim MyF As String
		MyF = ParentDirectory & "\SetRelease.txt"
        If My.Computer.FileSystem.FileExists(MyF) = True Then
            Dim TextLine As String
            Dim Filewriter As Integer
            Filewriter = 109
            FileOpen(Filewriter, MyF, OpenMode.Input)
            ' Each line read overwrites SetReleaseNumber, so the last line of the file is the
            ' value kept.
            Do While Not EOF(Filewriter)
                TextLine = LineInput(Filewriter)
                SetReleaseNumber = TextLine
            Loop
            FileClose(Filewriter)
        End If
err_:

	End Sub

    ''' <summary>
    ''' Seconds are converted to whole milliseconds, so 0.5 sleeps 500 ms on the calling thread.
    ''' </summary>
    Sub wait(ByVal seconds As Single)
        Threading.Thread.Sleep(CInt(seconds * 1000))
    End Sub

	Function IsFileOpen(ByVal fileName As String) As Boolean
		Dim file As New IO.FileInfo(fileName)
		Return IsFileOpen(file)
	End Function

	''' <summary>
	''' An exclusive read-write open that succeeds means no other handle holds the file; the stream
	''' is closed at once so the test itself leaves no lock.
	''' </summary>
	Function IsFileOpen(ByVal file As System.IO.FileInfo) As Boolean
		Dim stream As System.IO.FileStream = Nothing
		Try
			stream = file.Open(IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
			stream.Close()
			Return False 'no error while opening the file?>file is not open
		Catch ex As Exception
			If TypeOf ex Is IO.IOException AndAlso IsFileLocked(ex) Then
				Return True 'file is open
			End If
		End Try
		' Failures other than a sharing or lock violation, such as a missing file or denied
		' access, also report the file as open.
		Return True 'file is open
	End Function

	Function IsFileLocked(ByVal exception As Exception) As Boolean
		' The low 16 bits of the HRESULT carry the Win32 error code; for example an HRESULT of
		' 0x80070020 yields 0x20, which is 32.
		Dim errorCode As Integer = Runtime.InteropServices.Marshal.GetHRForException(exception) And ((1 << 16) - 1)
		Return errorCode = 32 OrElse errorCode = 33 '32..sharing violation, 33..lock violation
	End Function

	''' <summary>
	''' Returns True as soon as IsFileOpen reports the file free, and False once timeMax has
	''' elapsed; with step 0.5 and timeMax 2 it checks at most four times, and with timeMax 0 it
	''' returns False without checking.
	''' </summary>
	Function WaitFileToOpen(ByVal fileName As String, ByRef StepsBetweenChecks As Single, ByRef timeMax As Single) As Boolean
		Dim timePassed As Single = 0
		Do Until timePassed >= timeMax
			If Not IsFileOpen(fileName) Then 'when the file is CLOSED
				Return True
			End If
			wait(StepsBetweenChecks)
			timePassed += StepsBetweenChecks
		Loop
		Return False
	End Function

	''' <summary>
	''' Existence is tested before the time limit, so even timeMax 0 gets one check; with step 0.5
	''' and timeMax 2 it checks five times (0, 0.5, 1, 1.5, 2 seconds). With a zero step and
	''' positive timeMax the elapsed time never grows, so the loop ends only when the file appears.
	''' </summary>
	Function WaitIfFileExists(ByRef fileName As String, ByRef timStep As Single, ByRef timeMax As Single)
		Dim timePassed As Single = 0
		Do
			If My.Computer.FileSystem.FileExists(fileName) = True Then
				Return True
			End If
			If timePassed >= timeMax Then
				Return False
			End If
			wait(timStep)
			timePassed += timStep
		Loop
	End Function

	''' <summary>
	''' Selecting all cells replaces the user's selection in DGR; header text is always included,
	''' and any clipboard or grid error is swallowed, leaving the clipboard cleared or unchanged.
	''' </summary>
	Sub CopyDataGridToClipBoard1(ByRef DGR As DataGridView)
		Try
			Clipboard.Clear()

			DGR.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
			DGR.SelectAll()
			Clipboard.SetDataObject(DGR.GetClipboardContent())
		Catch ex As Exception

		End Try

	End Sub

    ''' <summary>
    ''' The shown text is WarnDaysLeft followed directly by Dcount, with no separator added.
    ''' </summary>
    Sub LaunchDwarn(ByRef Dcount As String)

        MsgBox(WarnDaysLeft & Dcount, , MyProgName & ": Warning")
	End Sub

    ''' <summary>
    ''' Unit systems 1 and 2 use fixed values; higher systems rescale 101 by UnitConvert(1).S
    ''' divided by the S factor of entry UnitSystem - 1, so system 3 uses entry 2. A UnitSystem of 0
    ''' or below matches no case and returns 0.
    ''' </summary>
    Public Function GetAtmosphericPressure(ByVal MyI As MODprojectInfo.ProjectInformation) As Double

        Select Case MyI.UnitSystem
            Case 1
                GetAtmosphericPressure = 2.1
            Case 2
                GetAtmosphericPressure = 101.0
            Case > 2
                GetAtmosphericPressure = 101 * UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S
        End Select

    End Function

    ''' <summary>
    ''' A value in (0, 1] is taken as a fraction; if the user agrees it becomes a percentage rounded
    ''' to three decimals, so 0.12345 becomes 12.345. Zero, negatives and values above 1 are left
    ''' unchanged.
    ''' </summary>
    Public Sub ReturnAdjustedValueToPercentage(ByRef MyVAL As Double)
        If MyVAL > 0 And MyVAL <= 1 Then
            Dim strT As String
            strT = "Values need to be in percentage. Would you like us to change this to " & Math.Round(MyVAL * 100, 3) & " %?"
            If MsgBox(strT, MsgBoxStyle.YesNo, MyProgName & ": Reasonable value") = MsgBoxResult.Yes Then
                MyVAL = Math.Round(MyVAL * 100, 3)
            End If

        End If
    End Sub

    Public Function ExamineDXchecks() As Boolean
        Dim MyL As Integer
        ' Days is truncated to whole days, so a gap of 47 hours in either direction gives 1 and
        ' returns True, while 48 hours gives 2 and returns False.
        MyL = Math.Abs(Date.Now.Subtract(TimeDX).Days)
        If MyL > 1 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' RunsDX grows only in release builds and only when TimeDX is more than one whole day away
    ''' from now.
    ''' </summary>
    Sub CheckAnalysisStabilityWarning502() 'since 2022 we removed buggy message

        If VersionRelease = True Then
            If ExamineDXchecks() = False Then
                RunsDX += 1
            End If
        End If

    End Sub

	''' <summary>
	''' Returns the first file number strictly above nFILEmin that is not in use; for example, with
	''' nFILEmin 109 and 110 already open, it returns 111.
	''' </summary>
	Function GetFreeFileNumberAbove(ByRef nFILEmin As Integer) As Integer
		Dim i As Integer = nFILEmin
		Dim testCompleted As Boolean = False

		Do

			Try
				i += 1

				' Opening the NUL device touches no real file, so the only expected failure is an
				' IOException for a number already in use, which makes the loop try the next
				' number; other exception types leave the loop and propagate.
				FileOpen(i, "NUL", OpenMode.Input) 'this should throw an exception if #i is already in use
				'it was not in use, otherwise exception is thrown
				testCompleted = True 'test completed

			Catch IOE As System.IO.IOException
				'the file number is already in use
			Finally
				' The probe handle is closed only when the open succeeded, so the returned number
				' is free again for the caller.
				If testCompleted = True Then
					FileClose(i) 'no activity on filesystem
				End If
			End Try
		Loop Until testCompleted = True

		'testCompleted is true and i is free file number above input value
		GetFreeFileNumberAbove = i
	End Function

    Public Function FormatToUSDate(ByVal inputDate As DateTime) As String
        Try
            ' First attempt: Use en-US culture (recommended approach)
            Dim USCulture As System.Globalization.CultureInfo = System.Globalization.CultureInfo.GetCultureInfo("en-US")
            ' The en-US pattern gives a 12-hour clock with AM/PM, so 14:05:09 prints as 02:05:09
            ' PM; every fallback below uses a 24-hour clock with no AM/PM, so the output shape
            ' depends on which path ran.
            Return inputDate.ToString("MM/dd/yyyy hh:mm:ss tt", USCulture)

        Catch cultureEx As System.Globalization.CultureNotFoundException
            ' Culture not available - try invariant culture
            Try
                Return inputDate.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
            Catch formatEx As FormatException
                ' Invariant culture failed - try custom format
                Try
                    Return String.Format("{0:00}/{1:00}/{2:0000} {3:00}:{4:00}:{5:00}",
                                  inputDate.Month, inputDate.Day, inputDate.Year,
                                  inputDate.Hour, inputDate.Minute, inputDate.Second)
                Catch
                    Return inputDate.Month.ToString("00") & "/" & inputDate.Day.ToString("00") & "/" & inputDate.Year.ToString("0000") & " " & inputDate.Hour.ToString("00") & ":" & inputDate.Minute.ToString("00") & ":" & inputDate.Second.ToString("00")
                End Try
            End Try

        Catch ex As Exception
            ' Any other error - try simple fallback first
            Try
                Return inputDate.Month.ToString("00") & "/" & inputDate.Day.ToString("00") & "/" & inputDate.Year.ToString("0000") & " " & inputDate.TimeOfDay.ToString()
            Catch
                ' When every formatting attempt fails, the result is a bracketed error text
                ' carrying the first exception's message rather than a date.
                Return "[DATE_FORMAT_ERROR: " & ex.Message & "]"
            End Try
        End Try
    End Function

End Module
End Namespace
