' Keeps project expense records and crew data, and turns crew productivity into installation and
' downtime costs. GeneralExpense holds a list of Expense records and moves them to and from XML:
' WriteXMLlist wraps every group in one list element, each group writes its expenses with running
' index IDs, and ReadXMLlist and ReadFromXML rebuild them by element name, clearing the target
' list first. Crew data nests as ConstructionTeam, then GeneralCrew (by general category), SubCrew
' (by subcategory) and Crew. Charge_Downtime prices idle crew time over a date range,
' Charge_TiebackDownTime picks the tieback subcrew for a stage and adds that price to the stage,
' and Pass_SelectedCrews_ToBasicCost copies productivity-weighted averages from SubCrewAverageCost
' into the COST record.
Imports System.Xml
Imports System.Speech.Synthesis
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports DEEPEX2014.MOD_COST
Imports DEEPEX2014.MOD_ProjectManagement
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_Tieback
Imports DEEPEX2014.MOD_Walls

Namespace DEEPEX2014
Partial Module MOD_ProjectManagement

    Public Class GeneralExpense
        ''' <summary>
        ''' Created in the constructor, so a new group starts with an empty list rather than
        ''' Nothing.
        ''' </summary>
        Public EXP As List(Of Expense)
        Sub New()
            EXP = New List(Of Expense)
        End Sub
        ''' <summary>
        ''' Writes one element named by GENNAME with ID "list", and inside it one "GeneralExpense"
        ''' element per group; ReadXMLlist looks for exactly that child name, so the two must change
        ''' together.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef exp As List(Of GeneralExpense))
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            ' Starts at -1 so the first group gets index 0; the index is handed over as the ID
            ' text.
            Dim iCount As Integer = -1
            For Each iExp As GeneralExpense In exp
                iCount += 1
                iExp.WriteToXML(w, "GeneralExpense", iCount)
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Writes this group's expenses as children of GENNAME, numbering them from 0 in list
        ''' order.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim iCount As Integer = -1
            For Each iExp As Expense In EXP
                iCount += 1
                iExp.WriteToXML(w, iCount)
            Next
            w.WriteEndElement()
        End Sub

        Public Sub ReadFromXML(ByRef wn As XmlNode)
            ' Cleared first so a read replaces the group's contents instead of appending; children
            ' with names other than "Expense" are ignored.
            EXP.Clear()
            For Each wnn As XmlNode In wn.ChildNodes
                Select Case wnn.LocalName
                    Case "Expense"
                        Dim NExp As New Expense
                        NExp.ReadFromXML(wnn)
                        EXP.Add(NExp)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Empties exp and refills it in document order; the ID attributes written by WriteXMLlist
        ''' are not read back.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNode, ByRef exp As List(Of GeneralExpense))
            exp.Clear()
            For Each wnn As XmlNode In wn.ChildNodes
                Select Case wnn.LocalName
                    Case "GeneralExpense"
                        Dim NExp As New GeneralExpense
                        NExp.ReadFromXML(wnn)
                        exp.Add(NExp)
                End Select
            Next
        End Sub
    End Class

    Public Class Expense
        Public OrderNo As String
        Public Name As String
        Public Edate As DateTime
        Public [Type] As String
        Public Quantity As String
        Public Unit As String
        Public Cost As Double
        Public Contact As String
        Public ContactCompany As String
        Public ContactTel As String
        Public ContactEmail As String

        Sub New()
        End Sub

        ''' <summary>
        ''' Copies field by field; every field is a value type or a string, so later assignments on
        ''' the copy do not reach the original.
        ''' </summary>
        Public Function Clone() As Expense
            Dim NExp As New Expense
            NExp.OrderNo = OrderNo
            NExp.Name = Name
            NExp.Edate = Edate
            NExp.Type = [Type]
            NExp.Quantity = Quantity
            NExp.Unit = Unit
            NExp.Cost = Cost
            NExp.Contact = Contact
            NExp.ContactCompany = ContactCompany
            NExp.ContactTel = ContactTel
            NExp.ContactEmail = ContactEmail
            Return NExp
        End Function

        ''' <summary>
        ''' Edate and Cost go through CStr, so their text follows the current culture's date and
        ''' number formats.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("Expense")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("OrderNo", OrderNo)
            w.WriteElementString("Name", Name)
            w.WriteElementString("Edate", CStr(Edate))
            w.WriteElementString("Type", [Type])
            w.WriteElementString("Quantity", Quantity)
            w.WriteElementString("Unit", Unit)
            w.WriteElementString("Cost", CStr(Cost))
            w.WriteElementString("Contact", Contact)
            w.WriteElementString("ContactCompany", ContactCompany)
            w.WriteElementString("ContactTel", ContactTel)
            w.WriteElementString("ContactEmail", ContactEmail)
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Only fields whose element is present are assigned; any field missing from the node keeps
        ''' its current value.
        ''' </summary>
        Public Sub ReadFromXML(ByRef wn As XmlNode)
            For Each wnn As XmlNode In wn
                Select Case wnn.LocalName
                    Case "OrderNo"
                        OrderNo = wnn.InnerText
                    Case "Name"
                        Name = wnn.InnerText
                    Case "Edate"
                        Dim ci As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
                        Edate = Mod_Math.ConvertToDateUS(wnn.InnerText)
                    Case "Type"
                        [Type] = wnn.InnerText
                    Case "Quantity"
                        Quantity = wnn.InnerText
                    Case "Unit"
                        Unit = wnn.InnerText
                    Case "Cost"
                        ' CDbl throws if the Cost text is empty or not a number, which stops the
                        ' read at this expense.
                        Cost = CDbl(wnn.InnerText)
                    Case "Contact"
                        Contact = wnn.InnerText
                    Case "ContactCompany"
                        ContactCompany = wnn.InnerText
                    Case "ContactTel"
                        ContactTel = wnn.InnerText
                    Case "ContactEmail"
                        ContactEmail = wnn.InnerText
                End Select
            Next
        End Sub
    End Class

    ''' <summary>
    ''' One general crew category, selected by the nGEN index into ConstructionTeam.Crews; its
    ''' SubCrews are selected by nSUB.
    ''' </summary>
    Public Structure GeneralCrew
        Dim GenType As Integer
        Dim EF0 As Integer
        Dim EF1 As Integer
        Dim UseEFF As Boolean
        Dim SubCrews() As SubCrew
        Dim IsActive() As Boolean
    End Structure

    ''' <summary>
    ''' Crews and Ncrews are parallel: Ncrews(i) is the count of Crews(i), and both are read with
    ''' the same index up to the upper bound of Crews.
    ''' </summary>
    Public Structure SubCrew
        Dim Crews() As Crew
        Dim Ncrews() As Integer
        Dim IsActive() As Boolean
    End Structure

    ''' <summary>
    ''' INST is the cost per unit that gets averaged, PROD weights it, and IsActive is indexed by
    ''' stage number in Charge_Downtime.
    ''' </summary>
    Public Structure Crew
        Dim ID As String
        Dim Name As String
        Dim DES As String
        Dim GenType As Integer
        Dim SubType As Integer
        Dim MAT As Double
        Dim INST As Double
        Dim UN As String
        Dim PROD As Double
        Dim HasMAT As Boolean
        Dim IsActive() As Boolean
    End Structure

    ''' <summary>
    ''' Crews index 0 holds wall crews, 1 excavation and 2 tieback, strut and slab crews, matching
    ''' the cases in Pass_SelectedCrews_ToBasicCost.
    ''' </summary>
    Public Structure ConstructionTeam
        Dim Crews() As GeneralCrew
        Dim SHIFT_EFF_USE() As Boolean
        Dim SHIFT_EFF() As Double
        Dim SHIFT_Cost_F() As Double

        Dim Use_Wall_CONC_Delay As Boolean
        Dim Use_Wall_Delay_ALL As Boolean
        Dim Wall_Tdelay As Double
        Dim Use_EXC_Overlap As Boolean
        Dim EXC_Toverlap As Double
        Dim EXC_ChargeDownTime As Boolean
        Dim SLABS_UseCuring As Boolean
        Dim Slabs_Tcuring As Double

        Dim TB_ChargeDownTime As Boolean
        'Shifts WorkDays
        Dim SHIFTS_REG As Double
        Dim SHIFTS_SAT As Double
        Dim SHIFTS_SUN As Double
        Dim SAT_WORK As Boolean
        Dim SUN_WORK As Boolean
        'overtimes
        Dim OVER_REG As Double
        Dim OVER_SAT As Double
        Dim OVER_SUN As Double
        Dim OVER_REG_USE As Boolean
        Dim OVER_SAT_USE As Boolean
        Dim OVER_SUN_USE As Boolean
    End Structure

    Public Structure ExpenseTracking
        Dim Dates() As DateTime
        Dim TotalCost() As Double
        Dim DayCost() As Double
    End Structure

    ''' <summary>
    ''' Cost is the summed PROD*Ncrews of the crews active in stage MyN, times the regular-shift
    ''' factor capped at 1, times the weekday count, times Minst. Example: active crews give 10*2 =
    ''' 20, SHIFTS_REG 1.5 caps to 1, D_S a Monday and D_F the next Monday give 7 days less 2
    ''' weekend days = 5, Minst 3, so C_T = 20*5*3 = 300.
    ''' </summary>
    Public Sub Charge_Downtime(ByRef MyN As Integer, ByRef Minst As Double, ByRef C As COST, ByRef nGEN As Integer, ByRef nSUB As Integer, ByRef T As ConstructionTeam, ByRef D_S As Date, ByRef D_F As Date, ByRef C_T As Double)  'nGEN=crew general category: ex wall installation
        Dim j As Integer = T.Crews(nGEN).SubCrews(nSUB).Crews.GetUpperBound(0)
        Dim i, DW, DowntimeWeek As Integer
        Dim CREWSUM As Double = 0
        Dim ID As Date
        For i = 0 To j
            ' Crews inactive in this stage add nothing; IsActive must have an entry for MyN.
            If T.Crews(nGEN).SubCrews(nSUB).Crews(i).IsActive(MyN) = True Then
                CREWSUM += T.Crews(nGEN).SubCrews(nSUB).Crews(i).PROD * T.Crews(nGEN).SubCrews(nSUB).Ncrews(i)
            End If
        Next
        ' Fewer than one regular shift scales the crew down, but extra shifts never raise the
        ' charge.
        CREWSUM *= Math.Min(T.SHIFTS_REG, 1.0)

        ID = D_S
        '==========================
        DW = CInt(D_F.ToOADate - D_S.ToOADate)
        ' Walks both end dates inclusive to count Saturdays and Sundays; if D_S is after D_F no
        ' weekend is counted and DW, and so C_T, comes out negative.
        Do Until ID > D_F
            If ID.DayOfWeek = DayOfWeek.Saturday Or ID.DayOfWeek = DayOfWeek.Sunday Then DowntimeWeek += 1
            ID = DateAdd(DateInterval.Day, 1.0, ID)
        Loop
        DW -= DowntimeWeek
        C_T = CREWSUM * DW * Minst
    End Sub

    ''' <summary>
    ''' Finds the tieback length added in stage MyN, charges downtime for the matching category-1
    ''' subcrew between D_1 and D_2, and adds it to the stage's soil or rock installation cost.
    ''' DELAY_SUB returns the subcrew used, or -1 with DELAY_COST 0 when nothing was charged.
    ''' </summary>
    Sub Charge_TiebackDownTime(ByRef MyN As Integer, ByRef Minst As Double, ByRef C As COST, ByRef ST As List(Of Stage), ByRef TM As ConstructionTeam, ByRef D_1 As Date, ByRef D_2 As Date, ByRef DELAY_COST As Double, ByRef DELAY_SUB As Integer)
        Dim T_Rock, T_Soil As Double
        Dim TieBACKS As Boolean = False
        Dim DELAY As Double = 0
        Dim DSUB As Integer = -1
        ' Stage 0 has no previous stage, so its quantities are used as they stand.
        If MyN = 0 Then
            If ST(0).Cost_S.Qtb_Lrock > 0 Or ST(0).Cost_S.Qtb_Lsoil > 0 Then
                TieBACKS = True
                T_Rock = ST(0).Cost_S.Qtb_Lrock
                T_Soil = ST(0).Cost_S.Qtb_Lsoil
            End If
        Else
            If ST(MyN).Cost_S.Qtb_Lrock > 0 Or ST(MyN).Cost_S.Qtb_Lsoil > 0 Then
                TieBACKS = True
                ' Later stages use the increase over the previous stage. Example: rock 30 after 30
                ' gives 0, soil 50 after 20 gives 30, so only the soil branch runs with subcrew 0.
                T_Rock = ST(MyN).Cost_S.Qtb_Lrock - ST(MyN - 1).Cost_S.Qtb_Lrock
                T_Soil = ST(MyN).Cost_S.Qtb_Lsoil - ST(MyN - 1).Cost_S.Qtb_Lsoil
            End If
        End If

        If TieBACKS = True Then
            If T_Rock = 0 And T_Soil > 0 Then
                Charge_Downtime(MyN, Minst, C, 1, 0, TM, D_1, D_2, DELAY)
                ST(MyN).Cost_S.Ctb_INST_Soil += DELAY
                DSUB = 0
            End If
            If T_Rock > 0 And T_Soil = 0 Then
                Charge_Downtime(MyN, Minst, C, 1, 1, TM, D_1, D_2, DELAY)
                DSUB = 1
                ST(MyN).Cost_S.CTB_INST_Rock += DELAY
            End If
            ' With both soil and rock added, only the soil subcrew is charged and only the soil
            ' cost grows.
            If T_Rock > 0 And T_Soil > 0 Then
                Charge_Downtime(MyN, Minst, C, 1, 0, TM, D_1, D_2, DELAY)
                DSUB = 0
                ST(MyN).Cost_S.Ctb_INST_Soil += DELAY
            End If
        End If
        ' If tiebacks exist but neither length grew in this stage, no branch runs and the defaults
        ' 0 and -1 are returned.
        DELAY_SUB = DSUB
        DELAY_COST = DELAY

    End Sub

    ''' <summary>
    ''' Sets unit installation costs in C from the average cost of a chosen subcrew, each rounded to
    ''' 3 decimals, e.g. 12.34567 becomes 12.346. For walls (nGEN 0) the subcrew follows the wall
    ''' type and nSUB is not used; for the other categories nSUB picks it.
    ''' </summary>
    Sub Pass_SelectedCrews_ToBasicCost(ByRef nGEN As Integer, ByRef nSUB As Integer, ByRef MyW As Wall, ByRef T As ConstructionTeam, ByRef C As COST)
        Dim COST As Double
        Dim iSC As Integer

        Select Case nGEN
            Case 0 'WallCost
                Select Case MyW.WallType
                    Case WTypes.ANCLORED
                        ' An SP_Type other than 0 or 1 leaves iSC at 0, so the sheeting subcrew is
                        ' used.
                        Select Case C.C_WALL.SP_Type
                            Case 0
                                iSC = 0  '"SP piles Sheeting"
                            Case 1
                                iSC = 1 '"SP piles Encasement"
                        End Select
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(iSC)), 3)
                        C.C_WALL.SP_INST(iSC) = COST
                    Case WTypes.SHORING
                        ' An SHP_Type other than 0 or 1 writes nothing.
                        Select Case C.C_WALL.SHP_Type
                            Case 0
                                iSC = 2 '"SHP piles Sheeting"
                                COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(iSC)), 3)
                                C.C_WALL.SHP_INST(0) = COST
                            Case 1
                                iSC = 3 '"SHP piles Retrieve"
                                COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(iSC)), 3)
                                C.C_WALL.SHP_INST(1) = COST
                        End Select
                    Case WTypes.CIP
                        iSC = 4 ' 'CIP piles
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(iSC)), 3)
                        C.C_WALL.SCP_INST(0) = COST
                    Case WTypes.TIP
                        iSC = 5 '"tremmie piles
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(iSC)), 3)
                        C.C_WALL.SCP_INST(1) = COST
                    ' Slurry and diaphragm walls both fill the soil and rock trench costs, from
                    ' subcrews 6 and 7.
                    Case WTypes.SW
                        iSC = 6 'SW Soil
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(iSC)), 3)
                        C.C_WALL.SW_Trench_SOIL = COST
                        iSC = 7 'SW ROCK
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(iSC)), 3)
                        C.C_WALL.SW_Trench_ROCK = COST
                    Case WTypes.DIAPHRAGM
                        iSC = 6 'SW Soil
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(iSC)), 3)
                        C.C_WALL.SW_Trench_SOIL = COST
                        iSC = 7 'SW ROCK
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(iSC)), 3)
                        C.C_WALL.SW_Trench_ROCK = COST
                End Select
            Case 1  'Excavation
                Select Case nSUB
                    Case 0
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(nSUB)), 3)
                        C.C_EXC.S_L = COST
                    Case 1
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(nSUB)), 3)
                        C.C_EXC.R_L = COST
                    Case 2
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(nSUB)), 3)
                        C.C_EXC.B_L = COST
                    Case 3
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(nSUB)), 3)
                        C.C_EXC.H_E = COST
                End Select
            Case 2
                ' Cases 0 and 1 do the same thing: both update the soil entry at the current
                ' S_Type and the rock entry at the current R_Type, from subcrews 0 and 1.
                Select Case nSUB
                    Case 0
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(0)), 3)
                        C.C_TB.SC(C.C_TB.S_Type) = COST
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(1)), 3)
                        C.C_TB.RC(C.C_TB.R_Type) = COST

                    Case 1
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(0)), 3)
                        C.C_TB.SC(C.C_TB.S_Type) = COST
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(1)), 3)
                        C.C_TB.RC(C.C_TB.R_Type) = COST
                    Case 2
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(2)), 3)
                        ' Struts and wales get the same cost from subcrew 2.
                        C.C_STR.INST = COST
                        C.C_WALE.INST = COST
                    Case 3
                        COST = Math.Round(SubCrewAverageCost(T.Crews(nGEN).SubCrews(3)), 3)
                        C.C_SLB.C_INST = COST
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Returns the average of INST weighted by PROD*Ncrews over every crew in the subcrew, active
    ''' or not. Example: INST 100, PROD 10, one crew plus INST 200, PROD 5, two crews gives
    ''' (1000+2000)/(10+10) = 150.
    ''' </summary>
    Function SubCrewAverageCost(ByRef S As SubCrew) As Double
        Dim N As Integer = S.Crews.GetUpperBound(0)
        Dim i As Integer
        Dim CostSum As Double = 0
        Dim pRODSUM As Double = 0
        For i = 0 To N
            CostSum += S.Crews(i).INST * S.Crews(i).PROD * S.Ncrews(i)
            pRODSUM += S.Crews(i).PROD * S.Ncrews(i)
        Next
        Dim ans As Double
        Try
            ' Zero total productivity, including an empty Crews array, returns 0 instead of
            ' dividing.
            If pRODSUM = 0 Then
                ans = 0
            Else
                ans = CostSum / pRODSUM
            End If
        Catch ex As Exception
            ans = 0
        End Try
        Return ans
    End Function

End Module
End Namespace
