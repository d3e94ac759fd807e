' Toggles the download channel count between 8 and 16 on a label click and saves it to settings,
' then disposes the form's components.
Imports System.ComponentModel
Imports System.Web
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '為 Windows Form 設計工具的必要項

    Private Sub Label34_Click(sender As Object, e As EventArgs) Handles Label34.Click
        ' Any value other than 8, including 16, switches to 8.
        If DownloadChannel = 8 Then
            DownloadChannel = 16
            Label34.ForeColor = Color.Red
        Else
            DownloadChannel = 8
            Label34.ForeColor = SystemColors.ControlText
        End If

        ' During a download the count goes through SetChannel plus the ChangeChannel flag, and the
        ' label text and progress bar stay as they are.
        If Busy Then
            Download.SetChannel = DownloadChannel
            Download.ChangeChannel = True
        Else
            Download.MaxDownload = DownloadChannel
            With Me.ProgressBar2
                .Minimum = 0
                .Maximum = DownloadChannel
                .Value = 0
            End With
            Me.Label34.Text = DownloadChannel.ToString
        End If
        My.Settings.DownloadChannel = DownloadChannel

    End Sub

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so base disposal happens even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
