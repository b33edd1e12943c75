Imports FishFace40

Public Class CDPlayerOrig

    Private ft As New FishFace
    Dim Datenfeld(75) As Boolean

    Private Sub Action()
        ' Eigene, frei programmierbare Aktion 
        ' Akzeptieren der Fehlerbehandlung beim Aufrufer - OK
        ' Zugriff auf die  FishFaceFehlerliste  unmöglich - OK
        ' Plausibilitätstests des FishFace-Interfaces unmöglich - OK

        CDInit()
        ScheibeLesen()
        TonfolgeErzeugen()

    End Sub
    Private Sub CDInit()
        'Führungsmotor nach links
        ft.SetMotor(Out.M4, Dir.Left)

        'Schere manuell in Nullstellung bringen
        ft.SetMotor(Out.M2, Dir.Right)
        ft.SetMotor(Out.M3, Dir.Left)

        ' The scissor leaves zero until S4 opens, then comes back until it closes.
        ft.WaitForInput(Inp.S4, False)
        ft.SetMotor(Out.M3, Dir.Right)

        'Warten bis Nullstellung erreicht ist
        ft.WaitForInput(Inp.S4)

        ft.SetMotor(Out.M3, Dir.Off)

        'Anfahren der ersten Spur
        ft.WaitForHigh(Inp.S1)

        For I As Integer = 0 To Datenfeld.Length - 1
            Datenfeld(I) = False
        Next I

    End Sub

    Private Sub ScheibeLesen()
        'Lesen der Scheibe

        For I As Integer = 0 To 24
            ' True is stored where S5 reads False. The bit is read before moving on, so the first
            ' one comes from the starting position.
            Datenfeld(I) = Not ft.GetInput(Inp.S5)
            ft.WaitForChange(Inp.S2, 16)
        Next

        'Zurückfahren der Buchsen und Eindrücker
        ft.SetMotor(Out.M2, Dir.Off)
        ' Between passes the scissor returns until S3 has changed 26 times, then the next 25 bits
        ' are read.
        ft.SetMotor(Out.M3, Dir.Left)

        'Auf Nullposition sind Markierungen wieder dekkungsgleich
        ft.WaitForChange(Inp.S3, 26)

        ft.SetMotor(Out.M3, Dir.Off)
        ft.SetMotor(Out.M2, Dir.Right)

        For I As Integer = 25 To 49
            Datenfeld(I) = Not ft.GetInput(Inp.S5)
            ft.WaitForChange(Inp.S2, 16)
        Next

        ft.SetMotor(Out.M2, Dir.Off)
        ft.SetMotor(Out.M3, Dir.Left)

        'Auf Nullposition sind Markierungen wieder dekkungsgleich
        ft.WaitForChange(Inp.S3, 26)

        ft.SetMotor(Out.M3, Dir.Off)
        ft.SetMotor(Out.M2, Dir.Right)

        For I As Integer = 50 To 74
            Datenfeld(I) = Not ft.GetInput(Inp.S5)
            ft.WaitForChange(Inp.S2, 16)
        Next

        ft.SetMotor(Out.M2, Dir.Off)
        'Buchsen beweglich machen 
        ft.SetMotor(Out.M2, Dir.Off)
        ft.SetMotor(Out.M4, Dir.Off)

        'Schere nach rechtes fahren um die Jakobsleiter
        'zu entfernen
        ft.SetMotor(Out.M3, Dir.Right)

        'Nullstellung erreicht?
        ft.WaitForInput(Inp.S4)
        ft.SetMotor(Out.M3, Dir.Off)
    End Sub

    Private Sub TonfolgeErzeugen()
        Dim Ton As Integer

        ' Each group of four bits becomes one tone, first bit highest: True,False,True,True gives
        ' 8+2+1=11 and a 1100 Hz beep. Groups start at 0, 4, ... 68, so bits 0..71 are read.
        For I As Integer = 0 To 70 Step 4
            Ton = 0
            If Datenfeld(I) Then Ton += 8
            If Datenfeld(I + 1) Then Ton += 4
            If Datenfeld(I + 2) Then Ton += 2
            If Datenfeld(I + 3) Then Ton += 1
            ' Checked before each note, so HALT stops playback between notes.
            If ft.Finish() Then Exit For
            ' A tone value of 1..15 gives 100..1500 Hz for 600 ms, and 0 gives a 400 ms pause.
            If Ton > 0 Then
                Console.Beep(Ton * 100, 600)
            Else
                ft.Pause(400)
            End If
        Next
    End Sub


    Private Sub cmdAction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAction.Click
        Try
            'Interface öffnen
            'Wird kein Interface übergeben, so versucht FishFace einen
            'USB-Port zu finden.
            If cboPortName.SelectedIndex = 0 Then
                ft.OpenInterface(FishFace40.IFTypen.IFL, 0) 'Schnittstelle oeffnen

            Else
                ' Indexes 1..4 stand for COM1..COM4 and are passed as the port number.
                ft.OpenInterface(FishFace40.IFTypen.IFP, cboPortName.SelectedIndex, 5)
            End If

            cmdAction.Enabled = False
            cmdEnde.Text = "&HALT"
            lblStatus.Text = "--- Bei der Arbeit ---"

            Action() 'Ausführen 

            'Alle Motoren stoppen 
            ft.ClearMotors()

        Catch ex As FishFaceException
            MsgBox(ex.Message)

        Finally
            ' This also runs after exceptions that are not FishFaceException.
            ft.CloseInterface() 'Interface auf jeden Fall schliessen

            cmdAction.Enabled = True
            cmdEnde.Text = "&ENDE"
            lblStatus.Text = "--- Auf ein Neues ---"
            cmdEnde.Focus()
        End Try

    End Sub

    Private Sub cmdEnde_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEnde.Click

        ' The "&HALT" button text is the running flag, so it must match the text set in
        ' cmdAction_Click.
        If cmdEnde.Text = "&HALT" Then
            ft.NotHalt = True
        Else
            Me.Close()
        End If
    End Sub

    Private Sub ManBeispiele_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cboPortName.SelectedIndex = 0
    End Sub

    Private Sub ManBeispiele_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If cmdEnde.Text = "&HALT" Then e.Cancel = True
    End Sub
End Class
