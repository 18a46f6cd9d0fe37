' Rebuilds the game client from a settings file and connects it, with a shared status flag that
' Reconnect sets True and setstatus clears.
Imports Tutorial
Imports Newtonsoft.Json.Linq
Imports System.Speech
Imports System.Runtime.CompilerServices
Imports DevExpress.XtraRichEdit.Layout
Imports System.Web

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form


    Public Sub Reconnect()
        Me.gameClient2 = New Client.GameClient("clientSettings.json")
        gameClient2.Client.Connect()
        status = True
    End Sub
    ''' <summary>
    ''' Both arguments are ignored; only the flag changes.
    ''' </summary>
    Public Sub setstatus(ByVal o As Object, ByVal e As System.Net.Sockets.Socket)
        status = False
    End Sub

End Class
End Namespace
