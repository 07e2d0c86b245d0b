<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmSelectRawMaterial
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Label1 = New Label()
        txtSearch = New TextBox()
        dgvMaterials = New DataGridView()
        txtTechnicalNotes = New RichTextBox()
        Label2 = New Label()
        pnlCard1 = New Panel()
        pnlCard2 = New Panel()
        pnlStileLinea = New Panel()
        lblStileTitolo = New Label()
        lblStileSottotitolo = New Label()
        pnlStileHeader = New Panel()
        CType(dgvMaterials, ComponentModel.ISupportInitialize).BeginInit()
        pnlStileHeader.SuspendLayout()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.BackColor = Color.White
        Label1.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label1.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        Label1.Location = New Point(12, 87)
        Label1.Name = "Label1"
        Label1.Size = New Size(63, 20)
        Label1.TabIndex = 0
        Label1.Text = "Ricerca"
        ' 
        ' txtSearch
        ' 
        txtSearch.BorderStyle = BorderStyle.FixedSingle
        txtSearch.Location = New Point(78, 84)
        txtSearch.Name = "txtSearch"
        txtSearch.Size = New Size(366, 27)
        txtSearch.TabIndex = 1
        ' 
        ' dgvMaterials
        ' 
        DataGridViewCellStyle1.BackColor = Color.FromArgb(CByte(247), CByte(249), CByte(252))
        dgvMaterials.AllowUserToAddRows = False
        dgvMaterials.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        dgvMaterials.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        dgvMaterials.BackgroundColor = Color.White
        dgvMaterials.BorderStyle = BorderStyle.None
        dgvMaterials.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        dgvMaterials.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        DataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = Color.FromArgb(CByte(220), CByte(230), CByte(240))
        DataGridViewCellStyle2.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle2.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        DataGridViewCellStyle2.Padding = New Padding(3)
        DataGridViewCellStyle2.SelectionBackColor = Color.FromArgb(CByte(220), CByte(230), CByte(240))
        DataGridViewCellStyle2.SelectionForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        dgvMaterials.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        dgvMaterials.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = SystemColors.Window
        DataGridViewCellStyle3.Font = New Font("Segoe UI", 9F)
        DataGridViewCellStyle3.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle3.Padding = New Padding(3, 0, 0, 0)
        DataGridViewCellStyle3.SelectionBackColor = Color.FromArgb(CByte(46), CByte(117), CByte(182))
        DataGridViewCellStyle3.SelectionForeColor = Color.White
        DataGridViewCellStyle3.WrapMode = DataGridViewTriState.False
        dgvMaterials.DefaultCellStyle = DataGridViewCellStyle3
        dgvMaterials.EnableHeadersVisualStyles = False
        dgvMaterials.GridColor = Color.FromArgb(CByte(218), CByte(223), CByte(230))
        dgvMaterials.Location = New Point(12, 127)
        dgvMaterials.MultiSelect = False
        dgvMaterials.Name = "dgvMaterials"
        dgvMaterials.ReadOnly = True
        dgvMaterials.RowHeadersWidth = 51
        dgvMaterials.RowTemplate.Height = 26
        dgvMaterials.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvMaterials.Size = New Size(1124, 366)
        dgvMaterials.TabIndex = 2
        ' 
        ' txtTechnicalNotes
        ' 
        txtTechnicalNotes.BackColor = Color.Snow
        txtTechnicalNotes.BorderStyle = BorderStyle.FixedSingle
        txtTechnicalNotes.Location = New Point(13, 527)
        txtTechnicalNotes.Name = "txtTechnicalNotes"
        txtTechnicalNotes.ReadOnly = True
        txtTechnicalNotes.ScrollBars = RichTextBoxScrollBars.Vertical
        txtTechnicalNotes.Size = New Size(1123, 211)
        txtTechnicalNotes.TabIndex = 3
        txtTechnicalNotes.Text = ""
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.BackColor = Color.White
        Label2.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label2.ForeColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        Label2.Location = New Point(13, 504)
        Label2.Name = "Label2"
        Label2.Size = New Size(123, 20)
        Label2.TabIndex = 4
        Label2.Text = "Note tecniche"
        ' 
        ' pnlCard1
        ' 
        pnlCard1.BackColor = Color.White
        pnlCard1.Location = New Point(2, 74)
        pnlCard1.Name = "pnlCard1"
        pnlCard1.Size = New Size(452, 47)
        pnlCard1.TabIndex = 91
        ' 
        ' pnlCard2
        ' 
        pnlCard2.BackColor = Color.White
        pnlCard2.Location = New Point(3, 494)
        pnlCard2.Name = "pnlCard2"
        pnlCard2.Size = New Size(1143, 254)
        pnlCard2.TabIndex = 92
        ' 
        ' pnlStileLinea
        ' 
        pnlStileLinea.BackColor = Color.FromArgb(CByte(46), CByte(117), CByte(182))
        pnlStileLinea.Dock = DockStyle.Bottom
        pnlStileLinea.Location = New Point(0, 57)
        pnlStileLinea.Name = "pnlStileLinea"
        pnlStileLinea.Size = New Size(1148, 3)
        pnlStileLinea.TabIndex = 0
        ' 
        ' lblStileTitolo
        ' 
        lblStileTitolo.AutoSize = True
        lblStileTitolo.BackColor = Color.Transparent
        lblStileTitolo.Font = New Font("Segoe UI", 15F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblStileTitolo.ForeColor = Color.White
        lblStileTitolo.Location = New Point(20, 0)
        lblStileTitolo.Name = "lblStileTitolo"
        lblStileTitolo.Size = New Size(247, 35)
        lblStileTitolo.TabIndex = 1
        lblStileTitolo.Text = "Seleziona materia prima"
        ' 
        ' lblStileSottotitolo
        ' 
        lblStileSottotitolo.AutoSize = True
        lblStileSottotitolo.BackColor = Color.Transparent
        lblStileSottotitolo.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblStileSottotitolo.ForeColor = Color.FromArgb(CByte(160), CByte(190), CByte(220))
        lblStileSottotitolo.Location = New Point(22, 34)
        lblStileSottotitolo.Name = "lblStileSottotitolo"
        lblStileSottotitolo.Size = New Size(538, 20)
        lblStileSottotitolo.TabIndex = 2
        lblStileSottotitolo.Text = "Doppio click per selezionare la materia prima desiderata e prosegui con la ricer" &
    "ca esemplari"
        ' 
        ' pnlStileHeader
        ' 
        pnlStileHeader.BackColor = Color.FromArgb(CByte(25), CByte(65), CByte(105))
        pnlStileHeader.Controls.Add(pnlStileLinea)
        pnlStileHeader.Controls.Add(lblStileTitolo)
        pnlStileHeader.Controls.Add(lblStileSottotitolo)
        pnlStileHeader.Dock = DockStyle.Top
        pnlStileHeader.Location = New Point(0, 0)
        pnlStileHeader.Name = "pnlStileHeader"
        pnlStileHeader.Size = New Size(1148, 60)
        pnlStileHeader.TabIndex = 99
        ' 
        ' FrmSelectRawMaterial
        ' 
        AutoScaleDimensions = New SizeF(8F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.FromArgb(CByte(243), CByte(245), CByte(248))
        ClientSize = New Size(1148, 762)
        Controls.Add(Label2)
        Controls.Add(txtTechnicalNotes)
        Controls.Add(dgvMaterials)
        Controls.Add(txtSearch)
        Controls.Add(Label1)
        Controls.Add(pnlCard1)
        Controls.Add(pnlCard2)
        Controls.Add(pnlStileHeader)
        Name = "FrmSelectRawMaterial"
        Text = "Selezione materia prima"
        CType(dgvMaterials, ComponentModel.ISupportInitialize).EndInit()
        pnlStileHeader.ResumeLayout(False)
        pnlStileHeader.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents dgvMaterials As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents txtSearch As TextBox
    Friend WithEvents txtTechnicalNotes As RichTextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents pnlCard1 As Panel
    Friend WithEvents pnlCard2 As Panel
    Friend WithEvents pnlStileLinea As Panel
    Friend WithEvents lblStileTitolo As Label
    Friend WithEvents lblStileSottotitolo As Label
    Friend WithEvents pnlStileHeader As Panel
End Class
