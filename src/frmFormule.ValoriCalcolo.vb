' Adds to the form a private value type, inside its event-driven grid region, that groups twelve
' Double values.
Partial Public Class frmFormule
    Inherits System.Windows.Forms.Form

#Region " GESTIONE PERCORSO FILE "

#End Region

#Region " GESTIONE GRID A EVENTI "

#Region "--- Variabili di Stato ---"

    ''' <summary>
    ''' As a Structure, assigning one ValoriCalcolo to another copies all twelve fields, and each
    ''' field starts at 0 until set.
    ''' </summary>
    Private Structure ValoriCalcolo
        Public Valore1 As Double
        Public Valore2 As Double
        Public Valore3 As Double
        Public Valore4 As Double
        Public Valore5 As Double
        Public Valore6 As Double
        Public Valore7 As Double
        Public Valore8 As Double
        Public Valore9 As Double
        Public Valore10 As Double
        Public Valore11 As Double
        Public Valore12 As Double
    End Structure

#End Region

#End Region

End Class
