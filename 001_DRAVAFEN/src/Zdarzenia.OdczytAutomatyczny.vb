Imports Microsoft.Win32
Imports System.Threading
Imports ADODB
Imports System.Management
Imports System.Net.Sockets

Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each tick advances the bar by one; starting from 0, the tenth tick reaches 10 and triggers
    ''' the full read, and On Error Resume Next swallows any error from the bar or the read.
    ''' </summary>
    Private Sub Timer_czas_do_odczytu_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_czas_do_odczytu.Tick
        On Error Resume Next

        Tasma.Minimum = 0
        Tasma.Maximum = 11
        Tasma.Value = Tasma.Value + 1

        ' The timer is disabled before Czytaj_wszystkie runs so that no further tick re-enters it,
        ' and the End statement then terminates the whole application.
        If Tasma.Value = 10 Then
            Timer_czas_do_odczytu.Enabled = False
            Czytaj_wszystkie()
            End
            Tasma.Value = 0
        End If

        ' Setting the shared flag to "tak" stops the countdown early and rewinds the bar.
        If Wcisniety_Koniec = "tak" Then
            Timer_czas_do_odczytu.Enabled = False
            Tasma.Value = 0
        End If
    End Sub

End Class
