' Stores torque installation profiles as tables of diameters (DIAM) with matching factors
' (FACTOR), and looks up a factor for a given diameter. SetDefault fills a two-profile array, with
' the AC358 table at index 0 and a longer large-diameter table at index 1. When the project's unit
' system is above 1, it rescales both with a UnitConversion. Single profiles round-trip through
' WriteToXML and ReadFromXML, and whole arrays through WriteInstallationFactorsToXML and
' ReadInstallationFactorsFromXML; in both, ID attributes give array positions. The array-level
' helpers SetDefault and RemoveAt are instance methods that act on the array passed in, not on Me.
Namespace DEEPEX2014
Public Module MOD_HelicalTorqueInstallProfiles


    Public Class TorqueFactorProfile
        Public Name As String
        Public DIAM() As Double
        Public FACTOR() As Double

        ''' <summary>
        ''' When False, a diameter above the last DIAM makes ReturnTorqueInstallationFactor return
        ''' -1. It is set by the default builders and copied by CopyTo, but it is not written to or
        ''' read from XML.
        ''' </summary>
        Public AcceptBeyondLimits As Boolean

        ''' <summary>
        ''' This is the index of the AC358 profile in the array that SetDefault builds.
        ''' </summary>
        Public Const PROFILE_AC358 As Integer = 0

        Public Sub SetDefault(ByRef T() As TorqueFactorProfile, ByRef MyI As ProjectInformation)
            ReDim T(1)
            T(0) = New TorqueFactorProfile
            T(0).SetDefaultAC358()

            T(1) = New TorqueFactorProfile
            T(1).SetDefaultUserLargeDiameter()

            ' Unit systems 0 and 1 keep the default numbers as entered. Higher ones rescale both
            ' profiles with a converter from UnitConvert(0) to UnitConvert(UnitSystem - 1).
            If MyI.UnitSystem > 1 Then
                Dim U As UnitConversion
                U = DetermineUnitConvertor(MOD_UnitConversions.UnitConvert(0), MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1))
                T(0).ModifyUnits(U)
                T(1).ModifyUnits(U)
            End If

        End Sub

        ''' <summary>
        ''' Five points: factor 10 up to a diameter of 1.75, then 9, 8 and 7 at 2.875, 3.0 and 3.5.
        ''' Since 3.5 is the last diameter, larger ones fall outside the table.
        ''' </summary>
        Public Sub SetDefaultAC358()
            Name = "AC358-2007"
            ReDim DIAM(4)
            ReDim FACTOR(4)
            DIAM(0) = 0
            FACTOR(0) = 10
            DIAM(1) = 1.75
            FACTOR(1) = 10
            DIAM(2) = 2.875
            FACTOR(2) = 9
            DIAM(3) = 3.0
            FACTOR(3) = 8
            DIAM(4) = 3.5
            FACTOR(4) = 7
            AcceptBeyondLimits = False
        End Sub

        ''' <summary>
        ''' Uses the same first five points as AC358, extended to 8.0 with factors 5, 4 and 3 at
        ''' 4.5, 6.0 and 8.0.
        ''' </summary>
        Public Sub SetDefaultUserLargeDiameter()
            Name = "User large diameter"
            ReDim DIAM(7)
            ReDim FACTOR(7)
            DIAM(0) = 0
            FACTOR(0) = 10
            DIAM(1) = 1.75
            FACTOR(1) = 10
            DIAM(2) = 2.875
            FACTOR(2) = 9
            DIAM(3) = 3.0
            FACTOR(3) = 8
            DIAM(4) = 3.5
            FACTOR(4) = 7
            DIAM(5) = 4.5
            FACTOR(5) = 5
            DIAM(6) = 6.0
            FACTOR(6) = 4

            DIAM(7) = 8.0
            FACTOR(7) = 3
            AcceptBeyondLimits = False
        End Sub

        ''' <summary>
        ''' Diameters are multiplied by U.Dx and factors divided by U.L, so with U.L = 2 a factor of
        ''' 10 becomes 5. Rounding then uses U.rDx and U.rL decimal places. FACTOR must be at least
        ''' as long as DIAM.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, Optional ByRef DoRound As Boolean = True)
            If Me.DIAM Is Nothing Then Exit Sub
            Dim i As Integer
            For i = 0 To Me.DIAM.GetUpperBound(0)
                Me.DIAM(i) *= U.Dx
                Me.FACTOR(i) *= (1 / U.L)
            Next i

            If DoRound = True Then
                For i = 0 To Me.DIAM.GetUpperBound(0)
                    Me.DIAM(i) = Math.Round(Me.DIAM(i), U.rDx)
                    Me.FACTOR(i) = Math.Round(Me.FACTOR(i), U.rL)
                Next i
            End If
        End Sub
        ''' <summary>
        ''' Points is the upper bound, or -1 when DIAM is Nothing. Each TorquePoint carries its
        ''' index as ID, which ReadFromXML uses to place its pair.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As Xml.XmlWriter, ByRef ID As String)
            x.WriteStartElement("TorqueInstallationProfile")

            x.WriteAttributeString("ID", ID)

            x.WriteElementString("Name", Me.Name)

            Dim i As Integer, mPT As Integer = -1
            If Me.DIAM Is Nothing Then
            Else
                mPT = Me.DIAM.GetUpperBound(0)
            End If
            x.WriteElementString("Points", mPT)
            If mPT >= 0 Then
                x.WriteStartElement("PointData")
                x.WriteAttributeString("ID", mPT)
                For i = 0 To mPT
                    x.WriteStartElement("TorquePoint")
                    x.WriteAttributeString("ID", i)
                    x.WriteElementString("DIAM", Me.DIAM(i))
                    x.WriteElementString("FACTOR", Me.FACTOR(i))

                    x.WriteEndElement()
                Next
                x.WriteEndElement()
            End If
            x.WriteEndElement()

        End Sub


        ''' <summary>
        ''' Name can appear anywhere, but Points must precede PointData, since the arrays are sized
        ''' only there. A negative Points value leaves both arrays Nothing, and each TorquePoint's
        ''' ID picks its slot.
        ''' </summary>
        Public Sub ReadFromXML(ByRef XL As Xml.XmlNode)
            Dim i As Integer, mPT As Integer, ID As Integer
            For Each x As Xml.XmlNode In XL.ChildNodes
                Select Case x.LocalName
                    Case Is = "Name"
                        Me.Name = x.InnerText
                    Case Is = "Points"
                        mPT = x.InnerText
                        If mPT >= 0 Then
                            ReDim Me.DIAM(mPT)
                            ReDim Me.FACTOR(mPT)
                        Else
                            Me.DIAM = Nothing
                            Me.FACTOR = Nothing
                        End If
                    Case Is = "PointData"
                        For Each xSTRR As Xml.XmlNode In x
                            ID = xSTRR.Attributes("ID").InnerText
                            Select Case xSTRR.LocalName
                                Case Is = "TorquePoint"
                                    For Each xSTR As Xml.XmlNode In xSTRR.ChildNodes
                                        Select Case xSTR.LocalName
                                            Case Is = "DIAM"
                                                Me.DIAM(ID) = xSTR.InnerText
                                            Case Is = "FACTOR"
                                                Me.FACTOR(ID) = xSTR.InnerText
                                        End Select
                                    Next
                            End Select
                        Next
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Number is H's upper bound, or -1 when H is Nothing, and each profile is written with its
        ''' array index as ID. Every element of H must be non-Nothing, because each one's WriteToXML
        ''' is called.
        ''' </summary>
        Public Sub WriteInstallationFactorsToXML(ByRef X As Xml.XmlWriter, ByVal H() As TorqueFactorProfile, ByRef GENNAME As String)
            Dim i As Integer = -1
            X.WriteStartElement(GENNAME)
            X.WriteAttributeString("ID", GENNAME)
            If H Is Nothing = False Then
                i = H.GetUpperBound(0)
                X.WriteElementString("Number", i)
                For j As Integer = 0 To i
                    H(j).WriteToXML(X, j)
                Next j
            Else
                X.WriteElementString("Number", i)
            End If

            X.WriteEndElement()
        End Sub

        ''' <summary>
        ''' H is cleared first, and Number sizes it, so Number must come before the profiles. A
        ''' Number of -1 leaves an empty array rather than Nothing. Any slot without a matching
        ''' profile ID stays Nothing.
        ''' </summary>
        Public Sub ReadInstallationFactorsFromXML(ByRef xL As Xml.XmlNode, ByRef H() As TorqueFactorProfile)
            H = Nothing
            Dim i As Integer, mxP As Integer
            For Each x As Xml.XmlNode In xL.ChildNodes
                Select Case x.LocalName
                    Case Is = "Number"
                        mxP = x.InnerText
                        ReDim H(mxP)
                    Case Is = "TorqueInstallationProfile"
                        i = x.Attributes("ID").InnerText
                        H(i) = New TorqueFactorProfile
                        H(i).ReadFromXML(x)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Always replaces T2 with a new object, so passing an array element ByRef swaps that
        ''' element in place. The arrays are copied value by value, so later edits to one profile do
        ''' not reach the other.
        ''' </summary>
        Public Sub CopyTo(ByRef T2 As TorqueFactorProfile)
            T2 = New TorqueFactorProfile
            T2.Name = Me.Name
            T2.AcceptBeyondLimits = Me.AcceptBeyondLimits
            If Me.DIAM Is Nothing = False Then
                Dim i As Integer, mxD As Integer
                mxD = Me.DIAM.GetUpperBound(0)
                ReDim T2.DIAM(mxD)
                ReDim T2.FACTOR(mxD)

                For i = 0 To mxD
                    T2.DIAM(i) = Me.DIAM(i)
                    T2.FACTOR(i) = Me.FACTOR(i)
                Next i

            End If

        End Sub

        ''' <summary>
        ''' Points from iIns upward shift up one place and the new pair goes in at iIns. Inserting
        ''' at 2 into 5 points gives 6, and the old point 2 moves to 3. A negative iIns, or one
        ''' above the point count, changes nothing. Keeping DIAM ascending is up to the caller.
        ''' </summary>
        Public Sub InsertPoint(ByRef iIns As Integer, ByRef VALinsP As Double, ByRef VALinsY As Double)
            Try
                Dim i As Integer, mxD As Integer
                mxD = -1
                If Me.DIAM Is Nothing = False Then mxD = Me.DIAM.GetUpperBound(0)
                If iIns >= 0 And iIns <= mxD + 1 Then
                    mxD += 1
                    ReDim Preserve Me.DIAM(mxD)
                    ReDim Preserve Me.FACTOR(mxD)

                    ' Walks down from the new top so that each point is moved before its old slot
                    ' is overwritten. When iIns equals the old count, the loop runs zero times and
                    ' the pair is appended.
                    For i = mxD To iIns + 1 Step -1
                        Me.DIAM(i) = Me.DIAM(i - 1)
                        Me.FACTOR(i) = Me.FACTOR(i - 1)
                    Next i

                    Me.DIAM(iIns) = VALinsP
                    Me.FACTOR(iIns) = VALinsY

                End If
            Catch MyEX As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Copies each later profile over the one before it, then drops the last slot; a
        ''' one-element array becomes Nothing. With three profiles and iDEL = 0, T(1) and T(2) are
        ''' copied into T(0) and T(1), and T shrinks to two.
        ''' </summary>
        Public Sub RemoveAt(ByRef iDEL As Integer, ByRef T() As TorqueFactorProfile)
            If T Is Nothing Then Exit Sub
            Dim i As Integer, mxP As Integer
            mxP = T.GetUpperBound(0)

            If mxP = 0 Then
                T = Nothing
            Else
                For i = iDEL To mxP - 1
                    T(i + 1).CopyTo(T(i))
                Next i
                ReDim Preserve T(mxP - 1)
            End If

        End Sub

        ''' <summary>
        ''' The result starts at -1, which is what comes back when MyD is above the last diameter
        ''' and AcceptBeyondLimits is False; for the AC358 defaults, MyD = 4 gives -1. DIAM must not
        ''' be Nothing.
        ''' </summary>
        Public Function ReturnTorqueInstallationFactor(ByRef MyD As Double) As Double
            ReturnTorqueInstallationFactor = -1
            Dim mxP As Integer, MyDD As Double, MyI As Integer

            mxP = Me.DIAM.GetUpperBound(0)
            MyDD = Me.DIAM(mxP)
            If MyD > MyDD Then
                If Me.AcceptBeyondLimits = False Then Exit Function
                ReturnTorqueInstallationFactor = Me.FACTOR(mxP)
            End If

            ' At or below the first diameter, the first factor is returned directly; with the
            ' default tables this happens only for MyD <= 0.
            If MyD <= Me.DIAM(0) Then
                ReturnTorqueInstallationFactor = Me.FACTOR(0)
                Exit Function
            End If

            ' Other diameters go to Mod_Math.Find_VALatX with the DIAM and FACTOR tables, which
            ' receives the result and MyI by reference.
            Call Mod_Math.Find_VALatX(Me.DIAM, Me.FACTOR, MyD, ReturnTorqueInstallationFactor, MyI)

        End Function

    End Class
End Module
End Namespace
