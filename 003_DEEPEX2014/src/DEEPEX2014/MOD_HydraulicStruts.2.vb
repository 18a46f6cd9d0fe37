' Converts hydraulic strut definitions, and the transition pieces at their ends, to and from
' delimited text, either as a whole project list or as single database entries. All readers share
' one string and an Integer cursor passed ByRef, and each GetTextToCharNew call consumes one field
' and moves the cursor forward, so fields must be read in exactly the order they are written. A
' file version number controls which fields exist, and older versions get derived defaults for
' newer fields. The database forms put a version line and a unit-system line first, then convert
' the parsed values to the current project's units when the two systems differ.
Namespace DEEPEX2014
Partial Module MOD_HydraulicStruts

    Partial Public Class HydraulicStrut


        ''' <summary>
        ''' Reads one strut starting at cursor n and leaves n just after its last field, so the
        ''' caller can read the next strut. Some fields are read with DIVS and some with the
        ''' two-argument call, and that pattern must match the written layout exactly. One wrong
        ''' read shifts every field after it.
        ''' </summary>
        Public Overloads Sub FromString(ByRef e As String, ByRef DIVS As String, ByRef MyVER As Double, ByRef n As Integer, ByRef MyI As ProjectInformation)
            ' Name
            Me.Name = GetTextToCharNew(e, n, DIVS)
            Me.Manufacturer = GetTextToCharNew(e, n)
            ' *** Basic section 
            n = StringToStrut(e, n, Me.MainStrutSection, DIVS, MyVER, MyI)
            Me.UseJack = CBool(GetTextToCharNew(e, n, DIVS))
            Me.Lhydraulics = CDbl(GetTextToCharNew(e, n, DIVS))
            Me.Ahydraulics = CDbl(GetTextToCharNew(e, n, DIVS))
            Me.Efluid = CDbl(GetTextToCharNew(e, n, DIVS))
            Me.Dhydraulic = CDbl(GetTextToCharNew(e, n, DIVS))
            Me.LHydraulicUnit = CDbl(GetTextToCharNew(e, n, DIVS))
            Me.NumberOfHydraulicUnits = CInt(GetTextToCharNew(e, n))
            Me.Lconnect = CDbl(GetTextToCharNew(e, n))
            Me.TransitionsAreSymmetrical = CBool(GetTextToCharNew(e, n))
            ' This is the last index, not the count: -1 means no transitions and 0 means one. The
            ' loops below run 0 To nLT inclusive.
            Dim nLT As Integer = GetTextToCharNew(e, n)
            Dim nRT As Integer

            Dim T As StrutTransition
            Dim i As Integer
            ' Clearing first makes a reload replace the transitions instead of appending to them.
            LeftTransitions.Clear()
            If nLT >= 0 Then
                For i = 0 To nLT
                    Call TransitionFromString(e, n, T, DIVS, MyVER)
                    Me.LeftTransitions.Add(T)
                Next
            End If
            ' The right-side count follows directly after the last left transition and uses the
            ' same last-index convention.
            nRT = GetTextToCharNew(e, n)
            RightTransitions.Clear()
            If nRT >= 0 Then
                For i = 0 To nRT
                    Call TransitionFromString(e, n, T, DIVS, MyVER)
                    Me.RightTransitions.Add(T)
                Next
            End If

            Me.HasRatedStrength = CBool(GetTextToCharNew(e, n))
            Me.Pall = CDbl(GetTextToCharNew(e, n, DIVS))
            Me.Pyield = CDbl(GetTextToCharNew(e, n, DIVS))
            Me.FySteel = CDbl(GetTextToCharNew(e, n))

            ' Cleared before the version check, so files older than 12.13 load with no capacity
            ' profiles.
            Me.CapProfiles.Clear()
            If MyVER >= 12.13 Then
                ' Also a last index, so 0 reads one profile.
                Dim nCap As Integer = CInt(GetTextToCharNew(e, n))
                If nCap >= 0 Then
                    Dim CP As New StrutCapacityEnvelopeProfile()
                    For i = 0 To nCap
                        CapProfileFromString(e, n, DIVS, MyVER, CP)
                        Me.CapProfiles.Add(CP)
                    Next
                End If
            End If
            If MyVER >= 12.17 Then
                Call StrutPlateFromString(e, n, Me.StartPlate, DIVS, MyVER)
                Call StrutPlateFromString(e, n, Me.EndPlate, DIVS, MyVER)
                Call StrutPlateFromString(e, n, Me.StartStrutPlate, DIVS, MyVER)
                Call StrutPlateFromString(e, n, Me.EndStrutPlate, DIVS, MyVER)
                Call StrutConnectionFromString(e, n, Me.StartConnector, DIVS, MyVER)
                Call StrutConnectionFromString(e, n, Me.EndConnector, DIVS, MyVER)
            Else
                Call ResetStrutPlate(Me.StartPlate)
                Call ResetStrutPlate(Me.EndPlate)
                Call ResetStrutPlate(Me.StartStrutPlate)
                Call ResetStrutPlate(Me.EndStrutPlate)
            End If
            If MyVER >= 12.18 Then
                Me.JackType = GetTextToCharNew(e, n, DIVS)
                Me.DhydInner = CDbl(GetTextToCharNew(e, n))
            Else
                Me.JackType = JackType_Hydraulic
                ' The inner diameter is not stored before 12.18, so it is derived as 90% of
                ' Dhydraulic, rounded to the project's RoundDX digits. For example, a Dhydraulic
                ' of 0.5 gives 0.45.
                Me.DhydInner = Math.Round(Me.Dhydraulic * 0.9, MyI.RoundDX)
            End If
            If MyVER >= 12.55 Then
                Me.HYD_Lmax = CDbl(GetTextToCharNew(e, n, DIVS))
                Me.HYD_Lmin = CDbl(GetTextToCharNew(e, n))
                ' Unlike the other counts in this record, imax is a true count, so the loop runs 0
                ' To imax - 1. For example, imax = 3 reads three lengths, and 0 reads none.
                Dim imax As Integer = CInt(GetTextToCharNew(e, n))
                Dim STL As Double
                Me.STDL.Clear()
                If imax >= 1 Then
                    For i = 0 To imax - 1
                        STL = CDbl(GetTextToCharNew(e, n))
                        Me.STDL.Add(STL)
                    Next
                End If
            Else
                ' Older files get a stroke range derived from the unit length. For example, an
                ' LHydraulicUnit of 4 gives HYD_Lmax 5 and HYD_Lmin 2.
                Me.HYD_Lmax = Math.Round(Me.LHydraulicUnit * 1.25, 3)
                Me.HYD_Lmin = Math.Round(Me.LHydraulicUnit * 0.5, 3)
            End If
            If MyVER >= 12.56 Then
                Me.HYD_Lout = CDbl(GetTextToCharNew(e, n))
            Else
                ' Uses HYD_Lmin as already set above, either read from the file or derived. With
                ' HYD_Lmin 2 this gives 1.6.
                Me.HYD_Lout = Math.Round(0.8 * Me.HYD_Lmin, 3)
            End If
        End Sub

        ''' <summary>
        ''' Builds a standalone entry: a version line and a unit-system line, each ending in vbCrLf,
        ''' followed by the strut body from the single-strut ToString overload. FromDataBaseString
        ''' expects this layout.
        ''' </summary>
        Public Function ToDataBaseString(ByRef DIVS As String, ByRef MyVER As Double, ByRef MyI As ProjectInformation) As String
            ToDataBaseString = ""
            ToDataBaseString = ToDataBaseString & CStr(MyVER) & vbCrLf
            ToDataBaseString = ToDataBaseString & CStr(MyI.UnitSystem) & vbCrLf
            ToDataBaseString = ToDataBaseString & Me.ToString(DIVS, MyVER)
            Return ToDataBaseString
        End Function
        ''' <summary>
        ''' Parses an entry written by ToDataBaseString. N starts at 0, and the body is read with
        ''' the version stored in the entry (VB), not the MyVER argument. The result is set to True
        ''' as soon as parsing succeeds, before any unit conversion. Any runtime error jumps to LER
        ''' and ends the function with the result it had at that moment.
        ''' </summary>
        Public Function FromDataBaseString(ByRef DIVS As String, ByRef MyVER As Double, ByRef e As String, ByRef MyI As ProjectInformation) As Boolean
            On Error GoTo LER
            FromDataBaseString = False
            Dim VB As Double, N As Integer
            VB = GetTextToCharNew(e, N, vbCrLf)
            Dim MyUNITS As Integer = GetTextToCharNew(e, N, vbCrLf)
            Call FromString(e, DIVS, VB, N, MyI)
            FromDataBaseString = True
            If MyUNITS <> MyI.UnitSystem Then
                Dim U As UnitConversion
                ' Unit-system codes are used as one-based indexes into UnitConvert, so 1 maps to
                ' element 0.
                U = MOD_UnitConversions.DetermineUnitConvertor(UnitConvert(MyUNITS - 1), UnitConvert(MyI.UnitSystem - 1))
                Call ModifyUnits(U, True)
            End If
LER:
        End Function


        ''' <summary>
        ''' Writes one transition as a single line. Fields are separated by DIV and the last field
        ''' ends with vbCrLf, in the same order TransitionFromString reads them.
        ''' </summary>
        Public Function TransitionToString(ByRef T As StrutTransition, ByRef DIV As String, ByRef MyVER As Double) As String
            TransitionToString = ""
            If MyVER >= 12.16 Then
                ' An empty ID is replaced by a space so the first field is never blank. T is
                ' passed ByRef, so the caller's transition is changed as well.
                If T.ID = "" Then T.ID = " "
                TransitionToString = TransitionToString & T.ID & DIV
            End If
            TransitionToString = TransitionToString & CStr(T.ShapeType) & DIV
            TransitionToString = TransitionToString & CStr(T.L) & DIV
            TransitionToString = TransitionToString & CStr(T.ConnectionFlangeEnd) & DIV
            TransitionToString = TransitionToString & CStr(T.ConnectionFlangeStart) & DIV
            TransitionToString = TransitionToString & CStr(T.tFlanges) & DIV
            TransitionToString = TransitionToString & CStr(T.Bstart) & DIV
            TransitionToString = TransitionToString & CStr(T.Bend) & DIV
            TransitionToString = TransitionToString & CStr(T.Dstart) & DIV
            TransitionToString = TransitionToString & CStr(T.Dend) & DIV
            TransitionToString = TransitionToString & CStr(T.t) & DIV
            TransitionToString = TransitionToString & CStr(T.HasStiffenersStart) & DIV
            TransitionToString = TransitionToString & CStr(T.HasStiffenersEnd) & DIV
            TransitionToString = TransitionToString & CStr(T.StiffennersConnect) & DIV
            TransitionToString = TransitionToString & CStr(T.Lstiff1) & DIV
            TransitionToString = TransitionToString & CStr(T.Lstiff2) & DIV
            TransitionToString = TransitionToString & CStr(T.Dstiff1) & DIV
            TransitionToString = TransitionToString & CStr(T.Dstiff2) & DIV
            TransitionToString = TransitionToString & CStr(T.Tstiff) & DIV
            TransitionToString = TransitionToString & CStr(T.Nstiffeners) & DIV
            TransitionToString = TransitionToString & CStr(T.Nitems) & DIV
            TransitionToString = TransitionToString & CStr(T.Offset) & vbCrLf

        End Function
        ''' <summary>
        ''' Fills the caller's T from cursor n and leaves n after the Offset field. The ID field
        ''' exists only from version 12.16, which matches the writer's condition.
        ''' </summary>
        Public Sub TransitionFromString(ByRef e As String, ByRef n As Integer, ByRef T As StrutTransition, ByRef DIV As String, ByRef MyVER As Double)
            If MyVER >= 12.16 Then
                T.ID = GetTextToCharNew(e, n, DIV)
            Else
                ' Older records have no ID, so they all get this fixed label.
                T.ID = "Transition section"
            End If
            T.ShapeType = CInt(GetTextToCharNew(e, n, DIV))
            T.L = CDbl(GetTextToCharNew(e, n, DIV))
            T.ConnectionFlangeEnd = CDbl(GetTextToCharNew(e, n, DIV))
            T.ConnectionFlangeStart = CDbl(GetTextToCharNew(e, n, DIV))
            T.tFlanges = CDbl(GetTextToCharNew(e, n, DIV))
            T.Bstart = CDbl(GetTextToCharNew(e, n, DIV))
            T.Bend = CDbl(GetTextToCharNew(e, n, DIV))
            T.Dstart = CDbl(GetTextToCharNew(e, n, DIV))
            T.Dend = CDbl(GetTextToCharNew(e, n, DIV))
            T.t = CDbl(GetTextToCharNew(e, n, DIV))
            T.HasStiffenersStart = CBool(GetTextToCharNew(e, n, DIV))
            T.HasStiffenersEnd = CBool(GetTextToCharNew(e, n, DIV))
            T.StiffennersConnect = CBool(GetTextToCharNew(e, n, DIV))
            T.Lstiff1 = CDbl(GetTextToCharNew(e, n, DIV))
            T.Lstiff2 = CDbl(GetTextToCharNew(e, n, DIV))
            T.Dstiff1 = CDbl(GetTextToCharNew(e, n, DIV))
            T.Dstiff2 = CDbl(GetTextToCharNew(e, n, DIV))
            T.Tstiff = CDbl(GetTextToCharNew(e, n, DIV))
            T.Nstiffeners = CInt(GetTextToCharNew(e, n, DIV))
            T.Nitems = CInt(GetTextToCharNew(e, n, DIV))
            ' Offset ends the record: the writer follows it with vbCrLf instead of DIV, and it is
            ' read here with the two-argument call.
            T.Offset = CDbl(GetTextToCharNew(e, n))
        End Sub
        ''' <summary>
        ''' Same header layout as ToDataBaseString, but the body is a single transition.
        ''' </summary>
        Public Function TransitionToDataBaseString(ByRef DIVS As String, ByRef MyVER As Double, ByRef T As StrutTransition, ByRef MyI As ProjectInformation) As String
            TransitionToDataBaseString = ""
            TransitionToDataBaseString = TransitionToDataBaseString & CStr(MyVER) & vbCrLf
            TransitionToDataBaseString = TransitionToDataBaseString & CStr(MyI.UnitSystem) & vbCrLf
            TransitionToDataBaseString = TransitionToDataBaseString & Me.TransitionToString(T, DIVS, MyVER)
            Return TransitionToDataBaseString
        End Function
        ''' <summary>
        ''' Unlike FromDataBaseString, this returns True only after the unit conversion has also
        ''' succeeded, so an error during conversion leaves it False.
        ''' </summary>
        Public Function TransitionFromDataBaseString(ByRef T As StrutTransition, ByRef DIVS As String, ByRef MyVER As Double, ByRef e As String, ByRef MyI As ProjectInformation) As Boolean
            On Error GoTo LER
            TransitionFromDataBaseString = False
            Dim VB As Double, N As Integer
            VB = GetTextToCharNew(e, N, vbCrLf)
            Dim MyUNITS As Integer = GetTextToCharNew(e, N, vbCrLf)
            Call TransitionFromString(e, N, T, DIVS, VB)
            If MyUNITS <> MyI.UnitSystem Then
                Dim U As UnitConversion
                U = MOD_UnitConversions.DetermineUnitConvertor(UnitConvert(MyUNITS - 1), UnitConvert(MyI.UnitSystem - 1))
                Call ModifyUnitsStrutTransition(T, U, True)
            End If
            TransitionFromDataBaseString = True
LER:
        End Function

        ''' <summary>
        ''' Writes a whole list between two marker lines. The count line holds Count - 1, so three
        ''' struts write 2 and an empty list writes -1 with no bodies.
        ''' </summary>
        Public Overloads Function ToString(ByRef DIVS As String, ByRef MyVER As Double, ByRef H As System.Collections.Generic.List(Of HydraulicStrut)) As String
            ToString = ""
            ToString = ToString & "* Hydraulic struts" & vbCrLf
            Dim N As Integer
            N = H.Count - 1
            ToString = ToString & CStr(N) & vbCrLf
            If N >= 0 Then
                For I As Integer = 0 To N
                    ToString = ToString & H(I).ToString(DIVS, MyVER)
                Next
            End If

            ToString = ToString & "* End hydraulic struts" & vbCrLf

        End Function
        ''' <summary>
        ''' Mirrors the list ToString. The opening marker is read into VB and discarded, then the
        ''' last-index count is read, then each strut body, and finally the closing marker is
        ''' consumed so n ends after the block.
        ''' </summary>
        Public Overloads Sub FromString(ByRef e As String, ByRef DIVS As String, ByRef MyVER As Double, ByRef n As Integer, ByRef H As List(Of HydraulicStrut), ByRef MyI As ProjectInformation)

            ' Clearing first makes a load replace the list contents instead of adding to them.
            H.Clear()
            Dim VB As String
            VB = GetTextToCharNew(e, n)
            Dim nStruts As Integer
            nStruts = GetTextToCharNew(e, n)
            If nStruts >= 0 Then
                For I As Integer = 0 To nStruts
                    ' A new instance is created on each pass, so every list entry is a separate
                    ' strut.
                    Dim HA As New HydraulicStrut(False)
                    Call HA.FromString(e, DIVS, MyVER, n, MyI)
                    H.Add(HA)
                Next
            End If
            VB = GetTextToCharNew(e, n)
        End Sub

    End Class
End Module
End Namespace
