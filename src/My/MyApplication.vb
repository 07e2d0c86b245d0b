' Prepares connection settings and display language before the application starts.
Imports Microsoft.VisualBasic.ApplicationServices

Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(sender As Object, e As StartupEventArgs) Handles Me.Startup
            ' Must run first: on first start it may show the dialog and write the configuration
            ' file.
            MacroMix.Dati.Config.AssicuraConfigurata()
            Traduzioni.LinguaCorrente = MacroMix.Dati.Config.Lingua
        End Sub

    End Class

End Namespace
