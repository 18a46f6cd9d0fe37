' Keeps the full description of a hydraulic waler section: its main, transition and jack ram steel
' sections, ram forces and lengths, joint capacities, standpipe diameters and three sets of joint
' dimensions. It moves that record between units, delimited text, XML and plan drawings. The text
' format is positional: FromString reads exactly the fields ToString writes, in the same order,
' and later fields are gated on the format version number so older records still load with
' defaults. The database wrappers put the format version and unit system on the first two lines
' and, after reading, convert the values when the stored unit system differs from the project's.
' Tags come from one shared counter, and the drawing routines add each outline they draw to a path
' the caller passes in.
Namespace DEEPEX2014
Public Module MOD_HydraulicWales

#Region "Classes"
    ''' <summary>
    ''' One waler section record, held in public fields that the text, XML, copy and unit routines
    ''' below must all list in step. A field added here is lost by any of those routines that does
    ''' not also handle it.
    ''' </summary>
    Public Class HydraulicWale

        ''' <summary>
        ''' Codes for a joint's type. Zero is also the value an unset Integer field holds, so a
        ''' joint whose type was never read counts as this one.
        ''' </summary>
        Public Const JOINTTYPE_SINGLEPINONFLANGE As Integer = 0 'The default type
        Public Const JOINTTYPE_SINGLEPINONMAINAXIS As Integer = 1
        Public Const JOINTTYPE_DOUBLEPINEXTERNAL As Integer = 2
        Public Const JOINTTYPE_EXTERNALSINGLEPIN As Integer = 3 '(not currently implemented.)
        Public Const JOINTTYPE_EXTERNALPIN_TO_MAIN As Integer = 4 '(not currently implemented.)

        ''' <summary>
        ''' Name and Manufacturer share one text line, separated by DIVS, so Name must not contain
        ''' the DIVS text or the reader will split it early.
        ''' </summary>
        Public Name As String
        Public Manufacturer As String
        ''' <summary>
        ''' Its E and Ixx are the only inputs to ReturnEI, ReturnE and ReturnI.
        ''' </summary>
        Public MainSection As MOD_SteelBeams.SteelBeam  'MOD v12.27.01 added (only one that is necessary)

        ''' <summary>
        ''' When UseMultipleBeams is True, ReturnEI and ReturnI multiply Ixx by nBeams. nBeams has
        ''' no effect otherwise.
        ''' </summary>
        Public UseMultipleBeams As Boolean
        Public nBeams As Integer
        ''' <summary>
        ''' Converted with the small-dimension factor U.Dx, not the length factor U.L.
        ''' </summary>
        Public Cclear As Double
        Public MyColor As Color

        Public HasTransition As Boolean
        Public TRANS As MOD_SteelBeams.SteelBeam
        ''' <summary>
        ''' A length, converted with U.L and rounded with U.rL.
        ''' </summary>
        Public Ltrans As Double

        ''' <summary>
        ''' In text output this is written only from format 12.52 on, and an empty value is first
        ''' replaced by a single space.
        ''' </summary>
        Public JackDesignation As String
        Public JackType As Integer
        ''' <summary>
        ''' The inner and outer ram sections are the only beams that ModifyUnitsRam converts and
        ''' that the jack-only database record carries.
        ''' </summary>
        Public HYDinn As MOD_SteelBeams.SteelBeam
        Public HYDinn_IsDoubleMember As Boolean  '(MOD v12.52 added) indicate if the inner ram assembly is made of two separate beams.
        Public HYDout As MOD_SteelBeams.SteelBeam
        ''' <summary>
        ''' The seven values HYD_PmaxULT to HYDout_MmaxALL are always written and read together, in
        ''' this order, in both the full record and the jack-only record.
        ''' </summary>
        Public HYD_PmaxULT As Double
        Public HYD_PmaxALL As Double
        Public HYD_Lmax As Double
        Public HYD_Lmin As Double
        Public HYDout_L As Double
        Public HYDout_MmaxULT As Double
        Public HYDout_MmaxALL As Double

        ''' <summary>
        ''' Main joint moment capacities. Records older than 12.47 have no outer values, so the
        ''' reader copies these into JointCapMout_ULT and JointCapMout_ALL.
        ''' </summary>
        Public JointCapMULT As Double
        Public JointCapMALL As Double

        'MOD v12.47 added
        Public JointCapMout_ULT As Double
        Public JointCapMout_ALL As Double

        'MOD v12.45 added
        Public JointMain_Type As Integer


        'MOD 12.42
        Public STDL As New List(Of Double) '(list of diameters of standpipes used, three standpipes, five standpipes, etc.)
        ''' <summary>
        ''' Converted with U.L and written on its own line from format 12.42 on.
        ''' </summary>
        Public LpinOffset As Double  '(center of column to center of pin, offset dimension)

        'MOD 12.44 added
        Public IncludeJointDetails As Boolean
        ''' <summary>
        ''' JointDimensions is a Structure, so these fields hold values, not shared references.
        ''' Routines that change them take them ByRef.
        ''' </summary>
        Public MainJoint As JointDimensions
        Public StartJoint As JointDimensions

#Region "v12.41"

        'MOD 12.41  added
        Public EndJointTypeOptionAvailable As Boolean

#End Region

        'MOD 12.42
        Public EndJoint As JointDimensions
        ''' <summary>
        ''' SpecifyJointShearCap and the two shear capacities are carried only by XML and Copy. The
        ''' text format does not write them.
        ''' </summary>
        Public SpecifyJointShearCap As Boolean
        Public VCAP_JOINT_ALL As Double
        Public VCAP_JOINT_ULT As Double

#Region "Item Tagging Property"
        Public TAG As String
        ''' <summary>
        ''' Each call raises the shared counter and builds a new tag from it.
        ''' </summary>
        Shared Function GetNextTag() As String
            HydraulicWale.NextItemTagCounter += 1
            Return "HYDWALE_" & HydraulicWale.NextItemTagCounter
        End Function
        ''' <summary>
        ''' Starts at -1, so the first tag handed out is HYDWALE_0, then HYDWALE_1, and so on. It is
        ''' shared by all instances and never reset, so clearing and reloading a list gives new
        ''' numbers.
        ''' </summary>
        Shared NextItemTagCounter As Integer = -1
        ''' <summary>
        ''' Scans the list in order and returns the first wale whose TAG equals ValTag, or Nothing
        ''' when none matches. Neither argument is changed.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef ST3 As List(Of HydraulicWale), ByRef ValTag As String) As HydraulicWale
            Dim dm As HydraulicWale
            For Each dm In ST3
                If dm.TAG = ValTag Then Return dm
            Next
            Return Nothing
        End Function
#End Region

        ''' <summary>
        ''' MyU only picks the default standpipe diameter. OptSetTag False leaves TAG empty, so
        ''' readers that may find a stored tag can assign one only when none was read.
        ''' Project3D.Steel must hold at least one entry, because its first steel's Fb and E seed
        ''' every section.
        ''' </summary>
        Public Sub New(ByRef MyU As Integer, ByVal OptSetTag As Boolean)
            Name = " "
            Manufacturer = " "
            MyColor = Color.Yellow

            'one long section with a jack outside the length of the normal section..
            MainSection.Type = 0
            ' With the default of one beam, ReturnEI and ReturnI are unchanged even when
            ' UseMultipleBeams is later set True.
            nBeams = 1 'single set of jacks normally.
            TRANS.Type = STEELSECTIONTYPE_PLATE

            'inner and outer jacking rams.
            HYDinn.Type = STEELSECTIONTYPE_PLATE
            HYDout.Type = STEELSECTIONTYPE_PLATE
            MainSection.IsFlat = True           'MOD v12.27.01 changed from PLATE
            TRANS.IsFlat = True
            HYDinn.IsFlat = True
            HYDout.IsFlat = True
            HYDinn_IsDoubleMember = False   'default to a single member.
            ' Fy is taken from the steel's Fb value, not an Fy value.
            MainSection.Fy = Project3D.Steel(0).Fb 'MOD v12.22.02 added
            TRANS.Fy = Project3D.Steel(0).Fb 'MOD v12.22.02 added
            HYDinn.Fy = Project3D.Steel(0).Fb 'MOD v12.22.02 added
            HYDout.Fy = Project3D.Steel(0).Fb 'MOD v12.22.02 added
            MainSection.E = Project3D.Steel(0).E 'MOD v12.22.02 added
            TRANS.E = Project3D.Steel(0).E 'MOD v12.22.02 added
            HYDinn.E = Project3D.Steel(0).E 'MOD v12.22.02 added
            HYDout.E = Project3D.Steel(0).E 'MOD v12.22.02 added

            'MOD 12.42
            If MyU = UNITS_US Then
                STDL.Add(15)
            Else
                STDL.Add(4)
            End If

            If OptSetTag = True Then
                TAG = GetNextTag()
            End If

        End Sub
        ''' <summary>
        ''' Multiplies every stored dimension by the factor for its kind: L for lengths, Dx for
        ''' small dimensions, M for moments and F for forces. Only when asked does it then round
        ''' each one to the decimals for its kind. Each call scales again, so it must run once per
        ''' conversion. For example, with U.L = 2 and U.rL = 1, an Ltrans of 1.26 becomes 2.52 and
        ''' then rounds to 2.5.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)

            ModifyUnits_SteelBeam(MainSection, U, DoRound) 'MOD v12.27.01 added
            ModifyUnits_SteelBeam(TRANS, U, DoRound)
            Ltrans *= U.L
            ' The ram fields and the inner and outer ram sections are converted and rounded inside
            ' ModifyUnitsRam, so the rounding block below leaves them out.
            ModifyUnitsRam(U, DoRound)
            Cclear *= U.Dx
            JointCapMULT *= U.M
            JointCapMALL *= U.M
            JointCapMout_ULT *= U.M
            JointCapMout_ALL *= U.M
            LpinOffset *= U.L 'MOD 12.42
            VCAP_JOINT_ALL *= U.F
            VCAP_JOINT_ULT *= U.F
            ' Each joint is passed ByRef, so its Structure fields are changed in place and not on
            ' a copy.
            ModifyUnitsJoint(U, MainJoint, DoRound)  'MOD v12.44 changed from MYJOINT to MAINJOINT 
            ModifyUnitsJoint(U, StartJoint, DoRound)
            ModifyUnitsJoint(U, EndJoint, DoRound)

            If STDL.Count > 0 Then
                For i As Integer = 0 To STDL.Count - 1
                    STDL(i) *= U.L
                Next
            End If

            ' Rounding runs only after every multiplication, so each value is rounded once, from
            ' its converted value.
            If DoRound = True Then
                Ltrans = Math.Round(Ltrans, U.rL)
                Cclear = Math.Round(Cclear, U.rDx)
                JointCapMULT = Math.Round(JointCapMULT, U.rM)
                JointCapMALL = Math.Round(JointCapMALL, U.rM)
                JointCapMout_ULT = Math.Round(JointCapMout_ULT, U.rM)
                JointCapMout_ALL = Math.Round(JointCapMout_ALL, U.rM)
                VCAP_JOINT_ALL = Math.Round(VCAP_JOINT_ALL, U.rF)
                VCAP_JOINT_ULT = Math.Round(VCAP_JOINT_ULT, U.rF)
                LpinOffset = Math.Round(LpinOffset, U.rL)

                If STDL.Count > 0 Then
                    For i As Integer = 0 To STDL.Count - 1
                        STDL(i) = Math.Round(STDL(i), U.rL)
                    Next
                End If

            End If

        End Sub

        ''' <summary>
        ''' Converts one joint in place. Width, Louter, LbaseFlange, Linner and PinOffset use the
        ''' length factor and Dpin uses the small-dimension factor. Type is a code and is left
        ''' alone.
        ''' </summary>
        Public Sub ModifyUnitsJoint(ByRef U As UnitConversion, ByRef JD As JointDimensions, ByRef DoRound As Boolean)
            JD.Width *= U.L
            JD.Louter *= U.L
            JD.LbaseFlange *= U.L
            JD.Linner *= U.L
            JD.Dpin *= U.Dx
            JD.PinOffset *= U.L

            If DoRound = True Then
                JD.Width = Math.Round(JD.Width, U.rL)
                JD.Louter = Math.Round(JD.Louter, U.rL)
                JD.LbaseFlange = Math.Round(JD.LbaseFlange, U.rL)
                JD.Linner = Math.Round(JD.Linner, U.rL)
                JD.Dpin = Math.Round(JD.Dpin, U.rDx)
                JD.PinOffset = Math.Round(JD.PinOffset, U.rL)
            End If
        End Sub
        ''' <summary>
        ''' Converts only the jack data. JackFromDataBaseString uses it alone for jack-only records,
        ''' and ModifyUnits uses it for the full record. The ram sections are passed DoRound too, so
        ''' they round within ModifyUnits_SteelBeam.
        ''' </summary>
        Public Sub ModifyUnitsRam(ByRef U As UnitConversion, ByRef DoRound As Boolean) 'MOD v12.22.02 changed to a routine.

            HYD_PmaxULT *= U.F 'MOD v12.22.02 added
            HYD_PmaxALL *= U.F 'MOD v12.22.02 added
            HYD_Lmax *= U.L 'MOD v12.22.02 added
            HYD_Lmin *= U.L 'MOD v12.22.02 added
            HYDout_L *= U.L 'MOD v12.51.03 added
            HYDout_MmaxULT *= U.M 'MOD v12.51.03 added
            HYDout_MmaxALL *= U.M 'MOD v12.51.03 added

            If DoRound = True Then
                HYD_PmaxULT = Math.Round(HYD_PmaxULT, U.rF)
                HYD_PmaxALL = Math.Round(HYD_PmaxALL, U.rF)
                HYD_Lmax = Math.Round(HYD_Lmax, U.rL) 'MOD v12.22.02 added
                HYD_Lmin = Math.Round(HYD_Lmin, U.rL) 'MOD v12.22.02 added
                HYDout_L = Math.Round(HYDout_L, U.rL) 'MOD v12.22.02 added
                HYDout_MmaxULT = Math.Round(HYDout_MmaxULT, U.rM) 'MOD v12.22.02 added
                HYDout_MmaxALL = Math.Round(HYDout_MmaxALL, U.rM) 'MOD v12.22.02 added
            End If

            ModifyUnits_SteelBeam(HYDinn, U, DoRound)
            ModifyUnits_SteelBeam(HYDout, U, DoRound)
        End Sub

        ''' <summary>
        ''' Builds one positional text record. Values within a line are separated by DIVS and lines
        ''' end with vbNewLine. Fields are gated on MyVER in the order 12.52, 12.42, 12.44, 12.47,
        ''' 12.48, and FromString checks the same gates in the same places. Writing with a lower
        ''' MyVER leaves the newer fields out. An empty JackDesignation on the object is changed to
        ''' a space.
        ''' </summary>
        Public Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            ToString = "" & Name & DIVS & Manufacturer & vbNewLine
            ' The colour is written as its signed ARGB integer, and FromString rebuilds it with
            ' Color.FromArgb.
            ToString &= MyColor.ToArgb & vbNewLine

            ' The text built so far is passed in as the first argument, and the beam's fields are
            ' added to it. FromString reads the four beams back in this order: main, inner ram,
            ' outer ram, transition.
            SteelBeamToString(ToString, MainSection, DIVS, MyVER) 'MOD v12.27.01 added.
            SteelBeamToString(ToString, HYDinn, DIVS, MyVER)
            SteelBeamToString(ToString, HYDout, DIVS, MyVER)
            SteelBeamToString(ToString, TRANS, DIVS, MyVER)

            ToString &= UseMultipleBeams & DIVS
            ToString &= nBeams & vbNewLine
            ToString &= Cclear & vbNewLine

            ToString &= HasTransition & DIVS 'MOD v11.47.17 added
            ToString &= Ltrans & vbNewLine 'MOD v11.47.17 added

            ToString &= JackType & vbNewLine
            ToString &= HYD_PmaxULT & DIVS
            ToString &= HYD_PmaxALL & DIVS
            ToString &= HYD_Lmax & DIVS
            ToString &= HYD_Lmin & DIVS
            ToString &= HYDout_L & DIVS
            ToString &= HYDout_MmaxULT & DIVS
            ToString &= HYDout_MmaxALL & vbNewLine

            ' This gated block sits in the middle of the record, before the joint capacities. A
            ' reader for an older format would therefore misread everything after it.
            If MyVER >= 12.52 Then
                If JackDesignation = "" Then
                    JackDesignation = " "
                End If
                ToString &= JackDesignation & vbNewLine
                ToString &= HYDinn_IsDoubleMember & vbNewLine
            End If
            ToString &= JointCapMULT & DIVS
            ToString &= JointCapMALL & vbNewLine

            ' The count comes first, then one diameter per line. An empty list writes just 0.
            If MyVER >= 12.42 Then
                ToString &= LpinOffset & vbNewLine
                ToString &= STDL.Count & vbNewLine
                If STDL.Count > 0 Then
                    For i As Integer = 0 To STDL.Count - 1
                        ToString &= STDL(i) & vbNewLine
                    Next
                End If
            End If

            ' IncludeJointDetails ends with DIVS, not a newline, so the main joint's values
            ' continue on the same line.
            If MyVER >= 12.44 Then
                ToString &= IncludeJointDetails & DIVS

                'MOD v12.44 changes
                ToString &= JointDimsToString(MainJoint, DIVS, MyVER)
                ToString &= JointDimsToString(StartJoint, DIVS, MyVER)
                ToString &= JointDimsToString(EndJoint, DIVS, MyVER)

            End If
            ' Written as ALL then ULT, the reverse of the main capacities, and FromString reads
            ' them in this same order.
            If MyVER >= 12.47 Then
                ToString &= JointCapMout_ALL & DIVS
                ToString &= JointCapMout_ULT & vbNewLine
            End If

            If MyVER >= 12.48 Then
                ToString &= EndJointTypeOptionAvailable & vbNewLine
            End If

        End Function
        ''' <summary>
        ''' Reads one record written by ToString, starting at position n in e. n is passed ByRef
        ''' through every call, so it finishes just past the record and a list reader can go
        ''' straight on to the next one. Text is turned into Double, Integer or Boolean by implicit
        ''' conversion, so a non-numeric value raises an error that this method does not catch.
        ''' </summary>
        Public Sub FromString(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double)

            Name = GetTextToCharNew(e, n, DIVS)
            Manufacturer = GetTextToCharNew(e, n, vbNewLine)
            ' Read as a signed ARGB integer, matching what ToString writes.
            Dim myColorARGB As Integer = GetTextToCharNew(e, n, vbNewLine)
            MyColor = Color.FromArgb(myColorARGB)

            ' StringToSteelBeam returns the new read position, so n must be reassigned from each
            ' call before the next field is read.
            n = StringToSteelBeam(e, n, MainSection, DIVS, MyVER)
            n = StringToSteelBeam(e, n, HYDinn, DIVS, MyVER)
            n = StringToSteelBeam(e, n, HYDout, DIVS, MyVER)
            n = StringToSteelBeam(e, n, TRANS, DIVS, MyVER)

            UseMultipleBeams = GetTextToCharNew(e, n, DIVS)
            nBeams = GetTextToCharNew(e, n, vbNewLine)
            Cclear = GetTextToCharNew(e, n, vbNewLine)

            'MOD v11.47.17 added
            HasTransition = GetTextToCharNew(e, n, DIVS)
            Ltrans = GetTextToCharNew(e, n, vbNewLine)

            JackType = GetTextToCharNew(e, n, vbNewLine)
            HYD_PmaxULT = GetTextToCharNew(e, n, DIVS)
            HYD_PmaxALL = GetTextToCharNew(e, n, DIVS)
            HYD_Lmax = GetTextToCharNew(e, n, DIVS)
            HYD_Lmin = GetTextToCharNew(e, n, DIVS)
            HYDout_L = GetTextToCharNew(e, n, DIVS)
            HYDout_MmaxULT = GetTextToCharNew(e, n, DIVS)
            HYDout_MmaxALL = GetTextToCharNew(e, n, vbNewLine)

            If MyVER >= 12.52 Then
                JackDesignation = GetTextToCharNew(e, n, vbNewLine)
                HYDinn_IsDoubleMember = GetTextToCharNew(e, n, vbNewLine)
            Else
                JackDesignation = " "
                HYDinn_IsDoubleMember = False
            End If

            JointCapMULT = GetTextToCharNew(e, n, DIVS)
            JointCapMALL = GetTextToCharNew(e, n, vbNewLine)

            If MyVER >= 12.42 Then
                LpinOffset = GetTextToCharNew(e, n, vbNewLine)
                Dim i As Integer = GetTextToCharNew(e, n, vbNewLine)
                Dim mySTDL As Double
                STDL.Clear()
                If i < 1 Then GoTo 100 'old default
                For k As Integer = 0 To i - 1
                    mySTDL = GetTextToCharNew(e, n, vbNewLine)
                    STDL.Add(mySTDL)
                Next

            End If
100:
            ' Records from 12.44 to 12.46 hold one joint with five values and no Type or
            ' PinOffset, and it is copied to the start and end joints. From 12.47 each joint has
            ' seven values, read by JointDimsFromString.
            If MyVER >= 12.44 Then
                IncludeJointDetails = GetTextToCharNew(e, n, DIVS)
                If MyVER <= 12.46 Then
                    'MOD v12.44 changes.. using old format.
                    MainJoint.Width = GetTextToCharNew(e, n, DIVS)
                    MainJoint.Louter = GetTextToCharNew(e, n, DIVS)
                    MainJoint.LbaseFlange = GetTextToCharNew(e, n, DIVS)
                    MainJoint.Linner = GetTextToCharNew(e, n, DIVS)
                    MainJoint.Dpin = GetTextToCharNew(e, n, vbNewLine)
                    ' In the older format MainJoint's Type and PinOffset are not read, so they
                    ' keep their existing values and are copied to the other two joints as well.
                    CopyJointDim(MainJoint, StartJoint)
                    CopyJointDim(MainJoint, EndJoint)
                Else

                    JointDimsFromString(MainJoint, e, n, DIVS, MyVER)
                    JointDimsFromString(StartJoint, e, n, DIVS, MyVER)
                    JointDimsFromString(EndJoint, e, n, DIVS, MyVER)

                End If

            End If

            If MyVER >= 12.47 Then
                JointCapMout_ALL = GetTextToCharNew(e, n, DIVS)
                JointCapMout_ULT = GetTextToCharNew(e, n, vbNewLine)
            Else
                JointCapMout_ULT = JointCapMULT
                JointCapMout_ALL = JointCapMALL
            End If

            If MyVER >= 12.48 Then
                EndJointTypeOptionAvailable = GetTextToCharNew(e, n, vbNewLine)
            Else
                EndJointTypeOptionAvailable = False
            End If
        End Sub

        ''' <summary>
        ''' Writes one joint as seven values: Type, Width, Louter, LbaseFlange, Linner, PinOffset,
        ''' then Dpin and a newline. This order differs from the XML order but matches
        ''' JointDimsFromString exactly.
        ''' </summary>
        Public Function JointDimsToString(ByRef JD As JointDimensions, ByRef DIVS As String, ByRef MyVER As Double) As String
            JointDimsToString = "" & JD.Type & DIVS
            JointDimsToString &= JD.Width & DIVS
            JointDimsToString &= JD.Louter & DIVS
            JointDimsToString &= JD.LbaseFlange & DIVS
            JointDimsToString &= JD.Linner & DIVS
            JointDimsToString &= JD.PinOffset & DIVS
            JointDimsToString &= JD.Dpin & vbNewLine
        End Function
        ''' <summary>
        ''' Reads the seven joint values in the order JointDimsToString writes them. JD is ByRef, so
        ''' the caller's Structure field is filled in directly.
        ''' </summary>
        Public Sub JointDimsFromString(ByRef JD As JointDimensions, ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double)
            JD.Type = GetTextToCharNew(e, n, DIVS)
            JD.Width = GetTextToCharNew(e, n, DIVS)
            JD.Louter = GetTextToCharNew(e, n, DIVS)
            JD.LbaseFlange = GetTextToCharNew(e, n, DIVS)
            JD.Linner = GetTextToCharNew(e, n, DIVS)
            JD.PinOffset = GetTextToCharNew(e, n, DIVS)
            JD.Dpin = GetTextToCharNew(e, n, vbNewLine)
        End Sub
        ''' <summary>
        ''' Copies all fields of this wale into H. TAG is copied only when OptCopyTags is True, so a
        ''' copy made without it keeps H's own tag and ReturnFromTag will not confuse the two.
        ''' </summary>
        Public Sub Copy(ByRef H As HydraulicWale, ByVal OptCopyTags As Boolean)
            H.Name = Name
            If OptCopyTags = True Then
                H.TAG = TAG
            End If
            H.Manufacturer = Manufacturer
            H.MainSection = MainSection
            H.UseMultipleBeams = UseMultipleBeams
            H.nBeams = nBeams
            H.Cclear = Cclear
            H.MyColor = MyColor
            H.HasTransition = HasTransition
            H.TRANS = TRANS
            H.Ltrans = Ltrans
            H.JackType = JackType
            H.JackDesignation = JackDesignation
            H.HYDinn = HYDinn
            H.HYDout = HYDout
            H.HYD_PmaxULT = HYD_PmaxULT
            H.HYD_PmaxALL = HYD_PmaxALL
            H.HYD_Lmax = HYD_Lmax
            H.HYD_Lmin = HYD_Lmin
            H.HYDout_L = HYDout_L
            H.HYDout_MmaxULT = HYDout_MmaxULT
            H.HYDout_MmaxALL = HYDout_MmaxALL
            H.HYDinn_IsDoubleMember = HYDinn_IsDoubleMember
            H.JointCapMULT = JointCapMULT
            H.JointCapMALL = JointCapMALL
            H.JointCapMout_ALL = JointCapMout_ALL
            H.JointCapMout_ULT = JointCapMout_ULT
            H.LpinOffset = LpinOffset
            ' H keeps its own list object. Only the diameters are copied into it, so later changes
            ' to either list do not affect the other.
            H.STDL.Clear()
            H.STDL.AddRange(STDL)

            H.IncludeJointDetails = IncludeJointDetails
            CopyJointDim(MainJoint, H.MainJoint)
            CopyJointDim(StartJoint, H.StartJoint)
            CopyJointDim(EndJoint, H.EndJoint)
            H.EndJointTypeOptionAvailable = EndJointTypeOptionAvailable
            H.JointMain_Type = JointMain_Type
            H.SpecifyJointShearCap = SpecifyJointShearCap
            H.VCAP_JOINT_ALL = VCAP_JOINT_ALL
            H.VCAP_JOINT_ULT = VCAP_JOINT_ULT

        End Sub
        ''' <summary>
        ''' Copies all seven joint values from J1 into J2. J2 is ByRef, so the caller's Structure is
        ''' the one updated.
        ''' </summary>
        Public Sub CopyJointDim(ByRef J1 As JointDimensions, ByRef J2 As JointDimensions)
            J2.Type = J1.Type
            J2.Width = J1.Width
            J2.Louter = J1.Louter
            J2.LbaseFlange = J1.LbaseFlange
            J2.Linner = J1.Linner
            J2.Dpin = J1.Dpin
            J2.PinOffset = J1.PinOffset
        End Sub
        ''' <summary>
        ''' Writes a whole list using only the list passed in, not this instance's fields. The count
        ''' line holds the last index, not the number of items: three wales write 2, and an empty
        ''' list writes -1. The header and footer lines are skipped unread by the list FromString.
        ''' </summary>
        Public Function ToString(ByRef DIVS As String, ByRef MyVER As Double, ByRef H As List(Of HydraulicWale)) As String
            ToString &= "* Hydraulic waler sections" & vbNewLine
            Dim i As Integer = H.Count - 1
            ToString &= i & vbNewLine
            If i >= 0 Then
                For j As Integer = 0 To i
                    ToString &= H.Item(j).ToString(DIVS, MyVER)
                Next
            End If
            ToString &= "* End hydraulic wale sections" & vbNewLine
        End Function
        ''' <summary>
        ''' Clears H, skips the header line and reads the last index. It then reads index + 1
        ''' records: a stored 2 reads three wales, and -1 reads none. The footer line is skipped
        ''' last, so n ends past the whole block.
        ''' </summary>
        Public Sub FromString(ByRef e As String, ByRef DIVS As String, ByRef MyVER As Double, ByRef n As Integer, ByRef H As List(Of HydraulicWale))
            H.Clear()
            Dim dummy As String = GetTextToCharNew(e, n, vbNewLine)
            Dim i As Integer = GetTextToCharNew(e, n, vbNewLine)
            If i < 0 Then GoTo 100
            For j As Integer = 0 To i
                ' Each loaded wale gets a new tag from the shared counter, and any tag in the
                ' source text is not read. Its US-unit default standpipe is replaced only when the
                ' record is 12.42 or later.
                Dim D1 As New HydraulicWale(UNITS_US, True)
                D1.FromString(e, n, DIVS, MyVER)
                H.Add(D1)
            Next
100:
            dummy = GetTextToCharNew(e, n, vbNewLine)
        End Sub

        ''' <summary>
        ''' Puts the format version and this project's unit system on their own lines before the
        ''' record, and FromDataBaseString reads them back in that order.
        ''' </summary>
        Public Function ToDataBaseString(ByRef DIVS As String, ByRef MyVER As Double, ByRef MyI As ProjectInformation) As String

            ToDataBaseString = "" & MyVER & vbNewLine
            ToDataBaseString &= MyI.UnitSystem & vbNewLine
            ToDataBaseString &= ToString(DIVS, MyVER)
        End Function
        ''' <summary>
        ''' Reads the version and unit system stored in e itself and parses the record with that
        ''' stored version, not with MyVER. Any runtime error jumps to the end, so the function
        ''' returns False and any fields read before the error keep their new values.
        ''' </summary>
        Public Function FromDataBaseString(ByRef DIVS As String, ByRef MyVER As Double, ByRef e As String, ByRef MyI As ProjectInformation) As Boolean

            On Error GoTo 100
            Dim n As Integer
            Dim MyVER2 As Double = GetTextToCharNew(e, n, vbNewLine) 'MOD v11.60 added
            Dim MyDBUnits As Integer = GetTextToCharNew(e, n, vbNewLine)
            FromString(e, n, DIVS, MyVER2)
            FromDataBaseString = True 'success

            'MOD 12.44.01 added
            If MyDBUnits = MyI.UnitSystem Then GoTo 100
            ' Unit system codes are used as one-based positions in UnitConvert, hence the minus
            ' one. The resulting convertor maps stored units to project units, and rounding is
            ' applied.
            Dim u As UnitConversion = DetermineUnitConvertor(UnitConvert(MyDBUnits - 1), UnitConvert(MyI.UnitSystem - 1))
            ModifyUnits(u, True)

100:
        End Function
        ''' <summary>
        ''' Same header handling as FromDataBaseString, but only the jack data is read and
        ''' converted. Fields outside the jack data are left as they were.
        ''' </summary>
        Public Function JackFromDataBaseString(ByRef DIVS As String, ByRef MyVER As Double, ByRef e As String, ByRef MyI As ProjectInformation) As Boolean

            On Error GoTo 100
            Dim n As Integer
            Dim MyVER2 As Double = GetTextToCharNew(e, n, vbNewLine) 'MOD v11.60 added
            Dim MyDBUnits As Integer = GetTextToCharNew(e, n, vbNewLine)
            ' The extra position argument makes this call the Sub overload, which reads the jack
            ' fields.
            JackFromDataBaseString(DIVS, MyVER2, e, n)
            JackFromDataBaseString = True 'success

            'MOD 12.44.01 added
            If MyDBUnits = MyI.UnitSystem Then GoTo 100

            Dim u As UnitConversion = DetermineUnitConvertor(UnitConvert(MyDBUnits - 1), UnitConvert(MyI.UnitSystem - 1))
            ModifyUnitsRam(u, True)

100:
        End Function

        ''' <summary>
        ''' Writes a jack-only record: version and unit lines, the inner and outer ram sections, the
        ''' seven ram values, and from 12.52 the designation and member flag. The layout matches the
        ''' Sub JackFromDataBaseString.
        ''' </summary>
        Public Function JackToDatabaseString(ByRef DIVS As String, ByRef MyVER As Double, ByRef MyI As ProjectInformation) As String
            JackToDatabaseString = "" & MyVER & vbNewLine
            JackToDatabaseString &= MyI.UnitSystem & vbNewLine

            ' The designation is set to a space if empty, even for versions that do not write it.
            If JackDesignation = "" Then JackDesignation = " "   'MOD v12.27.01 added
            SteelBeamToString(JackToDatabaseString, HYDinn, DIVS, MyVER)
            SteelBeamToString(JackToDatabaseString, HYDout, DIVS, MyVER)

            JackToDatabaseString &= JackType & vbNewLine
            JackToDatabaseString &= HYD_PmaxULT & DIVS
            JackToDatabaseString &= HYD_PmaxALL & DIVS
            JackToDatabaseString &= HYD_Lmax & DIVS
            JackToDatabaseString &= HYD_Lmin & DIVS
            JackToDatabaseString &= HYDout_L & DIVS
            JackToDatabaseString &= HYDout_MmaxULT & DIVS
            JackToDatabaseString &= HYDout_MmaxALL & vbNewLine

            If MyVER >= 12.52 Then
                JackToDatabaseString &= JackDesignation & vbNewLine
                JackToDatabaseString &= HYDinn_IsDoubleMember & vbNewLine

            End If


        End Function
        ''' <summary>
        ''' Reads jack fields in exactly the order JackToDatabaseString writes them after its
        ''' header. n advances past each field.
        ''' </summary>
        Public Sub JackFromDataBaseString(ByRef DIVS As String, ByRef MyVER As Double, ByRef e As String, ByRef n As Integer)

            n = StringToSteelBeam(e, n, HYDinn, DIVS, MyVER)
            n = StringToSteelBeam(e, n, HYDout, DIVS, MyVER)
            JackType = GetTextToCharNew(e, n, vbNewLine)
            HYD_PmaxULT = GetTextToCharNew(e, n, DIVS)
            HYD_PmaxALL = GetTextToCharNew(e, n, DIVS)
            HYD_Lmax = GetTextToCharNew(e, n, DIVS)
            HYD_Lmin = GetTextToCharNew(e, n, DIVS)
            HYDout_L = GetTextToCharNew(e, n, DIVS)
            HYDout_MmaxULT = GetTextToCharNew(e, n, DIVS)
            HYDout_MmaxALL = GetTextToCharNew(e, n, vbNewLine)

            If MyVER >= 12.52 Then
                JackDesignation = GetTextToCharNew(e, n, vbNewLine)
                HYDinn_IsDoubleMember = GetTextToCharNew(e, n, vbNewLine)
            Else
                JackDesignation = " "
                HYDinn_IsDoubleMember = False
            End If

        End Sub

        ''' <summary>
        ''' Finds the plan angle and the distance between the two nodes, runs the path offset, then
        ''' draws one section from the first node along that angle and length.
        ''' </summary>
        Public Sub DrawBasicSectionPlanNodes(ByRef g As Graphics, ByRef BM As MOD_SteelBeams.SteelBeam, ByRef NN1 As NODE, ByRef NN2 As NODE,
                                             ByRef C_off As Double, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer,
                                             ByRef MyPEN As Pen, ByRef MyBR As Brush, ByRef MyI As ProjectInformation, ByRef MyGRP As Drawing2D.GraphicsPath)


            'MOD v11.48.07 revised and moved to the hydraulic waler module.
            Dim ANG1 As Double = FindAnglefromX(NN1, NN2)
            Dim L2 As Double = Node_Distance(NN1, NN2)

            'need to get the offset coordinates.
            Dim U(1) As NODE
            Dim U2(1) As NODE
            U(0) = NN1
            U(1) = NN2

            Offset_NodePathXYplane(U, U2, C_off, True)

            DrawBasicSectionPlan(g, BM, U(0).X, U(0).Y, L2, ANG1, MyG, Xo, Yo, MyPEN, MyBR, MyI, MyGRP)

        End Sub

        ''' <summary>
        ''' Draws the section in plan as a rectangle of depth BM.D, scaled by ConvDX, and length
        ''' MyL, used unscaled. The rectangle is rotated about (X1, Z1) and mapped to screen with y
        ''' flipped. It is filled and outlined, and added to MyGRP. An inner rectangle, inset by the
        ''' wall thickness, is outlined, then an end plate is drawn at each end.
        ''' </summary>
        Public Sub DrawBasicSectionPlan(ByRef g As Graphics, ByRef BM As MOD_SteelBeams.SteelBeam, ByRef X1 As Double, ByRef Z1 As Double, ByRef MyL As Double, ByRef AngleRAD As Double,
                                        ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer,
                                        ByRef MyPEN As Pen, ByRef MyBR As Brush, ByRef MyI As ProjectInformation, ByRef MyGRP As Drawing2D.GraphicsPath)

            Dim GRP As New Drawing2D.GraphicsPath
            Dim xx(3) As Double
            Dim yy(3) As Double

            'Plan figure (half of top plate)
            Dim H As Double = BM.D 'MOD v12.51.02 changed from Ht to D
            ' Corners run start-top, start-bottom, far-bottom, far-top. For example, with X1 = 0,
            ' Z1 = 0, H = 2, ConvDX = 1, MyL = 10 and Dir = 1, they are (0,1), (0,-1), (10,-1),
            ' (10,1).
            xx(0) = X1
            yy(0) = Z1 + H * 0.5 * MyI.ConvDX
            xx(1) = X1
            yy(1) = Z1 - H * 0.5 * MyI.ConvDX
            xx(2) = X1 + Dir * MyL
            yy(2) = yy(1)
            xx(3) = xx(2)
            yy(3) = yy(0)

            ' The rotation is skipped at zero angle. Otherwise all four corners turn about the
            ' start point.
            If AngleRAD <> 0 Then Rotate_CoordinatesMult(xx, yy, X1, Z1, AngleRAD)

            Dim gg(3) As PointF
            For i As Integer = 0 To gg.GetUpperBound(0)
                ' Screen x = Xo + (x - Xmin)·ScaleX and y = Yo + (Ymax - y)·ScaleY, so larger plan
                ' y is drawn higher. For example, Xo = 50, Xmin = 0, ScaleX = 2 maps x = 10 to 70,
                ' and Yo = 20, Ymax = 5, ScaleY = 2 maps y = 1 to 28.
                gg(i).X = Xo + (xx(i) - MyG.Xmin) * MyG.ScaleX
                gg(i).Y = Yo + (MyG.Ymax - yy(i)) * MyG.ScaleY
            Next
            GRP.AddPolygon(gg)

            MyGRP.AddPath(GRP, True)
            g.FillPath(MyBR, GRP)
            g.DrawPath(MyPEN, GRP)
            ' Reset empties the path so the same object can hold the inner outline next. Only the
            ' outer outline is added to MyGRP.
            GRP.Reset()

            'bottom plate..
            Dim tTP As Double = BM.tf
            If BM.Type = STEELSECTIONTYPE_PLATE Then
                tTP = BM.tf
            End If
            If BM.Type = STEELSECTIONTYPE_RECTANGULARTUBE Then
                tTP = BM.tP
            End If

            xx(0) = X1
            yy(0) = Z1 + (H * 0.5 - tTP) * MyI.ConvDX
            xx(1) = X1
            yy(1) = Z1 - (H * 0.5 - tTP) * MyI.ConvDX
            xx(2) = X1 + Dir * MyL
            yy(2) = yy(1)
            xx(3) = xx(2)
            yy(3) = yy(0)
            If AngleRAD <> 0 Then Rotate_CoordinatesMult(xx, yy, X1, Z1, AngleRAD)

            For i As Integer = 0 To gg.GetUpperBound(0)
                gg(i).X = Xo + (xx(i) - MyG.Xmin) * MyG.ScaleX
                gg(i).Y = Yo + (MyG.Ymax - yy(i)) * MyG.ScaleY
            Next

            GRP.AddPolygon(gg)
            Dim MYPEN2 As New Pen(MyPEN.Color)
            ' Only plates and rectangular tubes get a dashed inner line. Other types use a solid
            ' pen of the same colour.
            If BM.Type = STEELSECTIONTYPE_PLATE Or BM.Type = STEELSECTIONTYPE_RECTANGULARTUBE Then MYPEN2.DashStyle = Drawing2D.DashStyle.Dash
            g.DrawPath(MYPEN2, GRP)
            MYPEN2.Dispose()
            GRP.Dispose()

            '*****************Now draw the standpipe plates.
            Dim DRAWPLAN As Boolean = True

            'build up the two joint plates.
            Dim MYSTR As New StrutPlateStiffenerConnection
            MYSTR.Dpl = BM.D
            MYSTR.Bpl = BM.D
            MYSTR.Tplate = BM.tf
            DrawPlateConnector(g, X1, Z1, MYSTR, MyG, Xo, Yo, MyI, DRAWPLAN, Dir, AngleRAD, MyGRP, MyPEN, MyBR, H, 0)

            Dim XC As Double
            Dim ZC As Double

            ' The midpoint of the inner rectangle's far edge lies on the member axis at the far
            ' end, even after rotation.
            XC = 0.5 * (xx(2) + xx(3))
            ZC = 0.5 * (yy(2) + yy(3))
            ' Adding π turns the far plate around so its thickness extends back into the member
            ' and not past its end.
            DrawPlateConnector(g, XC, ZC, MYSTR, MyG, Xo, Yo, MyI, DRAWPLAN, Dir, AngleRAD + Math.PI, MyGRP, MyPEN, MyBR, H, 0)

        End Sub 'MOD 12.42 completely revised. v11.88 no changes

        ''' <summary>
        ''' Draws one plate as a rectangle of depth Dpl and thickness Tplate, both scaled by ConvDX.
        ''' It runs from (X1, Z1) in the DIR direction and is rotated about that point. The
        ''' rectangle is filled, outlined and added to MyGRP.
        ''' </summary>
        Public Sub DrawPlateConnector(ByRef g As Graphics, ByRef X1 As Double, ByRef Z1 As Double, ByRef PL As StrutPlateStiffenerConnection, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation, ByRef OptShowNormal As Boolean, ByRef DIR As Double, ByRef AngleRAD As Double, ByRef MyGRP As System.Drawing.Drawing2D.GraphicsPath, ByRef MyPEN As Pen, ByRef MyBR As Brush, ByRef ConnectMemberSize As Double, ByVal ConnectMemberAng As Double) 'MOD 12.42
            Dim x(3) As Double
            Dim y(3) As Double
            Dim YY(3) As PointF
            Dim DPL As Double = PL.Dpl
            ' For shape type 2 shown normal, the plate's Bpl is drawn as the depth instead of Dpl.
            If PL.ShapeType = 2 Then
                If OptShowNormal = True Then
                    DPL = PL.Bpl
                End If
            End If

            x(0) = X1
            y(0) = Z1 + DPL * 0.5 * MyI.ConvDX
            x(1) = X1
            y(1) = Z1 - DPL * 0.5 * MyI.ConvDX
            x(2) = X1 + DIR * PL.Tplate * MyI.ConvDX
            y(2) = y(1)
            x(3) = x(2)
            y(3) = y(0)

            If AngleRAD <> 0 Then Rotate_CoordinatesMult(x, y, X1, Z1, AngleRAD)

            GenPointsF(YY, x, y, Xo, Yo, MyG)  'MOD 12.44 changed to original setting. (was 0.5 addition to Xo and Yo)
            Dim GRP1 As New Drawing2D.GraphicsPath
            GRP1.AddPolygon(YY)

            g.FillPath(MyBR, GRP1)
            g.DrawPath(MyPEN, GRP1)
            MyGRP.AddPath(GRP1, True)
            GRP1.Dispose()

        End Sub
        Public Function ReturnEI(ByRef MyI As ProjectInformation) As Double
            Dim MyE As Double = MainSection.E
            Dim MyI1 As Double = MainSection.Ixx
            Dim MyI2 As Double

            If UseMultipleBeams = True Then
                MyI1 *= nBeams
                MyI2 *= nBeams
            End If

            MyE = MyE * MyI.ConvFY / (MyI.ConvDX ^ 2)
            MyI1 *= MyI.ConvDX ^ 4
            ReturnEI = MyE * MyI1
        End Function
        ''' <summary>
        ''' The beam count does not change this result. Only the modulus is scaled, by
        ''' ConvFY/ConvDX².
        ''' </summary>
        Public Function ReturnE(ByRef MyI As ProjectInformation) As Double
            Dim MyE As Double = MainSection.E
            Dim MyE2 As Double
            If UseMultipleBeams = True Then
                MyE2 *= nBeams
            End If
            MyE = MyE * MyI.ConvFY / (MyI.ConvDX ^ 2)
            Return MyE
        End Function
        ''' <summary>
        ''' Returns Ixx, times nBeams when multiple beams are used, scaled by ConvDX⁴. ReturnE times
        ''' ReturnI equals ReturnEI.
        ''' </summary>
        Public Function ReturnI(ByRef MyI As ProjectInformation) As Double
            Dim MyE As Double = MainSection.Ixx
            Dim MyE2 As Double
            If UseMultipleBeams = True Then
                MyE *= nBeams
                MyE2 *= nBeams
            End If
            MyE *= MyI.ConvDX ^ 4
            Return MyE
        End Function
        ''' <summary>
        ''' Writes one GENNAME element with ID "list", holding one HydraulicWale element per item,
        ''' whose ID is its index starting at 0.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of HydraulicWale))
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "list")
            Dim nEach As Integer = -1
            For Each aa As HydraulicWale In L
                nEach += 1
                aa.WriteToXML(wn, "HydraulicWale", nEach)
            Next
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears L and reads only HydraulicWale child elements; anything else is ignored. A wale
        ''' whose XML held no tag gets a new one from the shared counter, while stored tags are kept
        ''' as read.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of HydraulicWale))
            L.Clear()
            For Each xn1 As Xml.XmlNode In wn
                Select Case xn1.LocalName
                    Case "HydraulicWale"
                        Dim aa As New HydraulicWale(UNITS_US, False)
                        aa.ReadXML(xn1.ChildNodes)
                        If aa.TAG = "" Then
                            aa.TAG = GetNextTag()
                        End If
                        L.Add(aa)
                    Case Else
                End Select
            Next
        End Sub
        ''' <summary>
        ''' One child element per field, with the four beams named MainSection, TRANS, HYDinn and
        ''' HYDout, the names ReadXML matches. Numbers and flags are written through implicit
        ''' conversion to text.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String) 'MOD v12.22.02 changed to sub and added GENNAME modifier.
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("Name", Name)
            wn.WriteElementString("Manufacturer", Manufacturer)
            WriteSteelBeamToXML(MainSection, wn, "bm", "MainSection")
            wn.WriteElementString("UseMultipleBeams", UseMultipleBeams)
            wn.WriteElementString("nBeams", nBeams)
            wn.WriteElementString("Cclear", Cclear)
            wn.WriteElementString("MyColor", MyColor.ToArgb)
            wn.WriteElementString("HasTransition", HasTransition)
            WriteSteelBeamToXML(TRANS, wn, "TRANS", "TRANS")
            wn.WriteElementString("Ltrans", Ltrans)
            wn.WriteElementString("JackDesignation", JackDesignation)
            wn.WriteElementString("JackType", JackType)
            WriteSteelBeamToXML(HYDinn, wn, "HYDin", "HYDinn")
            wn.WriteElementString("HYDinn_IsDoubleMember", HYDinn_IsDoubleMember)
            WriteSteelBeamToXML(HYDout, wn, "HYDout", "HYDout")

            wn.WriteElementString("HYD_PmaxULT", HYD_PmaxULT)
            wn.WriteElementString("HYD_PmaxALL", HYD_PmaxALL)
            wn.WriteElementString("HYD_Lmax", HYD_Lmax)
            wn.WriteElementString("HYD_Lmin", HYD_Lmin)
            wn.WriteElementString("HYDout_L", HYDout_L)
            wn.WriteElementString("HYDout_MmaxULT", HYDout_MmaxULT)
            wn.WriteElementString("HYDout_MmaxALL", HYDout_MmaxALL)

            wn.WriteElementString("JointCapMULT", JointCapMULT)
            wn.WriteElementString("JointCapMALL", JointCapMALL)
            wn.WriteElementString("JointCapMout_ULT", JointCapMout_ULT)
            wn.WriteElementString("JointCapMout_ALL", JointCapMout_ALL)
            wn.WriteElementString("JointMain_Type", JointMain_Type)

            WriteDoubleListToXML(wn, "STDL", STDL, "list")
            wn.WriteElementString("LpinOffset", LpinOffset)
            wn.WriteElementString("IncludeJointDetails", IncludeJointDetails)
            WriteJointDimensionsToXML("MainJoint", MainJoint, wn, "jt")
            WriteJointDimensionsToXML("StartJoint", StartJoint, wn, "jt")
            wn.WriteElementString("EndJointTypeOptionAvailable", EndJointTypeOptionAvailable)
            WriteJointDimensionsToXML("EndJoint", EndJoint, wn, "jt")
            wn.WriteElementString("SpecifyJointShearCap", SpecifyJointShearCap)
            wn.WriteElementString("VCAP_JOINT_ALL", VCAP_JOINT_ALL)
            wn.WriteElementString("VCAP_JOINT_ULT", VCAP_JOINT_ULT)

            wn.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Matches children by element name, so their order does not matter. Unknown names are
        ''' ignored, and fields with no element keep their constructor or prior values. Text is
        ''' turned into numbers, flags and colours by implicit conversion.
        ''' </summary>
        Public Sub ReadXML(ByRef wn1 As System.Xml.XmlNodeList)

            For Each x1 As Xml.XmlNode In wn1
                Select Case x1.LocalName
                    Case "Name" : Name = x1.InnerText
                    Case "Manufacturer" : Manufacturer = x1.InnerText
                    Case "MainSection" : ReadSteelBeamFromXML(MainSection, x1)
                    Case "UseMultipleBeams" : UseMultipleBeams = x1.InnerText
                    Case "nBeams" : nBeams = x1.InnerText
                    Case "Cclear" : Cclear = x1.InnerText
                    Case "MyColor" : MyColor = Color.FromArgb(x1.InnerText)
                    Case "HasTransition" : HasTransition = x1.InnerText
                    Case "TRANS" : ReadSteelBeamFromXML(TRANS, x1)
                    Case "Ltrans" : Ltrans = x1.InnerText
                    Case "JackDesignation" : JackDesignation = x1.InnerText
                    Case "JackType" : JackType = x1.InnerText
                    Case "HYDinn" : ReadSteelBeamFromXML(HYDinn, x1)
                    Case "HYDinn_IsDoubleMember" : HYDinn_IsDoubleMember = x1.InnerText
                    Case "HYDout" : ReadSteelBeamFromXML(HYDout, x1)

                    Case "HYD_PmaxULT" : HYD_PmaxULT = x1.InnerText
                    Case "HYD_PmaxALL" : HYD_PmaxALL = x1.InnerText
                    Case "HYD_Lmax" : HYD_Lmax = x1.InnerText
                    Case "HYD_Lmin" : HYD_Lmin = x1.InnerText
                    Case "HYDout_L" : HYDout_L = x1.InnerText
                    Case "HYDout_MmaxULT" : HYDout_MmaxULT = x1.InnerText
                    Case "HYDout_MmaxALL" : HYDout_MmaxALL = x1.InnerText

                    Case "JointCapMULT" : JointCapMULT = x1.InnerText
                    Case "JointCapMALL" : JointCapMALL = x1.InnerText
                    Case "JointCapMout_ULT" : JointCapMout_ULT = x1.InnerText
                    Case "JointCapMout_ALL" : JointCapMout_ALL = x1.InnerText
                    Case "JointMain_Type" : JointMain_Type = x1.InnerText
                    Case "STDL" : ReadDoubleListFromXML(x1, STDL)
                    Case "LpinOffset" : LpinOffset = x1.InnerText
                    Case "IncludeJointDetails" : IncludeJointDetails = x1.InnerText
                    Case "MainJoint" : ReadJointDimensionsXML(MainJoint, x1.ChildNodes)
                    Case "StartJoint" : ReadJointDimensionsXML(StartJoint, x1.ChildNodes)
                    Case "EndJointTypeOptionAvailable" : EndJointTypeOptionAvailable = x1.InnerText
                    Case "EndJoint" : ReadJointDimensionsXML(EndJoint, x1.ChildNodes)
                    Case "SpecifyJointShearCap" : SpecifyJointShearCap = x1.InnerText
                    Case "VCAP_JOINT_ALL" : VCAP_JOINT_ALL = x1.InnerText
                    Case "VCAP_JOINT_ULT" : VCAP_JOINT_ULT = x1.InnerText

                End Select
            Next

        End Sub
        ''' <summary>
        ''' Writes the seven joint values as child elements of one GENNAME element carrying the
        ''' given ID.
        ''' </summary>
        Public Shared Sub WriteJointDimensionsToXML(ByRef GENNAME As String, ByRef p As JointDimensions, ByRef wn As Xml.XmlWriter, ByRef ID As String)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("Type", p.Type)
            wn.WriteElementString("Width", p.Width)
            wn.WriteElementString("Louter", p.Louter)
            wn.WriteElementString("LbaseFlange", p.LbaseFlange)
            wn.WriteElementString("Linner", p.Linner)
            wn.WriteElementString("Dpin", p.Dpin)
            wn.WriteElementString("PinOffset", p.PinOffset)
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Fills p in place by element name. Missing elements leave their fields unchanged and
        ''' unknown ones are skipped.
        ''' </summary>
        Public Shared Sub ReadJointDimensionsXML(ByRef p As JointDimensions, ByRef wn As Xml.XmlNodeList)
            For Each x1 As Xml.XmlNode In wn
                Select Case x1.LocalName
                    Case "Type" : p.Type = x1.InnerText
                    Case "Width" : p.Width = x1.InnerText
                    Case "Louter" : p.Louter = x1.InnerText
                    Case "LbaseFlange" : p.LbaseFlange = x1.InnerText
                    Case "Linner" : p.Linner = x1.InnerText
                    Case "Dpin" : p.Dpin = x1.InnerText
                    Case "PinOffset" : p.PinOffset = x1.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' MemberwiseClone is shallow. Each clone keeps the same TAG and gets its own copy of the
        ''' STDL list, so changing a clone's STDL leaves the original's alone.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of HydraulicWale)) As List(Of HydraulicWale)
            CloneList = New List(Of HydraulicWale)
            For Each i As HydraulicWale In L
                CloneList.Add(i.MemberwiseClone)
                CloneList.Item(CloneList.Count - 1).STDL = New List(Of Double)(i.STDL)
            Next
        End Function


    End Class

    ''' <summary>
    ''' Joint geometry kept as a value type, so assigning it copies all seven fields. All are
    ''' lengths converted with U.L except Dpin, which uses U.Dx. Type is a code that is never
    ''' unit-converted.
    ''' </summary>
    Public Structure JointDimensions
        Public Type As Integer
        Public Width As Double
        Public Louter As Double
        Public LbaseFlange As Double
        Public Linner As Double
        Public Dpin As Double
        Public PinOffset As Double
    End Structure

#End Region


End Module
End Namespace
