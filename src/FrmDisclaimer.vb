' Shows a modal disclaimer that must be acknowledged before continuing. The accept button stays
' disabled until the checkbox is ticked, and accepting sets Accettato and returns OK. Refusing
' opens a Yes/No warning first; only Yes returns Cancel with Accettato False, and No leaves the
' dialog open. The caller reads Accettato after ShowDialog, so closing the window any other way
' leaves it at its initial False.
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class FrmDisclaimer

    ''' <summary>
    ''' True se l’utente ha confermato la lettura (pulsante “Accetto” premuto
    ''' e checkbox spuntata). Letto subito dopo ShowDialog dal chiamante.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Accettato As Boolean = False

    '
    ' COSTRUTTORE
    '
    Public Sub New()

        '  Impostazioni finestra
        Text = Traduzioni.Trad(ElementiLingua.FrmDisclaimer)
        ' A fixed border with no maximize or minimize box keeps the client area at the size the
        ' layout below is computed from.
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ' Set before any control is built, because their widths and positions derive from it: 720
        ' - 48 = 672 pixels for the text and checkbox width, and 720 - 24 - 160 = 536 for the
        ' accept button's X.
        ClientSize = New Size(720, 560)
        ShowIcon = False
        ShowInTaskbar = True

        StileApp.ApplicaStile(Me, Traduzioni.Trad(ElementiLingua.FrmDisclaimerIntro),
                                  Traduzioni.Trad(ElementiLingua.FrmDisclaimerAttention))

        '  Testo scorrevole (RichTextBox in sola lettura)

        Dim txtDisclaimer As New RichTextBox With {
                            .ReadOnly = True, .BackColor = Color.White,
                            .BorderStyle = BorderStyle.FixedSingle,
                            .Location = New Point(24, 90),
                            .Size = New Size(ClientSize.Width - 48, 360), .Font = New Font(self.TipoCarattere, 9.5F),
                            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or
                                      AnchorStyles.Right Or AnchorStyles.Bottom
                        }
        ' The body text comes from TestoDisclaimer.Testo, not from the translation table used for
        ' every other label here.
        txtDisclaimer.Text = TestoDisclaimer.Testo
        Controls.Add(txtDisclaimer)

        '  Checkbox
        chkAccetto = New CheckBox With {
                            .Text = Traduzioni.Trad(ElementiLingua.FrmDisclaimerCheckboxAgree),
                            .AutoSize = False,
                            .Location = New Point(24, 462),
                            .Size = New Size(ClientSize.Width - 48, 40),
                            .Font = New Font(self.TipoCarattere, 9.5F, FontStyle.Bold),
                            .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
                        }
        Controls.Add(chkAccetto)

        '  Bottoni
        btnRifiuto = New Button With {
                            .Text = Traduzioni.Trad(ElementiLingua.FrmDisclaimerButtonRefuse),
                            .Size = New Size(160, 36),
                            .Location = New Point(24, 512),
                            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                        }
        StileApp.StileBottone(btnRifiuto, TipoBottone.Pericolo)
        Controls.Add(btnRifiuto)

        ' Starts disabled, and only Check_CheckedChanged enables it, so the user must tick the
        ' checkbox before accepting. It is right-anchored with a 24-pixel right margin.
        btnAccetto = New Button With {
                            .Text = Traduzioni.Trad(ElementiLingua.FrmDisclaimerButtonAccept),
                            .Size = New Size(160, 36),
                            .Location = New Point(ClientSize.Width - 24 - 160, 512),
                            .Enabled = False,
                            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                        }
        StileApp.StileBottone(btnAccetto, TipoBottone.Primario)
        Controls.Add(btnAccetto)
    End Sub

    '
    ' EVENTI
    '

    Private Sub Check_CheckedChanged(sender As Object, e As EventArgs) _
        Handles chkAccetto.CheckedChanged

        ' Mirrors the checkbox state, so unticking it after ticking disables accepting again.
        btnAccetto.Enabled = chkAccetto.Checked
    End Sub

    Private Sub BtnAccetto_Click(sender As Object, e As EventArgs) _
        Handles btnAccetto.Click

        ' Set before closing so the caller can read it once ShowDialog returns.
        Accettato = True
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub BtnRifiuto_Click(sender As Object, e As EventArgs) _
        Handles btnRifiuto.Click

        ' Refusal needs a confirmation built from two translated messages separated by a blank
        ' line.
        Dim risposta As DialogResult = MessageBox.Show(Traduzioni.Trad(ElementiLingua.FrmDisclaimerMsgUserRefuse) &
            System.Environment.NewLine & System.Environment.NewLine & Traduzioni.Trad(ElementiLingua.FrmDisclaimerMsgItTakesEffect),
            Traduzioni.Trad(ElementiLingua.FrmDisclaimerTitleAttention),
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Warning)

        ' Only Yes closes the form with Cancel; No returns to the disclaimer with nothing changed.
        If risposta = DialogResult.Yes Then
            Accettato = False
            DialogResult = DialogResult.Cancel
            Close()
        End If
    End Sub

End Class
