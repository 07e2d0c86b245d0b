''' <summary>
''' Totals of the last formula calculation (CalcolaFormula). Being a Structure, a new or reset
''' instance has every value at zero.
''' </summary>
Public Structure TotaliFormula
    Public Densita As Double
    Public PVC As Double
    Public CPVC As Double
    Public VOCGL As Double
    Public CostoGrammo As Double
    Public CostoPer100 As Double
    Public VOCPercento As Double
    Public SolidiPeso As Double
    Public SolidiVolume As Double
    Public RapportoPB As Double
    Public PH As Double
    Public Viscosita As Double
End Structure

''' <summary>One ingredient of the Excel export, in printing order (see BuildComplianceRows).</summary>
Public Class ComplianceRow
    Public MaterialId As Integer
    Public Code As String = String.Empty
    Public PhaseOrder As Integer
    Public Phase As String = String.Empty
    Public Name As String = String.Empty
    Public Description As String = String.Empty
    Public Percentage As Double
    Public Quantity As Double
    Public PhaseLabel As String = String.Empty
    Public SafetyText As String = String.Empty
    Public SignalWord As String = String.Empty
    Public Registered As Boolean
    Public RowNumber As Integer
End Class

''' <summary>A hardener offered by the dose suggestions, with its equivalent weight.</summary>
Public Class Indurente
    Public Codice As String = String.Empty
    Public Descrizione As String = String.Empty
    Public PesoEquivalente As Double
End Class

''' <summary>Who approved the formula and when, for the export's approval section.</summary>
Public Class ApprovalInfo
    Public UserName As String = String.Empty
    Public ApprovedAt As Date
End Class

''' <summary>A formula with the warehouse withdrawals made for it.</summary>
Public Class Formula
    Public Codice As String = String.Empty
    Public Prelievi As New List(Of Magazzino.Prelievo)
End Class

''' <summary>A produced lot, for its label (frmFormule.StampaEtichettaLotto).</summary>
Public Class LottoProdotto
    Public CodiceLotto As String = String.Empty
    Public DataProduzione As Date
    Public Prelievi As New List(Of Magazzino.Prelievo)
End Class

''' <summary>Export script, passed to frmFormule's export entry point.</summary>
Public Class ScriptEsportazione
End Class

''' <summary>A notice of the formula's warning lists.</summary>
Public Class VoceAvviso
End Class

''' <summary>Print settings of the formula form.</summary>
Public Class ImpostazioniStampa
End Class

''' <summary>Mode the formula form works in.</summary>
Public Class ModalitaFormula
End Class
