' Drives a disc-reader model through the FishFace40 interface. Action homes the read carriage and
' the disc, then calls ScheibeLesen for three tracks to fill Datenfeld with bits. It then parks
' the carriage and decodes Datenfeld in 4-bit groups into beep frequencies. cmdAction_Click opens
' the interface, runs Action and closes the interface in Finally. The caption of cmdEnde doubles
' as a running flag: while it reads &HALT, a click sets ft.NotHalt instead of closing, and closing
' the form is cancelled.
Imports FishFace40

Public Class frmMainLuxus
    Private ft As New FishFace40.FishFace
    ''' <summary>
    ''' Holds one 0/1 value per read bit, indices 0 to 75; ScheibeLesen fills it and the decode loop
    ''' in Action reads indices 0 to 71.
    ''' </summary>
    Private Datenfeld(75) As Integer

    Private Const mScheibe As FishFace40.Out = FishFace40.Out.mOut1
    Private Const mLeseSchlitten As FishFace40.Out = FishFace40.Out.mOut2
    Private Const mLeseLampe As FishFace40.Out = FishFace40.Out.mOut3

    Private Const iScheibeNull As FishFace40.Inp = FishFace40.Inp.i1
    Private Const iScheibeImpuls As FishFace40.Inp = FishFace40.Inp.i2
    Private Const iLesenImpuls As FishFace40.Inp = FishFace40.Inp.i3
    Private Const iLesenEnde As FishFace40.Inp = FishFace40.Inp.i4
    Private Const iLeseKopf As FishFace40.Inp = FishFace40.Inp.i5

    Private Const dVor As FishFace40.Dir = FishFace40.Dir.vor
    Private Const dRueck As FishFace40.Dir = FishFace40.Dir.rück

    Private Sub Action()
        lblStatus.Text = "Initialisierung gestartet"
        'Versuch eines "Verbesserung" des seltenen, mysteriösen Fehlers
        'beim Initialisierungslauf.
        'Lampe vorab ... und er mag dann seltener streiken
        ft.SetMotor(mLeseLampe, dVor)
        ft.SetMotor(mScheibe, dRueck)
        ft.SetMotor(mLeseSchlitten, dVor)
        ' The carriage runs forward until the end switch opens, then back until it closes again,
        ' so it starts from a known end position; the disc is already turning meanwhile.
        ft.WaitForInput(iLesenEnde, False)
        ft.SetMotor(mLeseSchlitten, dRueck)
        ft.WaitForInput(iLesenEnde)
        ft.SetMotor(mLeseSchlitten, FishFace40.Dir.stopp)
        'Nullmarkierung finden
        ft.WaitForInput(iScheibeNull)
        ft.SetMotor(mScheibe, FishFace40.Dir.stopp)
        picFisch.Visible = False
        lstWerte.Visible = True
        lstWerte.Items.Clear()
        ScheibeLesen(0)
        ScheibeLesen(1)
        ScheibeLesen(2)
        lblStatus.Text = "Rückstellung"
        ft.SetMotor(mLeseLampe, FishFace40.Dir.stopp)
        ft.SetMotor(mLeseSchlitten, dRueck)
        ft.WaitForInput(iLesenEnde)
        ft.SetMotor(mLeseSchlitten, FishFace40.Dir.stopp)
        'Verarbeitung
        Dim ipos As Integer = 0
        Dim ipitch As Integer
        Dim sGroupBits As String
        lstWerte.Items.Add("Dekodierte Töne")
        Do
            ' Bits are weighted 8, 4, 2, 1 and scaled by 100: bits 1,0,1,0 give 10*100 = 1000 Hz,
            ' while all zeros give 0, which pauses instead of beeping.
            ipitch = (Datenfeld(ipos) * 8 + Datenfeld(ipos + 1) * 4 _
                           + Datenfeld(ipos + 2) * 2 + Datenfeld(ipos + 3)) * 100
            If ft.Finish Then Exit Do
            lblStatus.Text = "Tonfrequenz : " + ipitch.ToString
            sGroupBits = Datenfeld(ipos).ToString + Datenfeld(ipos + 1).ToString _
                       + Datenfeld(ipos + 2).ToString + Datenfeld(ipos + 3).ToString
            lstWerte.Items.Add(sGroupBits + "->Frequenz : " + ipitch.ToString)
            ' Lets the window process a HALT click while the loop runs.
            Application.DoEvents()
            If ipitch > 0 Then
                Console.Beep(ipitch, 600)
            Else
                ft.Pause(400)
            End If
            ' ipos steps through 0, 4, ..., 68; after 68 it becomes 72 and the loop ends, so 18
            ' groups are played.
            ipos += 4
        Loop While ipos < 71
    End Sub

    Private Sub ScheibeLesen(ByVal iSpur As Integer)
        Dim sDBits As String
        Dim ibit As Integer

        sDBits = ""
        If iSpur > 0 Then
            lblStatus.Text = "Wechsel auf Spur : " + iSpur.ToString
            'Leseschlitten schnell in gewünschte Lage fahren
            ft.SetMotor(mLeseSchlitten, dVor)
            ' Track 0 needs no move; each higher track moves the carriage 26 changes of the
            ' carriage pulse input onward from wherever the previous call left it.
            ft.WaitForChange(iLesenImpuls, 26)
            ft.SetMotor(mLeseSchlitten, FishFace40.Dir.stopp)
        End If

        'Spur Lesen
        ft.SetMotor(mScheibe, dRueck)
        ' Each track reads 26 bits starting at iSpur*25: track 0 covers 0-25, track 1 covers 25-50
        ' and track 2 covers 50-75.
        For ibit = iSpur * 25 To iSpur * 25 + 25
            Datenfeld(ibit) = IIf(ft.GetInput(iLeseKopf), 1, 0)
            lblStatus.Text = "Lesen bit : " + ibit.ToString + "  Wert : " _
                               + Datenfeld(ibit).ToString
            sDBits += Datenfeld(ibit).ToString + " "
            'Warten bis wir uns weiterdrehen, sonst lesen wie doppelt
            ft.WaitForChange(iScheibeImpuls, 16)
        Next ibit
        ft.SetMotor(mScheibe, FishFace40.Dir.stopp)
        lstWerte.Items.Add("Spur : " + iSpur.ToString)
        lstWerte.Items.Add(sDBits)
    End Sub

    Private Sub cmdAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAction.Click
        Try
            ' Entry 0 selects the ROBO interface; any other entry opens the LPTLuxus type with the
            ' list index as the port.
            If cboPortName.SelectedIndex = 0 Then
                ft.OpenInterface(FishFace40.IFTypen.ROBO, 0)
            Else
                ft.OpenInterface(FishFace40.IFTypen.LPTLuxus, cboPortName.SelectedIndex, 5)
            End If
            cmdAction.Enabled = False
            cmdEnde.Text = "&HALT"
            lblStatus.Text = "--- Bei der Arbeit ---"
            Action()
            ft.ClearMotors()
        Catch ex As FishFace40.FishFaceException
            MsgBox(ex.Message)
        Finally
            ' Closes the interface and restores the buttons whether Action finished or raised a
            ' FishFaceException.
            ft.CloseInterface()
            cmdAction.Enabled = True
            cmdEnde.Text = "&ENDE"
            lblStatus.Text = "--- Auf ein Neues ---"
            cmdEnde.Focus()
        End Try
    End Sub

    Private Sub cmdEnde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnde.Click
        If cmdEnde.Text = "&HALT" Then
            ' While running, the click only sets ft.NotHalt and leaves the form open.
            ft.NotHalt = True
            Exit Sub
        End If
        Me.Close()
    End Sub

    Private Sub ManBeispiele_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cboPortName.SelectedIndex = 0
    End Sub

    Private Sub ManBeispiele_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If cmdEnde.Text = "&HALT" Then
            ' Prevents the form from closing while Action is still running.
            e.Cancel = True
        End If
    End Sub

End Class
