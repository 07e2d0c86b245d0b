''' <summary>
''' Modal dialog that asks for a quantity in kg and/or a note, with either field shown or hidden by
''' the caller. The constructor stores the settings, Load applies them to the controls, and OK
''' validates and copies the values into Quantita and Note before closing with DialogResult.OK.
''' Since only OK assigns them, a caller that gets any other result sees Quantita as 0 and Note as
''' empty.
''' </summary>
Public Class FrmQuantita
    Private ReadOnly _titolo As String
    Private ReadOnly _messaggio As String
    Private ReadOnly _valoreIniziale As Double
    Private ReadOnly _mostraQuantita As Boolean
    Private ReadOnly _mostraNote As Boolean
    Private ReadOnly _noteObbligatorie As Boolean
    Private _quantita As Double
    Private _note As String = String.Empty

    Public ReadOnly Property Quantita As Double
        Get
            Return _quantita
        End Get
    End Property

    Public ReadOnly Property Note As String
        Get
            Return _note
        End Get
    End Property

    Public Sub New(titolo As String, messaggio As String, valoreIniziale As Double, mostraQuantita As Boolean, mostraNote As Boolean, noteObbligatorie As Boolean)
        InitializeComponent()
        _titolo = titolo
        _messaggio = messaggio
        _valoreIniziale = valoreIniziale
        _mostraQuantita = mostraQuantita
        _mostraNote = mostraNote
        _noteObbligatorie = noteObbligatorie
    End Sub

    Private Sub FrmQuantita_Load(sender As Object, e As EventArgs) Handles Me.Load
        ApplicaStile(Me, _titolo, String.Empty)

        ' Intestazione
        Me.Text = "Inserisci quantità"
        lblStileTitolo.Text = _titolo
        lblMessaggio.Text = _messaggio
        lblQuantita.Text = Traduzioni.Trad("Quantità (kg)")
        lblNote.Text = If(_noteObbligatorie, Traduzioni.Trad("Note (obbligatorio)"), Traduzioni.Trad("Note"))
        btnOk.Text = Traduzioni.Trad("OK")
        btnAnnulla.Text = Traduzioni.Trad("Annulla")
        ' Pulsanti
        StileBottone(btnOk, TipoBottone.Primario)
        StileBottone(btnAnnulla, TipoBottone.Secondario)

        lblQuantita.Visible = _mostraQuantita
        nudQuantita.Visible = _mostraQuantita
        lblNote.Visible = _mostraNote
        txtNote.Visible = _mostraNote

        ' Clamps the initial value into 0..Maximum before assigning it, since NumericUpDown
        ' rejects out-of-range values: -3 becomes 0, and a value above Maximum becomes Maximum.
        nudQuantita.Value = CDec(Math.Max(0.0, Math.Min(_valoreIniziale, CDbl(nudQuantita.Maximum))))
        If _mostraQuantita Then
            ActiveControl = nudQuantita
            ' Selecting all the text lets the first keystroke replace the prefilled value.
            nudQuantita.Select(0, nudQuantita.Text.Length)
        ElseIf _mostraNote Then
            ActiveControl = txtNote
        End If
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' A note is enforced only when its box is visible, and whitespace-only text counts as
        ' missing; the dialog stays open with focus on the note.
        If _mostraNote AndAlso _noteObbligatorie AndAlso String.IsNullOrWhiteSpace(txtNote.Text) Then
            MessageBox.Show(Traduzioni.Trad("Inserire le note per questo reso."), _titolo, MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtNote.Focus()
            Return
        End If
        _quantita = CDbl(nudQuantita.Value)
        ' The note is stored trimmed, so surrounding spaces never reach the caller.
        _note = txtNote.Text.Trim()
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
