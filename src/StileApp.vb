''' <summary>Applica ai form il tema di colori e lo stile diffusi su tutta l'interfaccia.</summary>
Public Module StileApp
	Public Const NomeHeaderStile As String = "pnlStileHeader"

#Region "Tema dell'applicazione"
	Public ReadOnly TemaBlu As Color = Color.FromArgb(25, 65, 105)
	Public ReadOnly TemaBluScuro As Color = Color.FromArgb(18, 48, 79)
	Public ReadOnly TemaAccento As Color = Color.FromArgb(46, 117, 182)
	Public ReadOnly TemaSfondo As Color = Color.FromArgb(243, 245, 248)
	Public ReadOnly TemaBordo As Color = Color.FromArgb(218, 223, 230)
	Public ReadOnly TemaGrigio As Color = Color.FromArgb(100, 110, 125)
	Public ReadOnly TemaIntestazione As Color = Color.FromArgb(220, 230, 240)
	Public ReadOnly TemaRosso As Color = Color.FromArgb(192, 57, 43)
#End Region

#Region "Testata e layout del form"
	''' <summary>Applica il tema completo (header, colori, stili) a un form.</summary>
	Public Sub ApplicaStile(frm As Form, titolo As String, sottotitolo As String)
		' A form that already holds a control with this name is only refreshed. Blank texts keep
		' the old ones, and nothing is shifted or added a second time.
		If frm.Controls.ContainsKey(NomeHeaderStile) Then
			ImpostaTestiHeader(frm, "lblStileTitolo", titolo)
			ImpostaTestiHeader(frm, "lblStileSottotitolo", sottotitolo)
			StileControlli(frm)
			AdattaFormSchermo(frm)
			Return
		End If
		' Layout is suspended so the moves and the new header are laid out only once, at
		' ResumeLayout.
		frm.SuspendLayout()
		frm.BackgroundImage = Nothing
		frm.BackColor = TemaSfondo
		frm.Text = self.StileCAapp & titolo
		Dim altezzaHeader As Integer = DimPx(frm, 60)       'Calcolo dell'altezza dell'header che deve aggiungere il metodo
		Dim pad As Integer = DimPx(frm, 24)                 'Padding sotto l'header
		' These track the span of undocked controls only; the flag is set as soon as one such
		' control exists.
		Dim topMinPre As Integer = Integer.MaxValue, bottomMaxPre As Integer = 0, haControlliDocked As Boolean = False
		For Each c As Control In frm.Controls                                   'I controlli ancorati a un lato del form si adattano da soli,
			If c.Dock <> DockStyle.None Then Continue For 'quindi li saltiamo
			haControlliDocked = True
			topMinPre = Math.Min(topMinPre, c.Top)
			bottomMaxPre = Math.Max(bottomMaxPre, c.Bottom)
		Next
		If topMinPre = Integer.MaxValue Then topMinPre = 0
		' This shift puts the topmost undocked control just below the header plus padding. At 96
		' DPI with the topmost control at 12 it is 60 + 24 - 12 = 72. It turns negative, moving
		' controls up, when they all start below 84.
		Dim margineReale As Integer = altezzaHeader + pad - topMinPre			'Spostamento verticale necessario per far posto all'header
		If haControlliDocked Then
			For Each c As Control In frm.Controls								'Sposta in basso tutti i controlli non ancorati
				If c.Dock = DockStyle.None Then c.Top += margineReale
			Next
		End If
		Dim pannelloHeader As Panel = CreaHeader(frm, titolo, sottotitolo, altezzaHeader)
		frm.Controls.Add(pannelloHeader)								'Aggiunge l'header e lo mette in secondo piano
		' Docking is laid out from the back of the z-order, so sending the header to the back
		' makes it claim the top edge before any other docked control.
		pannelloHeader.SendToBack()
		If haControlliDocked Then										'Logica finale dell'altezza
			' The new height reaches the lowest shifted control plus the padding: bottom 300,
			' shift 72 and pad 24 give 396.
			frm.ClientSize = New Size(frm.ClientSize.Width, bottomMaxPre + margineReale + pad)
		Else
			' With no undocked controls the form simply grows by the header height, so docked
			' content keeps its previous space.
			frm.ClientSize = New Size(frm.ClientSize.Width, frm.ClientSize.Height + altezzaHeader)
		End If
		StileControlli(frm)
		frm.ResumeLayout(True)
		' This runs after layout resumes so the size it checks is final.
		AdattaFormSchermo(frm)
	End Sub

	''' <summary>Aggiorna il testo di un'etichetta dell'header, se il nuovo testo non è vuoto.</summary>
	Private Sub ImpostaTestiHeader(frm As Form, nome As String, testo As String)
		If Not String.IsNullOrWhiteSpace(testo) Then
			Dim trovati As Control() = frm.Controls.Find(nome, True)
			If trovati.Length > 0 AndAlso TypeOf trovati(0) Is Label Then
				trovati(0).Text = testo
			End If
		End If
	End Sub

	Private Function CreaHeader(frm As Form, titolo As String, sottotitolo As String, altezza As Integer) As Panel
		Dim pannello As New Panel With {.Name = NomeHeaderStile, .Dock = DockStyle.Top, .Height = altezza, .BackColor = TemaBlu}
		Dim accento As New Panel With {.Dock = DockStyle.Bottom, .Height = DimPx(frm, 3), .BackColor = TemaAccento}
		Dim titoloLbl As New Label With {.Name = "lblStileTitolo", .AutoSize = True, .Text = titolo, .ForeColor = Color.White, .BackColor = Color.Transparent,
		  .Font = New Font(self.TipoCarattere, 15, FontStyle.Bold), .Location = New Point(DimPx(frm, 20), DimPx(frm, 6))}
		Dim sottoLbl As New Label With {.Name = "lblStileSottotitolo", .AutoSize = True, .Text = sottotitolo, .ForeColor = Color.FromArgb(160, 190, 220), .BackColor = Color.Transparent,
		  .Font = New Font(self.TipoCarattere, 9, FontStyle.Regular), .Location = New Point(DimPx(frm, 22), DimPx(frm, 34))}
		pannello.Controls.Add(accento)
		pannello.Controls.Add(titoloLbl)
		pannello.Controls.Add(sottoLbl)
		' The header creates these fonts, so they are released together with the panel.
		AddHandler pannello.Disposed, Sub()
										  titoloLbl.Font.Dispose()
										  sottoLbl.Font.Dispose()
									  End Sub
		Return pannello
	End Function

	''' <summary>Se il form supera l'area utile dello schermo corrente, abilita lo scorrimento
	''' e limita la dimensione, così da non coprire la barra delle applicazioni né uscire dallo
	''' schermo. Centra poi la finestra sul parent (caso dialog) o sull'area utile.</summary>
	Public Sub AdattaFormSchermo(frm As Form)
		Dim Area As Rectangle = Screen.FromControl(frm).WorkingArea
		If frm.Width > Area.Width OrElse frm.Height > Area.Height Then
			' The scroll area keeps the full client size before the window shrinks, so clipped
			' content stays reachable.
			frm.AutoScrollMinSize = New Size(frm.ClientSize.Width, frm.ClientSize.Height)
			frm.AutoScroll = True
			frm.Size = New Size(Math.Min(frm.Width, Area.Width), Math.Min(frm.Height, Area.Height))
		End If
		Dim AreaParent As Rectangle = If(frm.Owner IsNot Nothing, frm.Owner.Bounds, Area)
		Dim Sinistra As Integer = AreaParent.Left + (AreaParent.Width - frm.Width) \ 2
		Dim Cima As Integer = AreaParent.Top + (AreaParent.Height - frm.Height) \ 2
		' Clamping to the working area keeps a window centred on an owner near a screen edge fully
		' visible.
		Sinistra = Math.Max(Area.Left, Math.Min(Sinistra, Area.Right - frm.Width))
		Cima = Math.Max(Area.Top, Math.Min(Cima, Area.Bottom - frm.Height))
		' Without Manual, the start position setting would override the computed location when the
		' form is shown.
		frm.StartPosition = FormStartPosition.Manual
		frm.Location = New Point(Sinistra, Cima)
	End Sub
#End Region

#Region "Stile dei controlli"
	Public Sub StileControlli(radice As Control)
		For Each c As Control In radice.Controls
			If TypeOf c Is DataGridView Then
				StileGriglia(CType(c, DataGridView))
			ElseIf TypeOf c Is Button Then
				' Mono draws no caption on a button shorter than its text line and 10 px of border and margin.
				c.Height = Math.Max(c.Height, c.Font.Height + 10)
			ElseIf TypeOf c Is TabControl Then
				StileTab(CType(c, TabControl))
			ElseIf TypeOf c Is TabPage Then
				Dim tp As TabPage = CType(c, TabPage)
				tp.UseVisualStyleBackColor = False
				tp.BackColor = Color.White
			ElseIf TypeOf c Is RichTextBox Then
				CType(c, RichTextBox).BorderStyle = BorderStyle.FixedSingle
			ElseIf TypeOf c Is TextBox Then
				CType(c, TextBox).BorderStyle = BorderStyle.FixedSingle
			ElseIf TypeOf c Is ComboBox Then
				Dim cmb As ComboBox = CType(c, ComboBox)
				cmb.FlatStyle = FlatStyle.Flat
				cmb.BackColor = Color.White
			ElseIf TypeOf c Is CheckedListBox Then
				CType(c, CheckedListBox).BorderStyle = BorderStyle.FixedSingle
			ElseIf TypeOf c Is Label Then
				Dim lbl As Label = CType(c, Label)
				' Only bold labels left at the default text colour are recoloured, so explicitly
				' set colours survive.
				If lbl.Font.Bold AndAlso lbl.ForeColor = SystemColors.ControlText Then lbl.ForeColor = TemaBlu
			ElseIf TypeOf c Is GroupBox Then
				CType(c, GroupBox).FlatStyle = FlatStyle.Flat
				c.BackColor = Color.White
			ElseIf TypeOf c Is Panel AndAlso c.Name.StartsWith(cAutoDarkMode.NomePanelFlag) Then
				' Removing before adding leaves exactly one handler when styling runs again on the
				' same form.
				RemoveHandler c.Paint, AddressOf DisegnaBordo
				AddHandler c.Paint, AddressOf DisegnaBordo
			ElseIf TypeOf c Is Panel AndAlso c.Parent IsNot Nothing AndAlso c.BackColor = SystemColors.Control Then
				c.BackColor = If(TypeOf c.Parent Is Form, TemaSfondo, Color.White)
			End If
			If c.HasChildren Then StileControlli(c)
		Next
	End Sub

	''' <summary>Stile primario/neutro sensibile ai casi disabilitati.</summary>
	Public Sub StileBottone(b As Button, tipo As TipoBottone)
		b.FlatStyle = FlatStyle.Flat
		b.UseVisualStyleBackColor = False
		b.Cursor = Cursors.Hand
		b.Font = New Font(b.Font, FontStyle.Bold)
		ImpostaStileBottone(b, tipo)
		' The disabled look comes from colours alone, so it is reapplied on every Enabled change.
		AddHandler b.EnabledChanged, Sub() ImpostaStileBottone(b, tipo)
	End Sub

	Private Sub ImpostaStileBottone(b As Button, tipo As TipoBottone)
		b.FlatAppearance.BorderSize = 1
		If Not b.Enabled Then
			b.BackColor = Color.FromArgb(233, 236, 240)
			b.ForeColor = Color.FromArgb(150, 158, 170)
			b.FlatAppearance.BorderColor = Color.FromArgb(210, 215, 222)
			Return
		End If
		Select Case tipo
			Case TipoBottone.Primario
				b.BackColor = TemaAccento
				b.ForeColor = Color.White
				b.FlatAppearance.BorderColor = TemaAccento
				b.FlatAppearance.MouseOverBackColor = Color.FromArgb(30, 100, 165)
				b.FlatAppearance.MouseDownBackColor = Color.FromArgb(22, 80, 135)
			Case TipoBottone.Pericolo
				b.BackColor = Color.White
				b.ForeColor = TemaRosso
				b.FlatAppearance.BorderColor = TemaRosso
				b.FlatAppearance.MouseOverBackColor = Color.FromArgb(251, 235, 233)
				b.FlatAppearance.MouseDownBackColor = Color.FromArgb(246, 215, 211)
			Case Else
				b.BackColor = Color.White
				b.ForeColor = TemaBlu
				b.FlatAppearance.BorderColor = Color.FromArgb(166, 179, 194)
				b.FlatAppearance.MouseOverBackColor = Color.FromArgb(232, 240, 248)
				b.FlatAppearance.MouseDownBackColor = Color.FromArgb(214, 227, 241)
		End Select
	End Sub

	''' <summary>Stile uniforme per le griglie del form.</summary>
	Public Sub StileGriglia(g As DataGridView)
		g.BackgroundColor = Color.White
		g.BorderStyle = BorderStyle.None
		g.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
		g.GridColor = TemaBordo
		g.EnableHeadersVisualStyles = False
		g.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
		g.RowTemplate.Height = DimPx(g, 26)
		With g.ColumnHeadersDefaultCellStyle
			.BackColor = TemaIntestazione
			.ForeColor = TemaBlu
			.SelectionBackColor = TemaIntestazione
			.SelectionForeColor = TemaBlu
			.Font = New Font(g.Font, FontStyle.Bold)
			.Alignment = DataGridViewContentAlignment.MiddleLeft
			.Padding = New Padding(DimPx(g, 3), DimPx(g, 3), DimPx(g, 3), DimPx(g, 3))
		End With
		With g.DefaultCellStyle
			.SelectionBackColor = TemaAccento
			.SelectionForeColor = Color.White
			.Padding = New Padding(DimPx(g, 3), 0, 0, 0)
		End With
		g.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(247, 249, 252)
	End Sub

	''' <summary>Linguette disegnate dal programma, a larghezza fissa.</summary>
	Public Sub StileTab(tc As TabControl)
		Dim altezza As Integer = tc.ItemSize.Height
		' Heights under 20 logical pixels are replaced by 28, so 18 becomes 28 at 96 DPI.
		If altezza < DimPx(tc, 20) Then altezza = DimPx(tc, 28)
		' Without owner drawing the DrawItem handler is never raised.
		tc.DrawMode = TabDrawMode.OwnerDrawFixed
		tc.SizeMode = TabSizeMode.Fixed
		tc.ItemSize = New Size(DimPx(tc, 140), altezza)
		RemoveHandler tc.DrawItem, AddressOf DisegnaTab
		AddHandler tc.DrawItem, AddressOf DisegnaTab
		tc.Invalidate()
	End Sub

	Private Sub DisegnaTab(sender As Object, e As DrawItemEventArgs)
		Dim tc As TabControl = CType(sender, TabControl)
		If e.Index < 0 OrElse e.Index >= tc.TabPages.Count Then Return
		Dim selezionata As Boolean = (e.Index = tc.SelectedIndex)
		Dim rect As Rectangle = tc.GetTabRect(e.Index)
		Using spazzolaSfondo As New SolidBrush(If(selezionata, Color.White, TemaIntestazione))
			e.Graphics.FillRectangle(spazzolaSfondo, rect)
		End Using
		If selezionata Then
			Using spazzolaAccento As New SolidBrush(TemaAccento)
				' The accent strip is a tenth of the tab height but never under 3 pixels: 28 gives
				' 3, 40 gives 4.
				e.Graphics.FillRectangle(spazzolaAccento, rect.Left, rect.Top, rect.Width, Math.Max(3, rect.Height \ 10))
			End Using
		End If
		Using fontTesto As New Font(self.TipoCarattere, 9.5F, If(selezionata, FontStyle.Bold, FontStyle.Regular))
			TextRenderer.DrawText(e.Graphics, tc.TabPages(e.Index).Text, fontTesto, rect, If(selezionata, TemaBlu, TemaGrigio), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
		End Using
	End Sub

	Private Sub DisegnaBordo(sender As Object, e As PaintEventArgs)
		Dim ctl As Control = CType(sender, Control)
		Using penna As New Pen(TemaBordo)
			' A one-pixel pen covers Width+1 pixels, so subtracting one keeps the right and bottom
			' edges inside the control.
			e.Graphics.DrawRectangle(penna, 0, 0, ctl.Width - 1, ctl.Height - 1)
		End Using
	End Sub

	''' <summary>Inserisce in un form un gruppo di controlli dentro un riguadro bianco,
	''' appena più grande, così da riunire visivamente i campi correlati.</summary>
	Public Function CreaCard(frm As Form, ParamArray controlli As Control()) As Panel
		' Returns Nothing on forms that already carry the styled header, and callers must allow
		' for that. At least one control is required, because the first one seeds the rectangle.
		If frm.Controls.ContainsKey(NomeHeaderStile) Then Return Nothing
		Dim riquadro As Rectangle = controlli(0).Bounds
		For Each c As Control In controlli
			riquadro = Rectangle.Union(riquadro, c.Bounds)
		Next
		' The card grows by 10 logical pixels on each side, so (20,100,200,50) becomes
		' (10,90,220,70).
		riquadro.Inflate(DimPx(frm, 10), DimPx(frm, 10))
		Dim card As New Panel With {.Bounds = riquadro, .BackColor = Color.White}
		AddHandler card.Paint, AddressOf DisegnaBordo
		' Bounds are in parent coordinates, so the card lines up only with controls placed
		' directly on frm. Sent to the back, it stays behind them.
		frm.Controls.Add(card)
		card.SendToBack()
		For Each c As Control In controlli
			' These controls would otherwise show the form background on top of the white card.
			If TypeOf c Is Label OrElse TypeOf c Is CheckBox OrElse TypeOf c Is RadioButton Then
				c.BackColor = Color.White
			End If
		Next
		Return card
	End Function

	''' <summary>Etichetta di sezione: testo in grassetto blu posto sopra il controllo.</summary>
	Public Sub AggiungiDidascalia(controllo As Control, testo As String)
		Dim frm As Form = controllo.FindForm()
		If frm IsNot Nothing AndAlso frm.Controls.ContainsKey(NomeHeaderStile) Then Return
		Dim lbl As New Label With {.AutoSize = True, .Text = testo, .ForeColor = TemaBlu, .BackColor = Color.Transparent,
	  .Font = New Font(self.TipoCarattere, 9, FontStyle.Bold)}
		Dim altezza As Integer = lbl.GetPreferredSize(Size.Empty).Height
		' The caption sits its own height plus 3 pixels above the control: Top 120 with height 15
		' gives 102. The control must already have a parent.
		lbl.Location = New Point(controllo.Left, controllo.Top - altezza - DimPx(controllo, 3))
		controllo.Parent.Controls.Add(lbl)
		AddHandler lbl.Disposed, Sub() lbl.Font.Dispose()
	End Sub

	''' <summary>Applica un ridimensionamento in pixel in relazione all'impostazione DPI dell'ambiente.</summary>
	Private Function DimPx(controllo As Control, pixel As Integer) As Integer
		' 96 DPI is 100% scaling, so 24 becomes 36 at 144 DPI.
		Return CInt(pixel * DpiControllo(controllo) / 96)
	End Function

	Private _dpi As Single

	''' <summary>
	''' DPI of the display, read once through the first control asked about and kept, as the scaling
	''' runs many times in every paint: Control.DeviceDpi is missing in Mono's Windows Forms, and the
	''' program is not per-monitor aware, so every control has the one system DPI.
	''' </summary>
	Public Function DpiControllo(controllo As Control) As Single
		If _dpi = 0 Then
			Using g As Graphics = controllo.CreateGraphics()
				_dpi = g.DpiX
			End Using
		End If
		Return _dpi
	End Function
#End Region
End Module
