' Handles key presses on the control: Ctrl+Z undoes, Ctrl+Y redoes, Delete with an empty command
' box sets a flag and replays the mouse-down handler, and any exception is swallowed.
#Region "Imports"

Imports System.Threading.Thread
Imports System.Math
Imports System.Drawing.Printing

Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Text.Json

#End Region ' Imports

Namespace DEEPEX2014
Partial Public Class FormMainNew : Inherits System.Windows.Forms.UserControl

#Region "Form1_KeyDown Event"

    Public Sub MyBase_KD(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Dim command As String = MTXT_Command.Text
            Dim LastSync As Integer

            LastSync = ex.KeyValue

            ' Test for Undo/Redo

            ' Test for Undo
            If ex.KeyCode = Keys.Z AndAlso ex.Control Then
                HandleRestoreFromPrevious()
                Return
            End If

            ' Test for Redo
            If ex.KeyCode = Keys.Y AndAlso ex.Control Then
                HandleRestoreFromNext()
                Return
            End If

            ' Delete acts only when the command box is empty, so deleting text while typing a
            ' command is left alone.
            If (LastSync = Keys.Delete) And (command = "") Then ' 46 = delete key
                ' The flag is set before the call so it is in place when the mouse-down handler
                ' runs with Nothing as its event arguments.
                UserIsPressingDeleteB = True
                Call Me_MouseDown(Me, Nothing)
                Exit Sub
            End If
        Catch ex0 As Exception

        End Try

    End Sub

#End Region ' Form1_KeyDown Event


End Class
End Namespace
