Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Windows.Forms
Imports DEEPEX2014.MODgraphs
Imports System.Xml
Imports Newtonsoft.Json
Imports ClipperLib
Imports DeepEx_TopoTriangulation
Imports DEEPEX2014.DeepEx_EKVfragilityModels
Imports DeepEx_AERMOD
Imports CommunicationShared.Shared
Imports DeepEx_Materials
Imports DeepEx_MAT_UC
Imports DeepEx_MAT_RC
Imports DeepEx_SPREAD_FOOTING

Namespace DEEPEX2014
Partial Module MOD_Buildings

    Partial Public Class BuildingBeam
        Public IsActive() As Boolean
        Public SEC As Section
        Public MAT As StructuralMaterial

        Public X1 As Double
        Public Y1 As Double
        Public Z1 As Double
        Public X2 As Double
        Public Y2 As Double
        Public Z2 As Double
        Public R1z() As Double
        ''' <summary>
        ''' Loads in z direction
        ''' </summary>
        Public R2z() As Double
        Public W As Double
        Public Level_N As Integer
        'the following is VERY important because of the "links"
        ''' <summary>
        ''' NOT USED ANYMORE..WE USE NOW R1z() AND R2z() THAT ARE CALCULATED DURING THE ANALYSIS
        ''' </summary>
        Public SupportsItems(,) As Boolean

        Public SupType() As Integer
        '''' <summary>
        '''' This is the initial Floor which it goes up to It may be only a few floors above the floor that it lies
        '''' </summary>
        Public SupFL_I(,) As Integer
        ''' <summary>
        ''' This is the Second Floor which it goes up to It may be only a few floors above the floor that it lies
        ''' </summary>
        Public SupFL_J(,) As Integer
        ''' <summary>
        ''' This is the Second Floor which it goes up to It may be only a few floors above the floor that it lies
        ''' </summary>
        Public SupFL_K(,) As Integer
        ''' <summary>
        ''' The Index (on which the supports the beam) list of materials. It doesnt matter which type of item it is
        ''' </summary>
        Public SupIndex(,) As Integer
        ''' <summary>
        ''' true if it is supported on Column, False if on Wall
        ''' </summary>
        Public IsSupportedOnCol() As Boolean
        Public Sup_ColIndex1I As Integer
        Public Sup_ColIndex1J As Integer
        Public Sup_ColIndex1K As Integer
        Public Sup_ColIndex2I As Integer
        Public Sup_ColIndex2J As Integer
        Public Sup_ColIndex2K As Integer
        ''' <summary>
        ''' true if the Support Link (BEAM=>COLUMN/WALL) is directly on Footing. this is the minimum point of the column/Wall
        ''' </summary>
        Public IsSupportedOnFooting As Boolean
    End Class
    Partial Class BuildingBeam
        ''' <summary>
        ''' Reads one beam from the text e starting at position n and leaves n just after the last
        ''' consumed line break, so the caller can read the next record from there. Fields must
        ''' appear in exactly this order. A missing divider makes IndexOf return -1, and Substring
        ''' then throws ArgumentOutOfRangeException.
        ''' </summary>
        Public Sub String_ToBuildingBeam(ByRef e As String, ByRef n As Integer,
                                         ByRef DIVS As String, ByRef MyVER As Double)
            Dim s As String
            Dim k As Integer
            Dim EndInd As Integer
            Dim SortInd As Integer
            Dim NST As Integer

            'ENTER THE NUMBER OF FLOOR LEVEL
            s = e.Substring(n, e.IndexOf(DIVS, n) - n)
            Level_N = CInt(s)
            ' Adding 1 skips the divider, so DIVS must be a single character. A longer divider
            ' would shift every later field.
            n = n + s.Length + 1
            'ENTER THE INFORMATION ABOUT SUPPORT ON FOOTING
            s = e.Substring(n, e.IndexOf(DIVS, n) - n)
            IsSupportedOnFooting = CBool(s)
            n = n + s.Length + 1

            'ENTER THE ELEMENT INDEX NUMBER (Long Walls)
            s = e.Substring(n, e.IndexOf(DIVS, n) - n)
            Sup_ColIndex1I = CInt(s)
            n = n + s.Length + 1
            'ENTER THE ELEMENT INDEX NUMBER (Long Walls)
            s = e.Substring(n, e.IndexOf(DIVS, n) - n)
            Sup_ColIndex1J = CInt(s)
            n = n + s.Length + 1
            'ENTER THE ELEMENT INDEX NUMBER (Long Walls)
            s = e.Substring(n, e.IndexOf(DIVS, n) - n)
            Sup_ColIndex1K = CInt(s)
            n = n + s.Length + 1
            'ENTER THE ELEMENT INDEX NUMBER (Long Walls)
            s = e.Substring(n, e.IndexOf(DIVS, n) - n)
            Sup_ColIndex2I = CInt(s)
            n = n + s.Length + 1
            'ENTER THE ELEMENT INDEX NUMBER (Long Walls)
            s = e.Substring(n, e.IndexOf(DIVS, n) - n)
            Sup_ColIndex2J = CInt(s)
            n = n + s.Length + 1
            'ENTER THE ELEMENT INDEX NUMBER (Long Walls)
            s = e.Substring(n, e.IndexOf(DIVS, n) - n)
            Sup_ColIndex2K = CInt(s)
            n = n + s.Length + 1
            'ENTER THE NOMINAL Thikness
            s = e.Substring(n, e.IndexOf(vbNewLine, n) - n)
            ' CDbl, CInt and CBool parse with the current culture. A file written where the
            ' decimal separator is a comma does not read back where it is a point.
            W = CDbl(s)
            n = n + s.Length + 2
            'Start and end coordinates
            s = e.Substring(n, e.IndexOf(DIVS, n) - n)
            X1 = CDbl(s)
            n = n + s.Length + 1
            s = e.Substring(n, e.IndexOf(DIVS, n) - n)
            Y1 = CDbl(s)
            n = n + s.Length + 1
            '
            s = e.Substring(n, e.IndexOf(DIVS, n) - n)
            Z1 = CDbl(s)
            n = n + s.Length + 1
            '
            s = e.Substring(n, e.IndexOf(DIVS, n) - n)
            X2 = CDbl(s)
            n = n + s.Length + 1
            '
            s = e.Substring(n, e.IndexOf(DIVS, n) - n)
            Y2 = CDbl(s)
            n = n + s.Length + 1
            '
            s = e.Substring(n, e.IndexOf(vbNewLine, n) - n)
            Z2 = CDbl(s)
            n = n + s.Length + 2

            ' Section and material are parsed in place and advance n. They must stay between the
            ' coordinate line and the stage header to match the file layout.
            String_ToBuildingSection(SEC, e, n, DIVS)
            String_ToMaterial(MAT, e, n, DIVS, MyVER)
            'ENTER THE SUPPORT TYPE for each Level
            s = e.Substring(n, e.IndexOf(DIVS, n) - n)
            ' EndInd is the last stage index. SortInd is the last support-row index, and a
            ' negative value means the stages carry no support rows.
            EndInd = CInt(s)
            n = n + s.Length + 1
            s = e.Substring(n, e.IndexOf(vbNewLine, n) - n)
            SortInd = CInt(s)
            n = n + s.Length + 2

            ' Must run before the loop, which writes stage indices 0 to EndInd and support indices
            ' 0 to SortInd into these arrays.
            Redim_ForStages(EndInd, SortInd)
            For k = 0 To EndInd
                s = e.Substring(n, e.IndexOf(DIVS, n) - n)
                IsActive(k) = CBool(s)
                n = n + s.Length + 1
                s = e.Substring(n, e.IndexOf(DIVS, n) - n)
                IsSupportedOnCol(k) = CBool(s)
                n = n + s.Length + 1

                s = e.Substring(n, e.IndexOf(DIVS, n) - n)
                R1z(k) = CDbl(s)
                n = n + s.Length + 1
                ' With support rows, R2z is followed by a divider and then SortInd + 1 lines of
                ' support data. Without them, R2z ends the stage line.
                If SortInd >= 0 Then
                    s = e.Substring(n, e.IndexOf(DIVS, n) - n)
                    R2z(k) = CDbl(s)
                    n = n + s.Length + 1

                    For NST = 0 To SortInd
                        s = e.Substring(n, e.IndexOf(DIVS, n) - n)
                        SupFL_I(NST, k) = CInt(s)
                        n = n + s.Length + 1
                        s = e.Substring(n, e.IndexOf(DIVS, n) - n)
                        SupFL_J(NST, k) = CInt(s)
                        n = n + s.Length + 1

                        s = e.Substring(n, e.IndexOf(DIVS, n) - n)
                        SupFL_K(NST, k) = CInt(s)
                        n = n + s.Length + 1

                        s = e.Substring(n, e.IndexOf(DIVS, n) - n)
                        SupIndex(NST, k) = CInt(s)
                        n = n + s.Length + 1
                        s = e.Substring(n, e.IndexOf(DIVS, n) - n)
                        SupportsItems(NST, k) = CBool(s)
                        n = n + s.Length + 1

                        s = e.Substring(n, e.IndexOf(vbNewLine, n) - n)
                        SupType(NST) = CInt(s)
                        n = n + s.Length + 2
                    Next
                Else
                    s = e.Substring(n, e.IndexOf(vbNewLine, n) - n)
                    R2z(k) = CDbl(s)
                    n = n + s.Length + 2

                    'DO NOTHIGN
                End If
            Next

        End Sub
        ''' <summary>
        ''' Every call multiplies again, so converting twice compounds the factor. Forces and W use
        ''' U.F, and coordinates use U.L.
        ''' </summary>
        Public Sub ModifyUnits_BuildingBeam(ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean)
            Dim ii As Integer
            Dim sUBint As Integer

            ModifyUnits_BuildingSection(SEC, U, DoRound)
            ModifyUnits_STRMaterial(MAT, U, DoRound)
            ' The same bound drives R2z, so R2z must have at least as many entries as R1z.
            sUBint = R1z.GetUpperBound(0)
            For ii = 0 To sUBint
                R1z(ii) *= U.F
                R2z(ii) *= U.F
            Next
            W *= U.F
            X1 *= U.L
            X2 *= U.L
            Y1 *= U.L
            Y2 *= U.L
            Z1 *= U.L
            Z2 *= U.L

            ' Rounding runs only after all scaling, so it applies to converted values. For
            ' example, X1 = 10 with U.L = 0.3048 and U.rL = 2 gives 3.05. Math.Round rounds exact
            ' midpoints to even.
            If DoRound = True Then
                For ii = 0 To sUBint
                    R1z(ii) = Round(R1z(ii), U.rF)
                    R2z(ii) = Round(R2z(ii), U.rF)
                Next
                X1 = Round(X1, U.rL)
                X2 = Round(X2, U.rL)
                Y1 = Round(Y1, U.rL)
                Y2 = Round(Y2, U.rL)
                Z1 = Round(Z1, U.rL)
                Z2 = Round(Z2, U.rL)
            End If

        End Sub
        ''' <summary>
        ''' Drawing the Wall in the screen in 2D
        ''' </summary>
        Public Sub Draw_BuildingBeam2D(ByRef MyN As Integer, ByRef g As Graphics, ByRef MyG As GraphSetting,
                                 ByRef SCLx As Double, ByRef SCLz As Double, ByRef Xo As Integer, ByRef Zo As Integer,
                                 ByRef DrawWithinLimits As Boolean)
            Dim MyPen As Pen
            ' IsActive is indexed by stage. MyN must lie within its bounds, and inactive stages
            ' draw nothing.
            If IsActive(MyN) = False Then Exit Sub
            If DrawWithinLimits = True Then
                ' Limits do not clip the beam. If any part falls outside Ymin..Ymax, the whole
                ' beam is skipped.
                If Max(Me.Z1, Me.Z2) > MyG.Ymax Or Min(Me.Z1, Me.Z2) < MyG.Ymin Then Exit Sub
            End If
            MyPen = New Pen(Color.Black)
            MyPen.Width = 1
            Dim myFont As New Font("Arial", 8, FontStyle.Regular)
            Dim myBrush As New SolidBrush(Color.LightGray)

            Dim PX1 As Integer
            Dim PY1 As Integer
            Dim wx As Integer
            Dim wy As Integer

            '
            '  The formula for transformation into pixel locations is Xpixel = X * DXPix_In_X + Xoffset_Pix
            PX1 = Xo + (Min(X2, X1) - MyG.Xmin) * SCLx
            ' The screen y axis runs downward, so elevation is measured down from Ymax. The
            ' rectangle's top edge sits at Z1 and it extends SEC.by below. For example, Ymax = 10,
            ' Z1 = 8, SCLz = 20 and Zo = 5 give PY1 = 45. Assigning to Integer rounds to the
            ' nearest pixel.
            PY1 = Zo + (MyG.Ymax - Me.Z1) * SCLz
            wx = Abs(X1 - X2) * SCLx
            wy = SEC.by * SCLz

            g.FillRectangle(myBrush, PX1, PY1, wx, wy)
            g.DrawRectangle(MyPen, PX1, PY1, wx, wy)
            MyPen.Dispose()
            myFont.Dispose()
            myBrush.Dispose()
        End Sub
        Public Sub Draw_BuildingBeam2D_RotatedAxis(ByRef MyN As Integer, ByRef g As Graphics, ByRef MyG As GraphSetting,
                                 ByRef SCLx As Double, ByRef SCLz As Double, ByRef Xo As Integer, ByRef Zo As Integer,
                                 ByRef DrawWithinLimits As Boolean, ByRef THETAdeg As Double)
            Dim MyPen As Pen
            If IsActive(MyN) = False Then Exit Sub
            If DrawWithinLimits = True Then
                If Max(Me.Z1, Me.Z2) > MyG.Ymax Or Min(Me.Z1, Me.Z2) < MyG.Ymin Then Exit Sub
            End If
            MyPen = New Pen(Color.Black)
            MyPen.Width = 1
            Dim myFont As New Font("Arial", 8, FontStyle.Regular)
            Dim myBrush As New SolidBrush(Color.LightGray)

            Dim PX1 As Integer
            Dim PY1 As Integer
            Dim wx As Integer
            Dim wy As Integer
            ' Local copies let the rotation change the drawn position without touching the beam's
            ' stored coordinates.
            Dim XX(1) As Double
            Dim YY(1) As Double

            XX(0) = X1
            XX(1) = X2
            YY(0) = Y1
            YY(1) = Y2
            ' Rotation is about the plan origin (0, 0) and affects only X and Y. Z is left alone,
            ' so the vertical placement matches the unrotated view.
            If Not THETAdeg = 0 Then
                Rotate_CoordinatesMult(XX, YY, 0, 0, RAD(THETAdeg))
            End If
            '
            '  The formula for transformation into pixel locations is Xpixel = X * DXPix_In_X + Xoffset_Pix
            PX1 = Xo + (Min(XX(0), XX(1)) - MyG.Xmin) * SCLx
            PY1 = Zo + (MyG.Ymax - Me.Z1) * SCLz
            wx = Abs(XX(0) - XX(1)) * SCLx
            wy = SEC.by * SCLz

            g.FillRectangle(myBrush, PX1, PY1, wx, wy)
            g.DrawRectangle(MyPen, PX1, PY1, wx, wy)
            MyPen.Dispose()
            myFont.Dispose()
            myBrush.Dispose()
        End Sub


        ''' <summary>
        ''' Element names written here must match the Case labels in ReadXML, or the values are
        ''' silently not read back. CStr uses the current culture, as the reader does.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            wn.WriteStartElement(GENNAME)
            ' ReadXML does not read this attribute back.
            wn.WriteAttributeString("ID", ID)
            Call WriteBooleanArrayToXM(wn, "IsActive", IsActive, "array")
            Building.WriteSectionToXML(wn, "SEC", SEC, "sec")
            WriteStructuralMaterialToXML(MAT, wn, "mat", "MAT")

            wn.WriteElementString("X1", CStr(X1))
            wn.WriteElementString("Y1", CStr(Y1))
            wn.WriteElementString("Z1", CStr(Z1))
            '
            wn.WriteElementString("X2", CStr(X2))
            wn.WriteElementString("Y2", CStr(Y2))
            wn.WriteElementString("Z2", CStr(Z2))

            Call WriteDoubleArrayToXM(wn, "R1z", R1z, "array")
            Call WriteDoubleArrayToXM(wn, "R2z", R2z, "array")

            wn.WriteElementString("W", CStr(W))

            wn.WriteElementString("Level_N", CStr(Level_N))

            Call WriteBoolean2ArrayToXML(wn, "SupportsItems", SupportsItems, "array")
            Call WriteIntegerArrayToXML(wn, "SupType", SupType, "array")
            Call WriteInteger2ArrayToXML(wn, "SupFL_I", SupFL_I, "array")
            Call WriteInteger2ArrayToXML(wn, "SupFL_J", SupFL_J, "array")
            Call WriteInteger2ArrayToXML(wn, "SupFL_K", SupFL_K, "array")
            Call WriteInteger2ArrayToXML(wn, "SupIndex", SupIndex, "array")
            Call WriteBooleanArrayToXM(wn, "IsSupportedOnCol", IsSupportedOnCol, "array")
            wn.WriteElementString("Sup_ColIndex1I", CStr(Sup_ColIndex1I))
            wn.WriteElementString("Sup_ColIndex1J", CStr(Sup_ColIndex1J))
            wn.WriteElementString("Sup_ColIndex1K", CStr(Sup_ColIndex1K))
            wn.WriteElementString("Sup_ColIndex2I", CStr(Sup_ColIndex2I))
            wn.WriteElementString("Sup_ColIndex2J", CStr(Sup_ColIndex2J))
            wn.WriteElementString("Sup_ColIndex2K", CStr(Sup_ColIndex2K))
            wn.WriteElementString("IsSupportedOnFooting", CStr(IsSupportedOnFooting))
            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Children are matched by name, so their order does not matter. Unknown elements are
        ''' ignored, and missing ones leave the current field values unchanged.
        ''' </summary>
        Public Sub ReadXML(ByRef wn1 As XmlNode)
            Dim MYxmlNODEchild As XmlNode
            For Each MYxmlNODEchild In wn1.ChildNodes
                Dim sEND = MYxmlNODEchild.LocalName
                Select Case sEND
                    Case "IsActive"
                        ReadBooleanArrayFromXML(MYxmlNODEchild, IsActive)
                    Case "SEC"
                        Building.ReadSectionToXML(MYxmlNODEchild, SEC)
                    Case "MAT"
                        Call ReadStructuralMaterialXML(MAT, MYxmlNODEchild)
                    Case "X1"
                        ' With Option Strict Off, InnerText is converted implicitly using the
                        ' current culture. Text that does not parse throws InvalidCastException.
                        X1 = MYxmlNODEchild.InnerText
                    Case "Y1"
                        Y1 = MYxmlNODEchild.InnerText
                    Case "Z1"
                        Z1 = MYxmlNODEchild.InnerText
                    Case "X2"
                        X2 = MYxmlNODEchild.InnerText
                    Case "Y2"
                        Y2 = MYxmlNODEchild.InnerText
                    Case "Z2"
                        Z2 = MYxmlNODEchild.InnerText
                    Case "R1z"
                        ReadDoubleArrayFromXML(MYxmlNODEchild, R1z)
                    Case "R2z"
                        ReadDoubleArrayFromXML(MYxmlNODEchild, R2z)
                    Case "W"
                        W = MYxmlNODEchild.InnerText
                    Case "Level_N"
                        Level_N = MYxmlNODEchild.InnerText
                    Case "SupportsItems"
                        ReadBoolean2ArrayXML(MYxmlNODEchild.ChildNodes, SupportsItems)

                    Case "SupType"
                        ReadIntegerArrayFromXML(MYxmlNODEchild, SupType)
                    Case "SupFL_I"
                        ReadInteger2ArrayXML(MYxmlNODEchild.ChildNodes, SupFL_I)
                    Case "SupFL_J"
                        ReadInteger2ArrayXML(MYxmlNODEchild.ChildNodes, SupFL_J)
                    Case "SupFL_K"
                        ReadInteger2ArrayXML(MYxmlNODEchild.ChildNodes, SupFL_K)
                    Case "SupIndex"
                        ReadInteger2ArrayXML(MYxmlNODEchild.ChildNodes, SupIndex)
                    Case "IsSupportedOnCol"
                        ReadBooleanArrayFromXML(MYxmlNODEchild, IsSupportedOnCol)
                    Case "Sup_ColIndex1I"
                        Sup_ColIndex1I = MYxmlNODEchild.InnerText
                    Case "Sup_ColIndex1J"
                        Sup_ColIndex1J = MYxmlNODEchild.InnerText
                    Case "Sup_ColIndex1K"
                        Sup_ColIndex1K = MYxmlNODEchild.InnerText
                    Case "Sup_ColIndex2I"
                        Sup_ColIndex2I = MYxmlNODEchild.InnerText
                    Case "Sup_ColIndex2J"
                        Sup_ColIndex2J = MYxmlNODEchild.InnerText
                    Case "Sup_ColIndex2K"
                        Sup_ColIndex2K = MYxmlNODEchild.InnerText
                    Case "IsSupportedOnFooting"
                        ' CStr of a Boolean writes True or False, which this conversion reads
                        ' back.
                        IsSupportedOnFooting = MYxmlNODEchild.InnerText
                End Select
            Next
        End Sub
    End Class
    ''' <summary>
    ''' Class of Wall of a Building
    ''' </summary>
    Partial Public Class BuildingWall
        ''' <summary>
        ''' A wall is drawn as a rectangle from xb1 to xb2 horizontally, rising H above its bottom
        ''' elevation zb.
        ''' </summary>
        Public H As Double
        Public T As Double 'NOMINAL THICKNESS
        ''' <summary>
        ''' Takes one of the WallType_ constants below.
        ''' </summary>
        Public [Type] As Integer
        Public Const WallType_Concrete As Integer = 0
        Public Const WallType_Wood As Integer = 1
        Public Const WallType_Brick As Integer = 2
        Public Const WallType_Glass As Integer = 3
        Public Const WallType_Stone As Integer = 4
        Public Const WallType_CinderBlock As Integer = 5
        ''' <summary>
        ''' Points of Definition of Wall
        ''' </summary>
        Public xb1 As Double
        ''' <summary>
        ''' Points of Definition of Wall
        ''' </summary>
        Public yb1 As Double
        ''' <summary>
        ''' Points of Definition of Wall
        ''' </summary>
        Public xb2 As Double
        ''' <summary>
        ''' Points of Definition of Wall
        ''' </summary>
        Public yb2 As Double
        ''' <summary>
        ''' Elevation Bottom
        ''' </summary>
        Public zb As Double
        ''' <summary>
        ''' Width-thickness
        ''' </summary>
        Public W As Double
        ''' <summary>
        ''' Values for IsLocationType.
        ''' </summary>
        Public Const Location_Interior As Integer = 0
        Public Const Location_Exterior As Integer = 1
        Public Const Location_Basement As Integer = 2

        ''' <summary>
        ''' Values for LoadBearingType.
        ''' </summary>
        Public Const BuildingWall_loadBearingNotDef As Integer = 0
        ''' <summary>
        ''' 1 IF IT IS LOAD BEARDING
        ''' </summary>
        Public Const BuildingWall_loadBearing As Integer = 1
        ''' <summary>
        ''' 2 if it is infill
        ''' </summary>
        Public Const BuildingWall_inFill As Integer = 2

        Public IsActive() As Boolean

        Public DENS As Double
        ''' <summary>
        ''' to be used for the color of the wall
        ''' </summary>
        Public MyColor As Color
        ''' <summary>
        ''' percent of opening of the wall
        ''' </summary>
        Public PERcentOpen As Double

        Public USE_MAT As Boolean

        Public MAT As StructuralMaterial

        ''' <summary>
        ''' NOT HERE ANYMORE
        ''' </summary>
        Public LoadsType As Integer
        ''' <summary>
        ''' NOT HERE ANYMORE
        ''' </summary>
        Public Load_I As Integer
        ''' <summary>
        ''' NOT HERE ANYMORE
        ''' </summary>
        Public Load_J As Integer
        ''' <summary>
        ''' NOT HERE ANYMORE
        ''' </summary>
        Public Load_K As Integer

        Public Load_Index As Integer
        ''' <summary>
        ''' a control parameter to estimate whether the load - bearing wall is in Interior Or Exterior
        ''' </summary>
        Public IsLocationType As Integer
        ''' <summary>
        ''' indicates if the wall is LOAD BEARING (1), INFILL (2) or NOT DEFINED (0)
        ''' </summary>
        Public LoadBearingType As Integer

        Public eCrit As Double = 0.003
        Public MatCritIndex As Integer = -1


        ''' <summary>
        ''' Leaves IsActive as Nothing, so Draw throws until IsActive is sized.
        ''' </summary>
        Public Sub New()

        End Sub
        Public Sub New(ByVal nST As Integer)
            ' Gives nST + 1 stage entries, all False, so the wall draws nothing until stages are
            ' activated.
            ReDim Preserve IsActive(nST)

        End Sub

        Public Sub Draw(ByRef MyN As Integer, ByRef g As Graphics, ByRef MyG As GraphSetting,
                                 ByRef SCLx As Double, ByRef SCLz As Double, ByRef Xo As Integer, ByRef Zo As Integer,
                                 ByRef DrawWithinLimits As Boolean)
            Dim MyPen As Pen
            If IsActive(MyN) = False Then Exit Sub
            If DrawWithinLimits = True Then
                ' As for beams, the wall is skipped rather than clipped when its top zb + H or its
                ' bottom zb leaves the range.
                If Me.zb + H > MyG.Ymax Or Me.zb < MyG.Ymin Then Exit Sub
            End If
            MyPen = New Pen(Color.Black)
            MyPen.Width = 1
            Dim myFont As New Font("Arial", 8, FontStyle.Regular)
            Dim myBrush As New SolidBrush(Color.LightGray)

            Dim PX1 As Integer
            Dim PY1 As Integer
            Dim wx As Integer
            Dim wy As Integer

            '
            '  The formula for transformation into pixel locations is Xpixel = X * DXPix_In_X + Xoffset_Pix
            PX1 = Xo + (Min(xb1, xb2) - MyG.Xmin) * SCLx
            ' The top edge is at zb + H. For example, Ymax = 10, zb = 2, H = 3, SCLz = 20 and Zo =
            ' 0 give PY1 = 100 and wy = 60.
            PY1 = Zo + (MyG.Ymax - Me.zb - H) * SCLz
            wx = Abs(xb1 - xb2) * SCLx
            wy = H * SCLz
            ' Replaces the gray fill. A MyColor that was never set is Color.Empty, whose alpha is
            ' 0, so only the outline shows.
            myBrush.Color = MyColor
            g.FillRectangle(myBrush, PX1, PY1, wx, wy)
            g.DrawRectangle(MyPen, PX1, PY1, wx, wy)
            MyPen.Dispose()
            myFont.Dispose()
            myBrush.Dispose()
        End Sub

    End Class


End Module
End Namespace
