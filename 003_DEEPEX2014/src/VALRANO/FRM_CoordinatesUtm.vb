' A modal dialog that collects a UTM position (easting, northing, zone) and a reference elevation,
' and derives an EPSG code from them. Pasted text in TXTBOX_CADTEXT is parsed on every change into
' the fields and echoed into the separate boxes. The OK button re-reads and validates all boxes
' and closes only if every one is valid. The caller reads the public fields after construction
' returns and checks selectedOk to tell OK from cancel.
Namespace DEEPEX2014
Public Class FRM_CoordinatesUtm
    Public UTM_ZONE As Integer
    Public EASTING As Double
    Public NORTHING As Double
    Public epsg As Integer = 0
    ''' <summary>
    ''' Cleared by any failed field read; reset to True at the start of each OK click.
    ''' </summary>
    Public IsReady As Boolean = True
    Public selectedOk As Boolean = False
    Public ReferenceElevation As Double = 0

    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' The dialog is shown inside the constructor, so New does not return until the form
        ' closes.
        Me.ShowDialog()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub


    ''' <summary>
    ''' On empty or unparsable text, value keeps its previous content, a message is shown and
    ''' IsReady becomes False. Each failing box shows its own message.
    ''' </summary>
    Private Sub GetNumericDouble(ByRef Textbox As TextBox, ByRef value As Double)
        Dim tmp As Double = 0
        If Not Textbox.Text Is "" Then
            Try

                value = CDbl(Textbox.Text)
    
            Catch ex As Exception

                MsgBox("Please insert a double value")
                Textbox.Text = ""
                IsReady = False

            End Try
        Else
            MsgBox("Please Insert all values")
            IsReady = False
        End If

    End Sub

    Private Sub GetNumericinteger(ByRef Textbox As TextBox, ByRef value As Integer)
        Dim tmp As Double = 0
        If Not Textbox.Text Is "" Then
            Try

                value = CInt(Textbox.Text)
              
            Catch ex As Exception

                MsgBox("Please insert an integer value")
                Textbox.Text = ""
                IsReady = False

            End Try
        Else
            MsgBox("Please Insert all values")
            IsReady = False
        End If
       
    End Sub

    Private Sub calculatetextboxfromavalues()
        TXTBOX_EASTING.Text = CStr(EASTING)
        TXTBOX_Northing.Text = CStr(NORTHING)
        TXTBOX_UTMZONE.Text = CStr(UTM_ZONE)


    End Sub

    ''' <summary>
    ''' Tokens are split on spaces and CR, then stripped of CR/LF and , ; : ( ). Each lowercase
    ''' keyword takes the next token, and later matches overwrite earlier ones. Example: "easting:
    ''' 500000, northing: 4649776 zone 33" gives EASTING 500000, NORTHING 4649776, UTM_ZONE 33.
    ''' </summary>
    Private Sub calculatevaluesforeachtextbox()

        Try
            Dim strInput As String
            Dim arrStringsPiece() As String
            Dim listArrStringsPiece As New List(Of String)

            Dim listArrStringsPieceFinal As New List(Of String)

            'assign text to input string
            strInput = TXTBOX_CADTEXT.Text

            'separate space char
            arrStringsPiece = strInput.Split(" "c)
         


            For Each item As String In arrStringsPiece
                Dim arrStringsPieceSeparated() As String = item.Split(vbCr)
                For Each itemSeparated As String In arrStringsPieceSeparated
                    listArrStringsPiece.Add(itemSeparated)
                Next

            Next


            For Each item As String In listArrStringsPiece


                'exclude \r
                item = item.Replace(vbCr, "").Replace(vbLf, "")

                'exclude comma
                item = item.Replace(",", "")

                'exclude semicolon
                item = item.Replace(";", "")

                'exclude colon
                item = item.Replace(":", "")

                'exclude parentheses
                item = item.Replace("(", "").Replace(")", "")

                listArrStringsPieceFinal.Add(item)
            Next

            If listArrStringsPieceFinal.Count > 0 Then

                For i As Integer = 1 To listArrStringsPieceFinal.Count - 1
                    If listArrStringsPieceFinal(i - 1) = "easting" Then
                        EASTING = CDbl(listArrStringsPieceFinal(i))
                    ElseIf listArrStringsPieceFinal(i - 1) = "northing" Then
                        NORTHING = CDbl(listArrStringsPieceFinal(i))

                    ElseIf listArrStringsPieceFinal(i - 1) = "zone" Then
                        ' If any conversion throws, the rest of the loop and the textbox update
                        ' are skipped silently, but values already assigned remain.
                        UTM_ZONE = CInt(listArrStringsPieceFinal(i))

                    End If
                Next
            End If

            'textboxes update
            calculatetextboxfromavalues()
        Catch ex As Exception

        End Try

  
    End Sub

    Private Sub TextBox2_TextChanged(sender As System.Object, e As System.EventArgs) Handles TXTBOX_CADTEXT.TextChanged
        calculatevaluesforeachtextbox()

    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click

        ' IsReady must be reset before the four reads, because each read can only clear it.
        IsReady = True
        GetNumericDouble(TXTBOX_EASTING, EASTING)
        GetNumericDouble(TXTBOX_Northing, NORTHING)
        GetNumericinteger(TXTBOX_UTMZONE, UTM_ZONE)
        GetNumericDouble(TXT_RefElev, ReferenceElevation)


        ' epsg is computed even when a read failed, from whatever values the fields hold.
        getutm()
        If IsReady Then
            selectedOk = True
            Me.Close()
        End If


    End Sub

    Private Sub getutm()
        Dim adding As Object = 0

        If NORTHING < 0 Then
            adding = 100
        End If


        ' Example: zone 33 with a negative northing gives 32600 + 100 + 33 = 32733, and with a
        ' non-negative northing 32633.
        epsg = CInt(32600 + adding + UTM_ZONE)
 
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        ' Closes with selectedOk still False, so the caller treats it as a cancel.
        Me.Close()
    End Sub

    Private Sub BTN_LaunchCadmapper_Click(sender As System.Object, e As System.EventArgs) Handles BTN_LaunchCadmapper.Click
        Try
            Dim GeneratedUrl As String = "http://www.cadmapper.com"

            ' Opens the address with the system's default handler. Any failure is swallowed.
            Process.Start(GeneratedUrl)
        Catch ex As Exception

        End Try
        
    End Sub
End Class
End Namespace
