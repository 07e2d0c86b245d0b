' Records an incoming lot of a raw material, taken either from the constructor argument or from a
' picker dialog, whose record is read from the database through Magazzino. Loading a material sets
' the maximum shelf life, which drives a suggested expiry date computed from the load date. Two
' flags coordinate the date pickers: one marks changes made by code so the ValueChanged handlers
' ignore them, the other records that the user edited the expiry so suggestions stop overwriting
' it. Saving validates the input, calls Magazzino.RegistraCarico, then closes with OK and exposes
' the new lot ID and material ID.
Imports MacroMix.Dati

Public Class FrmCaricoLotto

    Private _rawMaterialID As Integer
    ''' <summary>
    ''' Shelf life in months from the material record; zero or less means no expiry is suggested.
    ''' </summary>
    Private _maxExpiryMonths As Integer
    ''' <summary>
    ''' True while code sets the date pickers, so both ValueChanged handlers return at once instead
    ''' of treating the change as user input.
    ''' </summary>
    Private _expiryAutoFilled As Boolean
    ''' <summary>
    ''' Once set, VerificaScadenzaSuggerita leaves the expiry alone until a new material is picked.
    ''' </summary>
    Private _scadenzaManuale As Boolean
    ''' <summary>
    ''' Stays zero, like _materiaCaricata, unless a save succeeds.
    ''' </summary>
    Private _lottoCreatoID As Integer
    Private _materiaCaricata As Integer

    Public ReadOnly Property LottoCreato As Integer
        Get
            Return _lottoCreatoID
        End Get
    End Property

    Public ReadOnly Property MateriaCaricata As Integer
        Get
            Return _materiaCaricata
        End Get
    End Property

    ''' <summary>
    ''' Zero means no preselected material, and Load then puts focus on the picker button.
    ''' </summary>
    Public Sub New(Optional rawMaterialID As Integer = 0)
        InitializeComponent()
        _rawMaterialID = rawMaterialID
    End Sub

    Private Sub FrmCaricoLotto_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        StileApp.ApplicaStile(Me, Traduzioni.Trad("Carico lotto materia prima"), Traduzioni.Trad("Registra un lotto in ingresso con tracciabilità"))

        Me.Text = "Carico lotto materia prima"
        Me.lblStileTitolo.Text = Traduzioni.Trad("Carico lotto materia prima")
        Me.lblStileSottotitolo.Text = Traduzioni.Trad("Registra un lotto in ingresso con tracciabilità")

        Me.lblMateria.Text = Traduzioni.Trad("Materia prima")
        Me.btnScegliMateria.Text = Traduzioni.Trad("Scegli")

        Me.lblBatch.Text = Traduzioni.Trad("Codice lotto (batch)")
        Me.lblFornitore.Text = Traduzioni.Trad("Fornitore")
        Me.lblDataCarico.Text = Traduzioni.Trad("Data carico")
        Me.lblScadenza.Text = Traduzioni.Trad("Scadenza")
        Me.lblQuantita.Text = Traduzioni.Trad("Quantità (kg)")
        Me.lblNote.Text = Traduzioni.Trad("Note")

        Me.btnSalva.Text = Traduzioni.Trad("Salva")
        Me.btnAnnulla.Text = Traduzioni.Trad("Annulla")

        StileApp.StileBottone(Me.btnSalva, TipoBottone.Primario)
        StileApp.StileBottone(Me.btnAnnulla, TipoBottone.Secondario)
        StileApp.StileBottone(Me.btnScegliMateria, TipoBottone.Secondario)

        ' The flag keeps these initial assignments from marking the expiry as manual; the expiry
        ' starts unchecked, so no expiry is saved unless one is suggested or set.
        _expiryAutoFilled = True
        Me.dtpDataCarico.Value = Date.Today
        Me.dtpScadenza.Value = Date.Today
        Me.dtpScadenza.Checked = False
        _expiryAutoFilled = False

        ' If loading fails the error is shown and the form stays open; with no material loaded,
        ' Save refuses to proceed.
        If _rawMaterialID > 0 Then
            Try
                CaricaMateria(_rawMaterialID)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Traduzioni.Trad("Carico lotto materia prima"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Me.ActiveControl = Me.txtBatch
        Else
            Me.ActiveControl = Me.btnScegliMateria
        End If

    End Sub

    Private Sub CaricaMateria(rawMaterialID As Integer)

        Using conn As SqliteConnection = Magazzino.ApriConnessioneMag()
            Using cmd As New SqliteCommand(My.Resources.Q_Mag_SchedaOneRawMaterial, conn)

                cmd.Parameters.AddWithValue("@rawMaterialID", rawMaterialID)

                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    ' With no matching row, the fields are left as they were and no expiry is
                    ' suggested.
                    If Not reader.Read() Then Exit Sub
                    _rawMaterialID = Magazzino.LeggiIntero(reader, "ID")
                    _maxExpiryMonths = Magazzino.LeggiIntero(reader, "MaxExpiryMonths")
                    Me.txtMateria.Text = Magazzino.LeggiTesto(reader, "Manufacturer") & " - " & Magazzino.LeggiTesto(reader, "Name")

                    ' Fills the supplier only when the box is empty, keeping anything typed; the
                    ' picker clears the box first so a newly chosen material brings its own
                    ' supplier.
                    If Me.txtFornitore.Text.Trim = "" Then
                        Me.txtFornitore.Text = Magazzino.LeggiTesto(reader, "Fornitore")
                    End If

                    ' Only informs the user; saving proceeds the same way.
                    If Magazzino.LeggiIntero(reader, "HasBatch") = 0 Then
                        MessageBox.Show(Traduzioni.Trad("La materia non è tracciata a lotti. Sarà registrato un lotto interno."), Traduzioni.Trad("Carico lotto materia prima"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End Using
            End Using
        End Using

        VerificaScadenzaSuggerita()

    End Sub

    ''' <summary>
    ''' Example: load date 15 January with 18 months suggests 15 July of the following year;
    ''' AddMonths clamps to month end, so 31 August plus 6 months gives the last day of February.
    ''' Finally resets the flag even if setting Value throws.
    ''' </summary>
    Private Sub VerificaScadenzaSuggerita()

        If _scadenzaManuale Then Exit Sub

        _expiryAutoFilled = True
        Try
            If _maxExpiryMonths > 0 Then
                Me.dtpScadenza.Value = Me.dtpDataCarico.Value.Date.AddMonths(_maxExpiryMonths)
                Me.dtpScadenza.Checked = True
            Else
                Me.dtpScadenza.Checked = False
            End If
        Finally
            _expiryAutoFilled = False
        End Try

    End Sub

    ''' <summary>
    ''' A user change of load date re-suggests the expiry, unless the expiry was set by hand.
    ''' </summary>
    Private Sub dtpDataCarico_ValueChanged(sender As Object, e As EventArgs) Handles dtpDataCarico.ValueChanged
        If _expiryAutoFilled Then Exit Sub
        VerificaScadenzaSuggerita()
    End Sub

    Private Sub dtpScadenza_ValueChanged(sender As Object, e As EventArgs) Handles dtpScadenza.ValueChanged
        If _expiryAutoFilled Then Exit Sub
        _scadenzaManuale = True
    End Sub

    Private Sub btnScegliMateria_Click(sender As Object, e As EventArgs) Handles btnScegliMateria.Click
        Using frm As FrmSelectRawMaterial = New FrmSelectRawMaterial()
            frm.StartPosition = FormStartPosition.CenterParent
            frm.ShowInTaskbar = False

            If frm.ShowDialog(Me) <> DialogResult.OK OrElse frm.SelectedID <= 0 Then
                Exit Sub
            End If

            ' Clearing the supplier and the manual flag lets the new material supply both supplier
            ' and suggested expiry.
            Me.txtFornitore.Text = ""

            _scadenzaManuale = False
            Try
                CaricaMateria(frm.SelectedID)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Traduzioni.Trad("Carico lotto materia prima"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using

        Me.txtBatch.Focus()
    End Sub

    Private Sub btnSalva_Click(sender As Object, e As EventArgs) Handles btnSalva.Click

        ' Checks run in order and each stops at the first failure, focusing the control to fix.
        If _rawMaterialID <= 0 Then
            MessageBox.Show(Traduzioni.Trad("Selezionare prima una materia prima."), Traduzioni.Trad("Carico lotto materia prima"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.btnScegliMateria.Focus()
            Exit Sub
        End If

        If Me.txtBatch.Text.Trim = "" Then
            MessageBox.Show(Traduzioni.Trad("Inserire il codice lotto."), Traduzioni.Trad("Carico lotto materia prima"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.txtBatch.Focus()
            Exit Sub
        End If

        Dim quantita As Double = CDbl(Me.nudQuantita.Value)
        ' The quantity must exceed the tolerance, not merely zero.
        If quantita <= Magazzino.TolleranzaKg Then
            MessageBox.Show(Traduzioni.Trad("Inserire una quantità maggiore di zero."), Traduzioni.Trad("Carico lotto materia prima"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.nudQuantita.Focus()
            Exit Sub
        End If

        Dim scadenza As Date? = Nothing
        If Me.dtpScadenza.Checked Then
            scadenza = Me.dtpScadenza.Value.Date
        End If

        ' A past expiry is saved only after the user answers Yes.
        If scadenza.HasValue AndAlso scadenza.Value < Date.Today Then
            If MessageBox.Show(Traduzioni.Trad("La data di scadenza indicata è già passata. Vuoi registrarla comunque?"), Traduzioni.Trad("Carico lotto materia prima"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then
                Exit Sub
            End If
        End If

        Try
            ' Keeps the chosen day with the current time of day, e.g. picked 3 March at 14:05
            ' saves 3 March 14:05.
            Dim dataCarico As Date = Me.dtpDataCarico.Value.Date.Add(Date.Now.TimeOfDay)
            ' If this throws, neither property is set and the form stays open for correction.
            _lottoCreatoID = Magazzino.RegistraCarico(_rawMaterialID, Me.txtBatch.Text, Me.txtFornitore.Text, dataCarico, scadenza, quantita, Me.txtNote.Text)
            _materiaCaricata = _rawMaterialID
        Catch ex As Exception
            MessageBox.Show(ex.Message, Traduzioni.Trad("Carico lotto materia prima"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
