' Stand-in for hidden texts of the program: the literal-holder classes.
' The real texts are not part of this source. Each member returns its own name as written in the
' code (see README), so the program builds and runs; no text here is the real one.

Partial Public NotInheritable Class CCDataFormati
    Public Shared ReadOnly Property DataOraEstesa As String = NameOf(DataOraEstesa)
    Public Shared ReadOnly Property DataOraIso As String = NameOf(DataOraIso)
End Class

Partial Public NotInheritable Class CCDefaultValori
    Public Shared ReadOnly Property DueEntries As String = NameOf(DueEntries)
    Public Shared ReadOnly Property FaseNonDefinita As String = NameOf(FaseNonDefinita)
    Public Shared ReadOnly Property FiltroDbNeutro As String = NameOf(FiltroDbNeutro)
    Public Shared ReadOnly Property FiltroTutti As String = NameOf(FiltroTutti)
    Public Shared ReadOnly Property FontPredefinitoMenu As String = NameOf(FontPredefinitoMenu)
    Public Shared ReadOnly Property OrigineBackupMenu As String = NameOf(OrigineBackupMenu)
    Public Shared ReadOnly Property PrefissoDettaglio As String = NameOf(PrefissoDettaglio)
    Public Shared ReadOnly Property ValoreAssenteTesto As String = caa.ccm.Bv ' Menu compares it with what EseguiBackup and ValidaFileBackup return, caa.ccm.Bv(): one marker, so one value.
End Class

Partial Public NotInheritable Class CCFeature
    Public Shared ReadOnly Property Backup As String = caa.ccm.aJs ' Menu's backup key is the one module that Permessi's licence gate spares: one key, so one value.
    Public Shared ReadOnly Property Formulas As String = caa.ccm.cb ' The formulas module key of Permessi.Moduli: one key, so one value.
    Public Shared ReadOnly Property RawMaterials As String = caa.ccm.bJ ' The raw-materials module key of Permessi.Moduli: one key, so one value.
    Public Shared ReadOnly Property Suppliers As String = caa.ccm.Wp ' Menu checks this key and FrmFornitori checks caa.ccm.Wp: one permission key, so one value.
    Public Shared ReadOnly Property Warehouse As String = caa.ccm.Sc ' The warehouse module key of Permessi.Moduli: one key, so one value.
End Class

Partial Public NotInheritable Class CCFileFilter
    Public Shared ReadOnly Property FiltroBackupDb As String = NameOf(FiltroBackupDb)
End Class

Partial Public NotInheritable Class CCMessaggiInColonna
    Public Shared ReadOnly Property BtnImpostazioniLingua As String = NameOf(BtnImpostazioniLingua)
    Public Shared ReadOnly Property BtnRestore As String = NameOf(BtnRestore)
    Public Shared ReadOnly Property FilterBackup As String = NameOf(FilterBackup)
    Public Shared ReadOnly Property FilterTutti As String = NameOf(FilterTutti)
    Public Shared ReadOnly Property LblRuolo As String = NameOf(LblRuolo)
    Public Shared ReadOnly Property LblSottoTitolo As String = NameOf(LblSottoTitolo)
    Public Shared ReadOnly Property LblTitolo As String = NameOf(LblTitolo)
    Public Shared ReadOnly Property LblUser As String = NameOf(LblUser)
    Public Shared ReadOnly Property LicenzaAttivoAbbonamento As String = NameOf(LicenzaAttivoAbbonamento)
    Public Shared ReadOnly Property LicenzaCancelAbbonamento As String = NameOf(LicenzaCancelAbbonamento)
    Public Shared ReadOnly Property LicenzaIncompletoAbbonamento As String = NameOf(LicenzaIncompletoAbbonamento)
    Public Shared ReadOnly Property LicenzaNonFoundAbbonamento As String = NameOf(LicenzaNonFoundAbbonamento)
    Public Shared ReadOnly Property MenuRestoreBackupSeparately As String = NameOf(MenuRestoreBackupSeparately)
    Public Shared ReadOnly Property MenuRestoreCloseHint As String = NameOf(MenuRestoreCloseHint)
    Public Shared ReadOnly Property MenuRestoreConfirm As String = NameOf(MenuRestoreConfirm)
    Public Shared ReadOnly Property MenuRestoreDone As String = NameOf(MenuRestoreDone)
    Public Shared ReadOnly Property MenuRestoreErrorTitle As String = NameOf(MenuRestoreErrorTitle)
    Public Shared ReadOnly Property MenuRestoreInfoTitle As String = NameOf(MenuRestoreInfoTitle)
    Public Shared ReadOnly Property MenuRestoreTitle As String = NameOf(MenuRestoreTitle)
    Public Shared ReadOnly Property MenuRestoreWarning As String = NameOf(MenuRestoreWarning)
    Public Shared ReadOnly Property MenuSectionAdmin As String = NameOf(MenuSectionAdmin)
    Public Shared ReadOnly Property MenuSectionOperation As String = NameOf(MenuSectionOperation)
    Public Shared ReadOnly Property MenuSelectBackup As String = NameOf(MenuSelectBackup)
    Public Shared ReadOnly Property MnAccessoNegato As String = NameOf(MnAccessoNegato)
    Public Shared ReadOnly Property MnAccessoNegatoGestioneUtenti As String = NameOf(MnAccessoNegatoGestioneUtenti)
    Public Shared ReadOnly Property MnAppVersion As String = NameOf(MnAppVersion)
    Public Shared ReadOnly Property MnAuditDateTime As String = NameOf(MnAuditDateTime)
    Public Shared ReadOnly Property MnAuditEmpty As String = NameOf(MnAuditEmpty)
    Public Shared ReadOnly Property MnAuditLastAction As String = NameOf(MnAuditLastAction)
    Public Shared ReadOnly Property MnBackupMai As String = NameOf(MnBackupMai)
    Public Shared ReadOnly Property MnBackupSearchError As String = NameOf(MnBackupSearchError)
    Public Shared ReadOnly Property MnDashTagLine As String = NameOf(MnDashTagLine)
    Public Shared ReadOnly Property MnDeseiAppiccicare As String = NameOf(MnDeseiAppiccicare)
    Public Shared ReadOnly Property MnFormula As String = NameOf(MnFormula)
    Public Shared ReadOnly Property MnFormulaArchive As String = NameOf(MnFormulaArchive)
    Public Shared ReadOnly Property MnInfoLastAccess As String = NameOf(MnInfoLastAccess)
    Public Shared ReadOnly Property MnInfoLastAction As String = NameOf(MnInfoLastAction)
    Public Shared ReadOnly Property MnInfoLastBackup As String = NameOf(MnInfoLastBackup)
    Public Shared ReadOnly Property MnInfoLastUserAccess As String = NameOf(MnInfoLastUserAccess)
    Public Shared ReadOnly Property MnInfoLicense As String = NameOf(MnInfoLicense)
    Public Shared ReadOnly Property MnInfoLicenseStatus As String = NameOf(MnInfoLicenseStatus)
    Public Shared ReadOnly Property MnKpiFormulas As String = NameOf(MnKpiFormulas)
    Public Shared ReadOnly Property MnKpiOwnerUtenti As String = NameOf(MnKpiOwnerUtenti)
    Public Shared ReadOnly Property MnKpiRawMaterials As String = NameOf(MnKpiRawMaterials)
    Public Shared ReadOnly Property MnKpiWareHouse As String = NameOf(MnKpiWareHouse)
    Public Shared ReadOnly Property MnLanguage As String = NameOf(MnLanguage)
    Public Shared ReadOnly Property MnLicenseNotAvailable As String = NameOf(MnLicenseNotAvailable)
    Public Shared ReadOnly Property MnLoadingError As String = NameOf(MnLoadingError)
    Public Shared ReadOnly Property MnLoadingFailed As String = NameOf(MnLoadingFailed)
    Public Shared ReadOnly Property MnLogout As String = NameOf(MnLogout)
    Public Shared ReadOnly Property MnSectionAudit As String = NameOf(MnSectionAudit)
    Public Shared ReadOnly Property MnSectionInfoLicense As String = NameOf(MnSectionInfoLicense)
    Public Shared ReadOnly Property MnSectionSession As String = NameOf(MnSectionSession)
    Public Shared ReadOnly Property MnSessionActive As String = NameOf(MnSessionActive)
    Public Shared ReadOnly Property MnSessionStatus As String = NameOf(MnSessionStatus)
    Public Shared ReadOnly Property MnUserName As String = NameOf(MnUserName)
    Public Shared ReadOnly Property MnWarehouse As String = NameOf(MnWarehouse)
    Public Shared ReadOnly Property StatoOperazioneAccessoFallito As String = NameOf(StatoOperazioneAccessoFallito)
    Public Shared ReadOnly Property StatoOperazioneAccessoRiuscito As String = NameOf(StatoOperazioneAccessoRiuscito)
    Public Shared ReadOnly Property StatoOperazioneBackupCreato As String = NameOf(StatoOperazioneBackupCreato)
    Public Shared ReadOnly Property StatoOperazioneDatabaseRipristinato As String = NameOf(StatoOperazioneDatabaseRipristinato)
    Public Shared ReadOnly Property StatoOperazioneLogout As String = NameOf(StatoOperazioneLogout)
    Public Shared ReadOnly Property btnBackup As String = NameOf(btnBackup)
    Public Shared ReadOnly Property btnFornitori As String = NameOf(btnFornitori)
    Public Shared ReadOnly Property btnGestioneUtenti As String = NameOf(btnGestioneUtenti)
    Public Shared ReadOnly Property btnLicenza As String = NameOf(btnLicenza)
    Public Shared ReadOnly Property btnRawMaterial As String = NameOf(btnRawMaterial)
    Public Shared ReadOnly Property lblBrandSub As String = NameOf(lblBrandSub)
    Public Shared ReadOnly Property lblPiano As String = NameOf(lblPiano)
End Class

Partial Public NotInheritable Class CCParametriDati
    Public Shared ReadOnly Property DataOra As String = NameOf(DataOra)
    Public Shared ReadOnly Property Precedente As String = NameOf(Precedente)
    Public Shared ReadOnly Property TipoOperazione As String = NameOf(TipoOperazione)
    Public Shared ReadOnly Property Utente As String = NameOf(Utente)
End Class

Partial Public NotInheritable Class CCProfiliPrincipali
    Public Shared ReadOnly Property Owner As String = caa.ccm.Yl ' Menu shows user management and licence for this role, and FrmGestioneUtenti and Permessi check caa.ccm.Yl: one role, so one value.
End Class

Partial Public NotInheritable Class CCSqlFragments
    Public Shared ReadOnly Property LogOperazioneInsert As String = NameOf(LogOperazioneInsert)
    Public Shared ReadOnly Property MenuKpiFormulaCount As String = NameOf(MenuKpiFormulaCount)
    Public Shared ReadOnly Property MenuKpiMagazzinoCount As String = NameOf(MenuKpiMagazzinoCount)
    Public Shared ReadOnly Property MenuKpiRawCount As String = NameOf(MenuKpiRawCount)
    Public Shared ReadOnly Property MenuKpiUtentiCount As String = NameOf(MenuKpiUtentiCount)
    Public Shared ReadOnly Property MenuLastAccessQuery As String = NameOf(MenuLastAccessQuery)
    Public Shared ReadOnly Property MenuLastAuditRowsQuery As String = NameOf(MenuLastAuditRowsQuery)
End Class

Partial Public NotInheritable Class CCStatiAbbonamento
    Public Shared ReadOnly Property Incompleto As String = NameOf(Incompleto)
End Class

Partial Public NotInheritable Class CCStatiOperazione
    Public Shared ReadOnly Property KoAccesso As String = NameOf(KoAccesso)
    Public Shared ReadOnly Property OkAccesso As String = NameOf(OkAccesso)
    Public Shared ReadOnly Property OkBackup As String = NameOf(OkBackup)
    Public Shared ReadOnly Property OkDbImport As String = NameOf(OkDbImport)
    Public Shared ReadOnly Property OkLogout As String = NameOf(OkLogout)
End Class

Partial Public NotInheritable Class CCVoci
    Public Shared ReadOnly Property GenSconosciuto As String = NameOf(GenSconosciuto)
End Class

Partial Public NotInheritable Class CaLavoraModulo
    Public Shared ReadOnly Property COL_DAACQUISTARE As String = NameOf(COL_DAACQUISTARE)
    Public Shared ReadOnly Property COL_DESC As String = NameOf(COL_DESC)
    Public Shared ReadOnly Property COL_GIACENZA As String = NameOf(COL_GIACENZA)
    Public Shared ReadOnly Property COL_KGPRELEVO As String = NameOf(COL_KGPRELEVO)
    Public Shared ReadOnly Property COL_LOTID As String = NameOf(COL_LOTID)
    Public Shared ReadOnly Property COL_NECESSARIO As String = NameOf(COL_NECESSARIO)
    Public Shared ReadOnly Property COL_PRELEVABILE As String = NameOf(COL_PRELEVABILE)
    Public Shared ReadOnly Property COL_RMID As String = NameOf(COL_RMID)
    Public Shared ReadOnly Property COL_STATO As String = NameOf(COL_STATO)
    Public Shared ReadOnly Property FORMATO_KG As String = NameOf(FORMATO_KG)
End Class

Partial Public NotInheritable Class ColMP
    Public Shared ReadOnly Property ColonnaId As String = NameOf(ColonnaId)
    Public Shared ReadOnly Property ColoreHeaderExcel As String = NameOf(ColoreHeaderExcel)
    Public Shared ReadOnly Property ColoreUltimoPrezzoAcquistoConSpeseExcel As String = NameOf(ColoreUltimoPrezzoAcquistoConSpeseExcel)
    Public Shared ReadOnly Property EstensioneExcel As String = NameOf(EstensioneExcel)
    Public Shared ReadOnly Property ExportExcelHeader2 As String = NameOf(ExportExcelHeader2)
    Public Shared ReadOnly Property ExportExcelHeader3 As String = NameOf(ExportExcelHeader3)
    Public Shared ReadOnly Property FormatoConfExcel As String = NameOf(FormatoConfExcel)
    Public Shared ReadOnly Property FormatoDataExcel As String = NameOf(FormatoDataExcel)
    Public Shared ReadOnly Property FormatoDataExcelCSV As String = NameOf(FormatoDataExcelCSV)
    Public Shared ReadOnly Property FormatoPrezzoUnitarioListino As String = NameOf(FormatoPrezzoUnitarioListino)
    Public Shared ReadOnly Property FormatoPrzPriPolveriExcel As String = NameOf(FormatoPrzPriPolveriExcel)
    Public Shared ReadOnly Property FormatoVarPercAcquisto As String = NameOf(FormatoVarPercAcquisto)
    Public Shared ReadOnly Property Id As String = NameOf(Id)
    Public Shared ReadOnly Property NomeColonnaAnteriore As String = NameOf(NomeColonnaAnteriore)
    Public Shared ReadOnly Property NomeColonnaPrecedente As String = NameOf(NomeColonnaPrecedente)
    Public Shared ReadOnly Property NomeColonnaVariazione As String = NameOf(NomeColonnaVariazione)
    Public Shared ReadOnly Property NomeFileVistaProdotti As String = NameOf(NomeFileVistaProdotti)
    Public Shared ReadOnly Property PezzoConfezione As String = NameOf(PezzoConfezione)
    Public Shared ReadOnly Property PezzoPeso As String = NameOf(PezzoPeso)
    Public Shared ReadOnly Property PuntoIT As String = NameOf(PuntoIT)
    Public Shared ReadOnly Property SepColonna As String = NameOf(SepColonna)
    Public Shared ReadOnly Property SepNomeFileData As String = NameOf(SepNomeFileData)
    Public Shared ReadOnly Property SepPrecedenteVariazione As String = NameOf(SepPrecedenteVariazione)
    Public Shared ReadOnly Property StringaVuota As String = NameOf(StringaVuota)
    Public Shared ReadOnly Property SuffissoPrevisionale As String = NameOf(SuffissoPrevisionale)
    Public Shared ReadOnly Property VirgolaIT As String = NameOf(VirgolaIT)
    Public Shared ReadOnly Property dialogFiltroExcel As String = NameOf(dialogFiltroExcel)
    Public Shared ReadOnly Property nomeColonnaData As String = NameOf(nomeColonnaData)
    Public Shared ReadOnly Property sqlEliminaFornitoreStorico As String = NameOf(sqlEliminaFornitoreStorico)
    Public Shared ReadOnly Property sqlSelectProdottoId As String = NameOf(sqlSelectProdottoId)
End Class

Partial Public NotInheritable Class ColMPProdotto
    Public Shared ReadOnly Property ColoreMiglioreDelloStoricoExcel As String = NameOf(ColoreMiglioreDelloStoricoExcel)
    Public Shared ReadOnly Property ColoreNonAncoraInStoricoExcel As String = NameOf(ColoreNonAncoraInStoricoExcel)
    Public Shared ReadOnly Property ColoreRigaAlternataExcel As String = NameOf(ColoreRigaAlternataExcel)
    Public Shared ReadOnly Property FormatoDataExcel As String = NameOf(FormatoDataExcel)
    Public Shared ReadOnly Property IntestazioneAcquisto As String = NameOf(IntestazioneAcquisto)
    Public Shared ReadOnly Property IntestazioneCodice As String = NameOf(IntestazioneCodice)
    Public Shared ReadOnly Property IntestazioneConfezione As String = NameOf(IntestazioneConfezione)
    Public Shared ReadOnly Property IntestazioneData As String = NameOf(IntestazioneData)
    Public Shared ReadOnly Property IntestazioneFornitore As String = NameOf(IntestazioneFornitore)
    Public Shared ReadOnly Property IntestazioneNome As String = NameOf(IntestazioneNome)
    Public Shared ReadOnly Property IntestazionePadre As String = NameOf(IntestazionePadre)
    Public Shared ReadOnly Property IntestazionePeso As String = NameOf(IntestazionePeso)
    Public Shared ReadOnly Property IntestazionePesoPrecedente As String = NameOf(IntestazionePesoPrecedente)
    Public Shared ReadOnly Property IntestazionePrezzoAttuale As String = NameOf(IntestazionePrezzoAttuale)
    Public Shared ReadOnly Property IntestazionePrezzoPrecedente As String = NameOf(IntestazionePrezzoPrecedente)
    Public Shared ReadOnly Property IntestazionePrezzoPrevisionale As String = NameOf(IntestazionePrezzoPrevisionale)
    Public Shared ReadOnly Property IntestazionePrezzoUnitario As String = NameOf(IntestazionePrezzoUnitario)
    Public Shared ReadOnly Property IntestazionePrezzoUnitarioConSpese As String = NameOf(IntestazionePrezzoUnitarioConSpese)
    Public Shared ReadOnly Property IntestazioneProduttore As String = NameOf(IntestazioneProduttore)
    Public Shared ReadOnly Property IntestazioneTicket As String = NameOf(IntestazioneTicket)
    Public Shared ReadOnly Property IntestazioneTipoVoce As String = NameOf(IntestazioneTipoVoce)
    Public Shared ReadOnly Property NomeColonnaCodicePadre As String = NameOf(NomeColonnaCodicePadre)
    Public Shared ReadOnly Property NomeColonnaPadre As String = NameOf(NomeColonnaPadre)
    Public Shared ReadOnly Property nomeColonna As String = NameOf(nomeColonna)
    Public Shared ReadOnly Property nomeColonnaAcquisto As String = NameOf(nomeColonnaAcquisto)
    Public Shared ReadOnly Property nomeColonnaCodice As String = NameOf(nomeColonnaCodice)
    Public Shared ReadOnly Property nomeColonnaConfezione As String = NameOf(nomeColonnaConfezione)
    Public Shared ReadOnly Property nomeColonnaConfrontoAcquisto As String = NameOf(nomeColonnaConfrontoAcquisto)
    Public Shared ReadOnly Property nomeColonnaData As String = NameOf(nomeColonnaData)
    Public Shared ReadOnly Property nomeColonnaDescrizioneTipoVoce As String = NameOf(nomeColonnaDescrizioneTipoVoce)
    Public Shared ReadOnly Property nomeColonnaFornitore As String = NameOf(nomeColonnaFornitore)
    Public Shared ReadOnly Property nomeColonnaId As String = NameOf(nomeColonnaId)
    Public Shared ReadOnly Property nomeColonnaNome As String = NameOf(nomeColonnaNome)
    Public Shared ReadOnly Property nomeColonnaPeso As String = NameOf(nomeColonnaPeso)
    Public Shared ReadOnly Property nomeColonnaPesoPrecedente As String = NameOf(nomeColonnaPesoPrecedente)
    Public Shared ReadOnly Property nomeColonnaPrecedente As String = NameOf(nomeColonnaPrecedente)
    Public Shared ReadOnly Property nomeColonnaPrezzoPrevisionale As String = NameOf(nomeColonnaPrezzoPrevisionale)
    Public Shared ReadOnly Property nomeColonnaPrezzoUnitario As String = NameOf(nomeColonnaPrezzoUnitario)
    Public Shared ReadOnly Property nomeColonnaPrezzoUnitarioConSpese As String = NameOf(nomeColonnaPrezzoUnitarioConSpese)
    Public Shared ReadOnly Property nomeColonnaPrezzoUnitarioConSpesePrecedente As String = NameOf(nomeColonnaPrezzoUnitarioConSpesePrecedente)
    Public Shared ReadOnly Property nomeColonnaProduttore As String = NameOf(nomeColonnaProduttore)
    Public Shared ReadOnly Property nomeColonnaTicket As String = NameOf(nomeColonnaTicket)
    Public Shared ReadOnly Property nomeColonnaTipoStorico As String = NameOf(nomeColonnaTipoStorico)
    Public Shared ReadOnly Property nomeColonnaTipoVoce As String = NameOf(nomeColonnaTipoVoce)
End Class

Partial Public NotInheritable Class Costanti
    Public Shared ReadOnly Property ARG_LIKE_COL_APERTA As String = NameOf(ARG_LIKE_COL_APERTA)
    Public Shared ReadOnly Property ARG_LIKE_SX As String = NameOf(ARG_LIKE_SX)
    Public Shared ReadOnly Property ARG_LIKE_SX_FINALE As String = NameOf(ARG_LIKE_SX_FINALE)
    Public Shared ReadOnly Property ARG_PARENTESI_APERTA As String = NameOf(ARG_PARENTESI_APERTA)
    Public Shared ReadOnly Property ARG_PARENTESI_CHIUSA As String = NameOf(ARG_PARENTESI_CHIUSA)
    Public Shared ReadOnly Property ARG_SEPARATORE As String = NameOf(ARG_SEPARATORE)
    Public Shared ReadOnly Property ARG_SEPARATORE_PERC As String = NameOf(ARG_SEPARATORE_PERC)
    Public Shared ReadOnly Property ARG_SIMBOLO_SU As String = NameOf(ARG_SIMBOLO_SU)
    Public Shared ReadOnly Property CA As String = NameOf(CA)
    Public Shared ReadOnly Property CAPTION_ANNULLA_MODIFICHE As String = NameOf(CAPTION_ANNULLA_MODIFICHE)
    Public Shared ReadOnly Property CAPTION_SALVATAGGIO As String = NameOf(CAPTION_SALVATAGGIO)
    Public Shared ReadOnly Property COL_COD_MP_INTERNAL As String = NameOf(COL_COD_MP_INTERNAL)
    Public Shared ReadOnly Property COL_DENSITA_KG_DM3_MP As String = NameOf(COL_DENSITA_KG_DM3_MP)
    Public Shared ReadOnly Property COL_DESC_CORTA_MP As String = NameOf(COL_DESC_CORTA_MP)
    Public Shared ReadOnly Property COL_FORNITORE_MP As String = NameOf(COL_FORNITORE_MP)
    Public Shared ReadOnly Property COL_ID_MP As String = NameOf(COL_ID_MP)
    Public Shared ReadOnly Property COL_NOME_ABBR_MP As String = NameOf(COL_NOME_ABBR_MP)
    Public Shared ReadOnly Property COL_NOME_MP As String = NameOf(COL_NOME_MP)
    Public Shared ReadOnly Property COL_NOTE_MP As String = NameOf(COL_NOTE_MP)
    Public Shared ReadOnly Property COL_PREZZO_1KG_MP As String = NameOf(COL_PREZZO_1KG_MP)
    Public Shared ReadOnly Property COL_RIFERIMENTO_MP As String = NameOf(COL_RIFERIMENTO_MP)
    Public Shared ReadOnly Property COL_SCHEDA_TECNICA_MP As String = NameOf(COL_SCHEDA_TECNICA_MP)
    Public Shared ReadOnly Property COL_VOLUME_KG_M3_MP As String = NameOf(COL_VOLUME_KG_M3_MP)
    Public Shared ReadOnly Property DB_IMPORT As String = NameOf(DB_IMPORT)
    Public Shared ReadOnly Property DB_UPDATE As String = NameOf(DB_UPDATE)
    Public Shared ReadOnly Property DUEP As String = NameOf(DUEP)
    Public Shared ReadOnly Property ESC_APICE As String = NameOf(ESC_APICE)
    Public Shared ReadOnly Property ESC_ASTERISCO As String = NameOf(ESC_ASTERISCO)
    Public Shared ReadOnly Property ESC_PERCENTUALE As String = NameOf(ESC_PERCENTUALE)
    Public Shared ReadOnly Property ESC_QUADRA_APERTA As String = NameOf(ESC_QUADRA_APERTA)
    Public Shared ReadOnly Property ESC_QUADRA_CHIUSA As String = NameOf(ESC_QUADRA_CHIUSA)
    Public Shared ReadOnly Property FORMATO_DATA_COD As String = NameOf(FORMATO_DATA_COD)
    Public Shared ReadOnly Property FORMATO_DATA_DB As String = NameOf(FORMATO_DATA_DB)
    Public Shared ReadOnly Property FORMATO_DECIMALE As String = NameOf(FORMATO_DECIMALE)
    Public Shared ReadOnly Property FORMATO_PERCENTUALE As String = NameOf(FORMATO_PERCENTUALE)
    Public Shared ReadOnly Property INCIDENZA_INALTERATA As String = NameOf(INCIDENZA_INALTERATA)
    Public Shared ReadOnly Property MSG_ABBONAMENTO_MODTOT As String = NameOf(MSG_ABBONAMENTO_MODTOT)
    Public Shared ReadOnly Property MSG_CONFERMA_ANNULLA_MODIFICHE As String = NameOf(MSG_CONFERMA_ANNULLA_MODIFICHE)
    Public Shared ReadOnly Property MSG_DATI_GIA_ALLINEATI As String = NameOf(MSG_DATI_GIA_ALLINEATI)
    Public Shared ReadOnly Property MSG_ERR_ID_NON_AGG As String = NameOf(MSG_ERR_ID_NON_AGG)
    Public Shared ReadOnly Property MSG_ERR_ID_NON_TROVATO As String = NameOf(MSG_ERR_ID_NON_TROVATO)
    Public Shared ReadOnly Property MSG_ERR_SALVATAGGIO_FATALE As String = NameOf(MSG_ERR_SALVATAGGIO_FATALE)
    Public Shared ReadOnly Property MSG_FILTRI_AVANZATI_ERRORE As String = NameOf(MSG_FILTRI_AVANZATI_ERRORE)
    Public Shared ReadOnly Property MSG_GRID_MODIFICATO_NO_ID As String = NameOf(MSG_GRID_MODIFICATO_NO_ID)
    Public Shared ReadOnly Property MSG_NESSUNA_FORMULA As String = NameOf(MSG_NESSUNA_FORMULA)
    Public Shared ReadOnly Property MSG_NESSUNA_MP_CERCA As String = NameOf(MSG_NESSUNA_MP_CERCA)
    Public Shared ReadOnly Property MSG_NESSUNA_MP_INSERISCI As String = NameOf(MSG_NESSUNA_MP_INSERISCI)
    Public Shared ReadOnly Property MSG_REPORT_AGGIORNATE As String = NameOf(MSG_REPORT_AGGIORNATE)
    Public Shared ReadOnly Property MSG_REPORT_INSERITE As String = NameOf(MSG_REPORT_INSERITE)
    Public Shared ReadOnly Property MSG_REPORT_SALVATAGGIO As String = NameOf(MSG_REPORT_SALVATAGGIO)
    Public Shared ReadOnly Property MSG_RIGA_NOVA As String = NameOf(MSG_RIGA_NOVA)
    Public Shared ReadOnly Property MSG_SELEZIONARE_MP As String = NameOf(MSG_SELEZIONARE_MP)
    Public Shared ReadOnly Property MSG_VAL_MP_COD_DUP As String = NameOf(MSG_VAL_MP_COD_DUP)
    Public Shared ReadOnly Property MSG_VAL_MP_COD_DUP_RESET As String = NameOf(MSG_VAL_MP_COD_DUP_RESET)
    Public Shared ReadOnly Property MSG_VAL_MP_COD_EMPTY As String = NameOf(MSG_VAL_MP_COD_EMPTY)
    Public Shared ReadOnly Property MSG_VAL_MP_COMP As String = NameOf(MSG_VAL_MP_COMP)
    Public Shared ReadOnly Property MSG_VAL_MP_DENSITY As String = NameOf(MSG_VAL_MP_DENSITY)
    Public Shared ReadOnly Property MSG_VAL_MP_NAME_EMPTY As String = NameOf(MSG_VAL_MP_NAME_EMPTY)
    Public Shared ReadOnly Property MSG_VAL_MP_PREFIX As String = NameOf(MSG_VAL_MP_PREFIX)
    Public Shared ReadOnly Property MSG_VAL_MP_PRICE_NEG As String = NameOf(MSG_VAL_MP_PRICE_NEG)
    Public Shared ReadOnly Property MSG_VAL_MP_VOLUME As String = NameOf(MSG_VAL_MP_VOLUME)
    Public Shared ReadOnly Property NOME_NUOVA_MP As String = NameOf(NOME_NUOVA_MP)
    Public Shared ReadOnly Property NOTE_NUOVA_MP As String = NameOf(NOTE_NUOVA_MP)
    Public Shared ReadOnly Property PARAM_DATA As String = NameOf(PARAM_DATA)
    Public Shared ReadOnly Property PARAM_ID_MATERIA As String = NameOf(PARAM_ID_MATERIA)
    Public Shared ReadOnly Property PARAM_ID_MP As String = NameOf(PARAM_ID_MP)
    Public Shared ReadOnly Property PARAM_PREFIX As String = NameOf(PARAM_PREFIX)
    Public Shared ReadOnly Property PARAM_PREZZO As String = NameOf(PARAM_PREZZO)
    Public Shared ReadOnly Property PREFISSO_COD_NUOVO As String = NameOf(PREFISSO_COD_NUOVO)
    Public Shared ReadOnly Property PREFISSO_POSITIVO As String = NameOf(PREFISSO_POSITIVO)
    Public Shared ReadOnly Property QO As String = NameOf(QO)
    Public Shared ReadOnly Property QU As String = NameOf(QU)
    Public Shared ReadOnly Property SIMBOLO_PERCENTUALE As String = NameOf(SIMBOLO_PERCENTUALE)
    Public Shared ReadOnly Property SQL_INSERT_MATERIA_PRIMA As String = NameOf(SQL_INSERT_MATERIA_PRIMA)
    Public Shared ReadOnly Property SQL_INSERT_STORICO_PREZZO As String = NameOf(SQL_INSERT_STORICO_PREZZO)
    Public Shared ReadOnly Property SQL_QUERY_MATERIE_PRIME_FOR_FORMULA As String = NameOf(SQL_QUERY_MATERIE_PRIME_FOR_FORMULA)
    Public Shared ReadOnly Property SQL_SELECT_LAST_INSERT_ID As String = NameOf(SQL_SELECT_LAST_INSERT_ID)
    Public Shared ReadOnly Property SQL_UPDATE_MATERIA_PRIMA As String = NameOf(SQL_UPDATE_MATERIA_PRIMA)
    Public Shared ReadOnly Property SQL_WHERE_ID_UPDATE As String = NameOf(SQL_WHERE_ID_UPDATE)
    Public Shared ReadOnly Property TOOLTIP_MP_DELTA As String = NameOf(TOOLTIP_MP_DELTA)
    Public Shared ReadOnly Property TOOLTIP_MP_INCIDENZA_INALTERATA As String = NameOf(TOOLTIP_MP_INCIDENZA_INALTERATA)
    Public Shared ReadOnly Property TOOLTIP_MP_INC_ATTUALE As String = NameOf(TOOLTIP_MP_INC_ATTUALE)
    Public Shared ReadOnly Property TOOLTIP_MP_PREZZO_TOT As String = NameOf(TOOLTIP_MP_PREZZO_TOT)
    Public Shared ReadOnly Property Vuoto As String = NameOf(Vuoto)
End Class

Partial Public NotInheritable Class Customer
    Public Shared ReadOnly Property cCustVoc As String = NameOf(cCustVoc)
End Class

Partial Public NotInheritable Class ElementiLingua
    Public Shared ReadOnly Property BLBugVuoto As String = NameOf(BLBugVuoto)
    Public Shared ReadOnly Property ExtenzionJson As String = NameOf(ExtenzionJson)
    Public Shared ReadOnly Property FrmDisclaimer As String = NameOf(FrmDisclaimer)
    Public Shared ReadOnly Property FrmDisclaimerAttention As String = NameOf(FrmDisclaimerAttention)
    Public Shared ReadOnly Property FrmDisclaimerButtonAccept As String = NameOf(FrmDisclaimerButtonAccept)
    Public Shared ReadOnly Property FrmDisclaimerButtonRefuse As String = NameOf(FrmDisclaimerButtonRefuse)
    Public Shared ReadOnly Property FrmDisclaimerCheckboxAgree As String = NameOf(FrmDisclaimerCheckboxAgree)
    Public Shared ReadOnly Property FrmDisclaimerIntro As String = NameOf(FrmDisclaimerIntro)
    Public Shared ReadOnly Property FrmDisclaimerMsgItTakesEffect As String = NameOf(FrmDisclaimerMsgItTakesEffect)
    Public Shared ReadOnly Property FrmDisclaimerMsgUserRefuse As String = NameOf(FrmDisclaimerMsgUserRefuse)
    Public Shared ReadOnly Property FrmDisclaimerTitleAttention As String = NameOf(FrmDisclaimerTitleAttention)
    Public Shared ReadOnly Property FrmEsportaMaterie As String = NameOf(FrmEsportaMaterie)
    Public Shared ReadOnly Property FrmEsportaMaterieButtonCancel As String = NameOf(FrmEsportaMaterieButtonCancel)
    Public Shared ReadOnly Property FrmEsportaMaterieButtonExport As String = NameOf(FrmEsportaMaterieButtonExport)
    Public Shared ReadOnly Property FrmEsportaMaterieDeselectAll As String = NameOf(FrmEsportaMaterieDeselectAll)
    Public Shared ReadOnly Property FrmEsportaMaterieIncludeAttr As String = NameOf(FrmEsportaMaterieIncludeAttr)
    Public Shared ReadOnly Property FrmEsportaMaterieIncludeLevels As String = NameOf(FrmEsportaMaterieIncludeLevels)
    Public Shared ReadOnly Property FrmEsportaMaterieMsgErroreLoad As String = NameOf(FrmEsportaMaterieMsgErroreLoad)
    Public Shared ReadOnly Property FrmEsportaMaterieMsgNoPermesso As String = NameOf(FrmEsportaMaterieMsgNoPermesso)
    Public Shared ReadOnly Property FrmEsportaMaterieSelectAll As String = NameOf(FrmEsportaMaterieSelectAll)
    Public Shared ReadOnly Property FrmEsportaMaterieTitoloErrore As String = NameOf(FrmEsportaMaterieTitoloErrore)
    Public Shared ReadOnly Property FrmEsportaMaterieTitolo_imposibileImportare As String = NameOf(FrmEsportaMaterieTitolo_imposibileImportare)
    Public Shared ReadOnly Property FrmImportaMaterieIntro As String = NameOf(FrmImportaMaterieIntro)
    Public Shared ReadOnly Property FrmLicenza As String = NameOf(FrmLicenza)
    Public Shared ReadOnly Property FrmLicenzaAggiornamentiFino As String = NameOf(FrmLicenzaAggiornamentiFino)
    Public Shared ReadOnly Property FrmLicenzaButtonChiudi As String = NameOf(FrmLicenzaButtonChiudi)
    Public Shared ReadOnly Property FrmLicenzaButtonCopia As String = NameOf(FrmLicenzaButtonCopia)
    Public Shared ReadOnly Property FrmLicenzaButtonImporta As String = NameOf(FrmLicenzaButtonImporta)
    Public Shared ReadOnly Property FrmLicenzaColLimite As String = NameOf(FrmLicenzaColLimite)
    Public Shared ReadOnly Property FrmLicenzaColMassimo As String = NameOf(FrmLicenzaColMassimo)
    Public Shared ReadOnly Property FrmLicenzaColPresenti As String = NameOf(FrmLicenzaColPresenti)
    Public Shared ReadOnly Property FrmLicenzaDataEmissione As String = NameOf(FrmLicenzaDataEmissione)
    Public Shared ReadOnly Property FrmLicenzaEdizione As String = NameOf(FrmLicenzaEdizione)
    Public Shared ReadOnly Property FrmLicenzaGiorniRimasti As String = NameOf(FrmLicenzaGiorniRimasti)
    Public Shared ReadOnly Property FrmLicenzaIdLicenza As String = NameOf(FrmLicenzaIdLicenza)
    Public Shared ReadOnly Property FrmLicenzaIdMacchina As String = NameOf(FrmLicenzaIdMacchina)
    Public Shared ReadOnly Property FrmLicenzaIllimitato As String = NameOf(FrmLicenzaIllimitato)
    Public Shared ReadOnly Property FrmLicenzaIntestatario As String = NameOf(FrmLicenzaIntestatario)
    Public Shared ReadOnly Property FrmLicenzaMacchine As String = NameOf(FrmLicenzaMacchine)
    Public Shared ReadOnly Property FrmLicenzaMsgImportata As String = NameOf(FrmLicenzaMsgImportata)
    Public Shared ReadOnly Property FrmLicenzaScadenza As String = NameOf(FrmLicenzaScadenza)
    Public Shared ReadOnly Property FrmLicenzaSottotitolo As String = NameOf(FrmLicenzaSottotitolo)
    Public Shared ReadOnly Property FrmLicenzaTitoloErrore As String = NameOf(FrmLicenzaTitoloErrore)
    Public Shared ReadOnly Property ImportMacroMatSuccessTitolo As String = NameOf(ImportMacroMatSuccessTitolo)
    Public Shared ReadOnly Property MacropUnitPlanImportInfoItemsSelected As String = NameOf(MacropUnitPlanImportInfoItemsSelected)
    Public Shared ReadOnly Property NomeFileBackupDatiDatatime As String = NameOf(NomeFileBackupDatiDatatime)
    Public Shared ReadOnly Property ProgrammazioneMacroStatoSeparatore As String = NameOf(ProgrammazioneMacroStatoSeparatore)
    Public Shared ReadOnly Property ScadenzaPianObjInfoSelezionaRSeparator As String = NameOf(ScadenzaPianObjInfoSelezionaRSeparator)
    Public Shared ReadOnly Property ScadenzaPianObjSelectListItemNome As String = NameOf(ScadenzaPianObjSelectListItemNome)
    Public Shared ReadOnly Property ScadenzadanObjSelectListItemSeparatore As String = NameOf(ScadenzadanObjSelectListItemSeparatore)
    Public Shared ReadOnly Property ScambioMaterieErroreMsg As String = NameOf(ScambioMaterieErroreMsg)
    Public Shared ReadOnly Property ScambioMaterieFiltro As String = NameOf(ScambioMaterieFiltro)
    Public Shared ReadOnly Property ScambioMaterieNome As String = NameOf(ScambioMaterieNome)
    Public Shared ReadOnly Property ScambioMaterieSuccessFinePt1 As String = NameOf(ScambioMaterieSuccessFinePt1)
    Public Shared ReadOnly Property SouLaCartellaOrDelFile As String = NameOf(SouLaCartellaOrDelFile)
    Public Shared ReadOnly Property Subject As String = caa.ccm.bJ ' FrmEsportaMaterie checks this permission key and the other materials windows check caa.ccm.bJ: one key, so one value.
    Public Shared ReadOnly Property strFiltriRicerca As String = NameOf(strFiltriRicerca)
End Class

Partial Public NotInheritable Class FormulaArchivio
    Public Shared ReadOnly Property cFormCategoria As String = NameOf(cFormCategoria)
    Public Shared ReadOnly Property cFormDataInserimento As String = NameOf(cFormDataInserimento)
    Public Shared ReadOnly Property cFormDataModifica As String = NameOf(cFormDataModifica)
    Public Shared ReadOnly Property cFormFuoriStdIndicec As String = NameOf(cFormFuoriStdIndicec)
    Public Shared ReadOnly Property cFormFuoriStdModc As String = NameOf(cFormFuoriStdModc)
    Public Shared ReadOnly Property cFormNote As String = NameOf(cFormNote)
    Public Shared ReadOnly Property cFormPotenziale As String = NameOf(cFormPotenziale)
    Public Shared ReadOnly Property cFormProfilo As String = NameOf(cFormProfilo)
    Public Shared ReadOnly Property cFormStato As String = NameOf(cFormStato)
End Class

Partial Public NotInheritable Class FormuleArchive
    Public Shared ReadOnly Property TipoSezioneMF As String = NameOf(TipoSezioneMF)
    Public Shared ReadOnly Property TipoVoceFornitore As String = NameOf(TipoVoceFornitore)
    Public Shared ReadOnly Property nomeColonna As String = NameOf(nomeColonna)
End Class

Partial Public NotInheritable Class Literals
    Partial Public NotInheritable Class Str
        Public Shared ReadOnly Property CheckBoxMark As String = NameOf(CheckBoxMark)
        Public Shared ReadOnly Property CloseParenthesis As String = NameOf(CloseParenthesis)
        Public Shared ReadOnly Property ColDescription As String = NameOf(ColDescription)
        Public Shared ReadOnly Property ColMaterialId As String = NameOf(ColMaterialId)
        Public Shared ReadOnly Property ColName As String = NameOf(ColName)
        Public Shared ReadOnly Property ColPercent As String = NameOf(ColPercent)
        Public Shared ReadOnly Property ColPhase As String = NameOf(ColPhase)
        Public Shared ReadOnly Property ColQuantity As String = NameOf(ColQuantity)
        Public Shared ReadOnly Property ColStep As String = NameOf(ColStep)
        Public Shared ReadOnly Property ColorInputCell As String = NameOf(ColorInputCell)
        Public Shared ReadOnly Property ColorTab As String = NameOf(ColorTab)
        Public Shared ReadOnly Property ColorTotalRow As String = NameOf(ColorTotalRow)
        Public Shared ReadOnly Property DateTimeFormat As String = NameOf(DateTimeFormat)
        Public Shared ReadOnly Property EmptyValue As String = NameOf(EmptyValue)
        Public Shared ReadOnly Property FooterSeparator As String = NameOf(FooterSeparator)
        Public Shared ReadOnly Property FormulaSumMiddle As String = NameOf(FormulaSumMiddle)
        Public Shared ReadOnly Property FormulaSumStart As String = NameOf(FormulaSumStart)
        Public Shared ReadOnly Property HeaderPercent As String = NameOf(HeaderPercent)
        Public Shared ReadOnly Property KeyApprovalDate As String = NameOf(KeyApprovalDate)
        Public Shared ReadOnly Property KeyApprovedBy As String = NameOf(KeyApprovedBy)
        Public Shared ReadOnly Property KeyBatchQuantity As String = NameOf(KeyBatchQuantity)
        Public Shared ReadOnly Property KeyCheckDate As String = NameOf(KeyCheckDate)
        Public Shared ReadOnly Property KeyCheckedBy As String = NameOf(KeyCheckedBy)
        Public Shared ReadOnly Property KeyComplianceTitle As String = NameOf(KeyComplianceTitle)
        Public Shared ReadOnly Property KeyDensity As String = NameOf(KeyDensity)
        Public Shared ReadOnly Property KeyFooter As String = NameOf(KeyFooter)
        Public Shared ReadOnly Property KeyFormulaCode As String = NameOf(KeyFormulaCode)
        Public Shared ReadOnly Property KeyFormulaName As String = NameOf(KeyFormulaName)
        Public Shared ReadOnly Property KeyHeaderCheck As String = NameOf(KeyHeaderCheck)
        Public Shared ReadOnly Property KeyHeaderCode As String = NameOf(KeyHeaderCode)
        Public Shared ReadOnly Property KeyHeaderName As String = NameOf(KeyHeaderName)
        Public Shared ReadOnly Property KeyHeaderNumber As String = NameOf(KeyHeaderNumber)
        Public Shared ReadOnly Property KeyHeaderPhase As String = NameOf(KeyHeaderPhase)
        Public Shared ReadOnly Property KeyHeaderQuantity As String = NameOf(KeyHeaderQuantity)
        Public Shared ReadOnly Property KeyHeaderSafety As String = NameOf(KeyHeaderSafety)
        Public Shared ReadOnly Property KeyHeaderWeighed As String = NameOf(KeyHeaderWeighed)
        Public Shared ReadOnly Property KeyNotRegistered As String = NameOf(KeyNotRegistered)
        Public Shared ReadOnly Property KeyNoteEnd As String = NameOf(KeyNoteEnd)
        Public Shared ReadOnly Property KeyNoteStart As String = NameOf(KeyNoteStart)
        Public Shared ReadOnly Property KeyNotes As String = NameOf(KeyNotes)
        Public Shared ReadOnly Property KeyPercentA As String = NameOf(KeyPercentA)
        Public Shared ReadOnly Property KeyPercentB As String = NameOf(KeyPercentB)
        Public Shared ReadOnly Property KeyPercentC As String = NameOf(KeyPercentC)
        Public Shared ReadOnly Property KeyPercentD As String = NameOf(KeyPercentD)
        Public Shared ReadOnly Property KeyPhaseDescription1 As String = NameOf(KeyPhaseDescription1)
        Public Shared ReadOnly Property KeyPhaseDescription2 As String = NameOf(KeyPhaseDescription2)
        Public Shared ReadOnly Property KeyPhaseDescription3 As String = NameOf(KeyPhaseDescription3)
        Public Shared ReadOnly Property KeyPhaseDescription4 As String = NameOf(KeyPhaseDescription4)
        Public Shared ReadOnly Property KeyPhaseDescription5 As String = NameOf(KeyPhaseDescription5)
        Public Shared ReadOnly Property KeyPhaseDescription6 As String = NameOf(KeyPhaseDescription6)
        Public Shared ReadOnly Property KeyPhaseDescription7 As String = NameOf(KeyPhaseDescription7)
        Public Shared ReadOnly Property KeyPhaseDescriptionOther As String = NameOf(KeyPhaseDescriptionOther)
        Public Shared ReadOnly Property KeyPreparedBy As String = NameOf(KeyPreparedBy)
        Public Shared ReadOnly Property KeyPrintDate As String = NameOf(KeyPrintDate)
        Public Shared ReadOnly Property KeyRatio As String = NameOf(KeyRatio)
        Public Shared ReadOnly Property KeyReleaseDate As String = NameOf(KeyReleaseDate)
        Public Shared ReadOnly Property KeyReleasedBy As String = NameOf(KeyReleasedBy)
        Public Shared ReadOnly Property KeySectionApproval As String = NameOf(KeySectionApproval)
        Public Shared ReadOnly Property KeySectionFormula As String = NameOf(KeySectionFormula)
        Public Shared ReadOnly Property KeySectionMaterials As String = NameOf(KeySectionMaterials)
        Public Shared ReadOnly Property KeySectionTotals As String = NameOf(KeySectionTotals)
        Public Shared ReadOnly Property KeySheetCompliance As String = NameOf(KeySheetCompliance)
        Public Shared ReadOnly Property KeySignApprover As String = NameOf(KeySignApprover)
        Public Shared ReadOnly Property KeySignChecker As String = NameOf(KeySignChecker)
        Public Shared ReadOnly Property KeySignPreparer As String = NameOf(KeySignPreparer)
        Public Shared ReadOnly Property KeyTargetValue As String = NameOf(KeyTargetValue)
        Public Shared ReadOnly Property KeyTotal As String = NameOf(KeyTotal)
        Public Shared ReadOnly Property KeyTotalQuantity As String = NameOf(KeyTotalQuantity)
        Public Shared ReadOnly Property KeyWeight As String = NameOf(KeyWeight)
        Public Shared ReadOnly Property NameSeparator As String = NameOf(NameSeparator)
        Public Shared ReadOnly Property NumberFormatPercent As String = NameOf(NumberFormatPercent)
        Public Shared ReadOnly Property NumberFormatPrecise As String = NameOf(NumberFormatPrecise)
        Public Shared ReadOnly Property NumberFormatQuantity As String = NameOf(NumberFormatQuantity)
        Public Shared ReadOnly Property NumberFormatRatio As String = NameOf(NumberFormatRatio)
        Public Shared ReadOnly Property NumberFormatWeighedTotal As String = NameOf(NumberFormatWeighedTotal)
        Public Shared ReadOnly Property PhaseCode1 As String = NameOf(PhaseCode1)
        Public Shared ReadOnly Property PhaseCode2 As String = NameOf(PhaseCode2)
        Public Shared ReadOnly Property PhaseCode3 As String = NameOf(PhaseCode3)
        Public Shared ReadOnly Property PhaseCode4 As String = NameOf(PhaseCode4)
        Public Shared ReadOnly Property PhaseCode5 As String = NameOf(PhaseCode5)
        Public Shared ReadOnly Property PhaseCode6 As String = NameOf(PhaseCode6)
        Public Shared ReadOnly Property PhaseCode7 As String = NameOf(PhaseCode7)
    End Class
End Class

Partial Public NotInheritable Class ProgrammazioneMacroMateria
    Public Shared ReadOnly Property DBsql_GetProgrammazioni As String = NameOf(DBsql_GetProgrammazioni)
End Class

Partial Public NotInheritable Class SQLite
    Public Shared ReadOnly Property cnPRGM As String = NameOf(cnPRGM)
    Public Shared ReadOnly Property cnVOC As String = NameOf(cnVOC)
End Class

Partial Public NotInheritable Class T
    Public Shared ReadOnly Property ACapo As String = NameOf(ACapo)
    Public Shared ReadOnly Property AperturaPercentuale As String = NameOf(AperturaPercentuale)
    Public Shared ReadOnly Property CampoProprieta1 As String = NameOf(CampoProprieta1)
    Public Shared ReadOnly Property CampoProprieta10 As String = NameOf(CampoProprieta10)
    Public Shared ReadOnly Property CampoProprieta11 As String = NameOf(CampoProprieta11)
    Public Shared ReadOnly Property CampoProprieta12 As String = NameOf(CampoProprieta12)
    Public Shared ReadOnly Property CampoProprieta13 As String = NameOf(CampoProprieta13)
    Public Shared ReadOnly Property CampoProprieta14 As String = NameOf(CampoProprieta14)
    Public Shared ReadOnly Property CampoProprieta2 As String = NameOf(CampoProprieta2)
    Public Shared ReadOnly Property CampoProprieta3 As String = NameOf(CampoProprieta3)
    Public Shared ReadOnly Property CampoProprieta4 As String = NameOf(CampoProprieta4)
    Public Shared ReadOnly Property CampoProprieta5 As String = NameOf(CampoProprieta5)
    Public Shared ReadOnly Property CampoProprieta6 As String = NameOf(CampoProprieta6)
    Public Shared ReadOnly Property CampoProprieta7 As String = NameOf(CampoProprieta7)
    Public Shared ReadOnly Property CampoProprieta8 As String = NameOf(CampoProprieta8)
    Public Shared ReadOnly Property CampoProprieta9 As String = NameOf(CampoProprieta9)
    Public Shared ReadOnly Property ChiaveAggiornaPrezzi As String = NameOf(ChiaveAggiornaPrezzi)
    Public Shared ReadOnly Property ChiaveAvvisoObsolete As String = NameOf(ChiaveAvvisoObsolete)
    Public Shared ReadOnly Property ChiaveAvvisoObsoleteFine As String = NameOf(ChiaveAvvisoObsoleteFine)
    Public Shared ReadOnly Property ChiaveAvvisoPrezzi As String = NameOf(ChiaveAvvisoPrezzi)
    Public Shared ReadOnly Property ChiaveAvvisoPrezziFine As String = NameOf(ChiaveAvvisoPrezziFine)
    Public Shared ReadOnly Property ChiaveCostoMedio As String = NameOf(ChiaveCostoMedio)
    Public Shared ReadOnly Property ChiaveMateriaGiaPresente As String = NameOf(ChiaveMateriaGiaPresente)
    Public Shared ReadOnly Property ChiaveNotaPrezziAggiornati As String = NameOf(ChiaveNotaPrezziAggiornati)
    Public Shared ReadOnly Property ChiaveOttimizzaCosto As String = NameOf(ChiaveOttimizzaCosto)
    Public Shared ReadOnly Property ChiaveSostituisciObsolete As String = NameOf(ChiaveSostituisciObsolete)
    Public Shared ReadOnly Property ChiaveTitoloOttimizza As String = NameOf(ChiaveTitoloOttimizza)
    Public Shared ReadOnly Property ChiusuraPercentuale As String = NameOf(ChiusuraPercentuale)
    Public Shared ReadOnly Property ColonnaCodice As String = NameOf(ColonnaCodice)
    Public Shared ReadOnly Property ColonnaCosto As String = NameOf(ColonnaCosto)
    Public Shared ReadOnly Property ColonnaDescrizione As String = NameOf(ColonnaDescrizione)
    Public Shared ReadOnly Property ColonnaFornitore As String = NameOf(ColonnaFornitore)
    Public Shared ReadOnly Property ColonnaIDMateria As String = NameOf(ColonnaIDMateria)
    Public Shared ReadOnly Property ColonnaPercentuale As String = NameOf(ColonnaPercentuale)
    Public Shared ReadOnly Property ColonnaTipo As String = NameOf(ColonnaTipo)
    Public Shared ReadOnly Property FormatoPercentuale As String = NameOf(FormatoPercentuale)
    Public Shared ReadOnly Property FormatoPrezzo As String = NameOf(FormatoPrezzo)
    Public Shared ReadOnly Property ParametroID As String = NameOf(ParametroID)
    Public Shared ReadOnly Property SegnoPiu As String = NameOf(SegnoPiu)
    Public Shared ReadOnly Property SeparatoreDettaglio As String = NameOf(SeparatoreDettaglio)
    Public Shared ReadOnly Property SeparatoreElenco As String = NameOf(SeparatoreElenco)
    Public Shared ReadOnly Property SeparatoreId As String = NameOf(SeparatoreId)
    Public Shared ReadOnly Property SeparatoreModifiche As String = NameOf(SeparatoreModifiche)
    Public Shared ReadOnly Property SeparatoreVariazione As String = NameOf(SeparatoreVariazione)
    Public Shared ReadOnly Property Split As String = NameOf(Split)
    Public Shared ReadOnly Property SqlMateriaFine As String = NameOf(SqlMateriaFine)
    Public Shared ReadOnly Property SqlMateriaInizio As String = NameOf(SqlMateriaInizio)
    Public Shared ReadOnly Property SqlPrezziFine As String = NameOf(SqlPrezziFine)
    Public Shared ReadOnly Property SqlPrezziInizio As String = NameOf(SqlPrezziInizio)
    Public Shared ReadOnly Property Vuoto As String = caa.ccm.Bv ' frmFormule starts its change log at T.Vuoto and resets it to caa.ccm.Bv() after a save: one empty marker, so one value.
End Class

Partial Public NotInheritable Class Testi
    Public Shared ReadOnly Property cevArchivioFormule As String = NameOf(cevArchivioFormule)
    Public Shared ReadOnly Property cevBtnAggiornaPrezzi As String = NameOf(cevBtnAggiornaPrezzi)
    Public Shared ReadOnly Property cevBtnApri As String = NameOf(cevBtnApri)
    Public Shared ReadOnly Property cevBtnCancellaFiltri As String = NameOf(cevBtnCancellaFiltri)
    Public Shared ReadOnly Property cevBtnChiudiConfronto As String = NameOf(cevBtnChiudiConfronto)
    Public Shared ReadOnly Property cevBtnConfronta As String = NameOf(cevBtnConfronta)
    Public Shared ReadOnly Property cevBtnDuplica As String = NameOf(cevBtnDuplica)
    Public Shared ReadOnly Property cevBtnElimina As String = NameOf(cevBtnElimina)
    Public Shared ReadOnly Property cevBtnEsci As String = NameOf(cevBtnEsci)
    Public Shared ReadOnly Property cevBtnEsporta As String = NameOf(cevBtnEsporta)
    Public Shared ReadOnly Property cevBtnStato As String = NameOf(cevBtnStato)
    Public Shared ReadOnly Property cevBtnStatoFreccia As String = NameOf(cevBtnStatoFreccia)
    Public Shared ReadOnly Property cevBtnVersioni As String = NameOf(cevBtnVersioni)
    Public Shared ReadOnly Property cevCellStyleFormatC2 As String = NameOf(cevCellStyleFormatC2)
    Public Shared ReadOnly Property cevCemptystring As String = NameOf(cevCemptystring)
    Public Shared ReadOnly Property cevColCategoria As String = NameOf(cevColCategoria)
    Public Shared ReadOnly Property cevColCodiceFormula As String = NameOf(cevColCodiceFormula)
    Public Shared ReadOnly Property cevColCostoTotale As String = NameOf(cevColCostoTotale)
    Public Shared ReadOnly Property cevColDataModifica As String = NameOf(cevColDataModifica)
    Public Shared ReadOnly Property cevColDataModificaTitolo As String = NameOf(cevColDataModificaTitolo)
    Public Shared ReadOnly Property cevColDescrizione As String = NameOf(cevColDescrizione)
    Public Shared ReadOnly Property cevColDifferenza As String = NameOf(cevColDifferenza)
    Public Shared ReadOnly Property cevColFile As String = NameOf(cevColFile)
    Public Shared ReadOnly Property cevColIconaVoc As String = NameOf(cevColIconaVoc)
    Public Shared ReadOnly Property cevColIndicatoreVoc As String = NameOf(cevColIndicatoreVoc)
    Public Shared ReadOnly Property cevColLimiteVOC As String = NameOf(cevColLimiteVOC)
    Public Shared ReadOnly Property cevColLimiteVocTitolo As String = NameOf(cevColLimiteVocTitolo)
    Public Shared ReadOnly Property cevColNomeProfilo As String = NameOf(cevColNomeProfilo)
    Public Shared ReadOnly Property cevColNoteVersione As String = NameOf(cevColNoteVersione)
    Public Shared ReadOnly Property cevColProdotto As String = NameOf(cevColProdotto)
    Public Shared ReadOnly Property cevColStato As String = NameOf(cevColStato)
    Public Shared ReadOnly Property cevColStatoLabel As String = NameOf(cevColStatoLabel)
    Public Shared ReadOnly Property cevColTooltip As String = NameOf(cevColTooltip)
    Public Shared ReadOnly Property cevColVersione As String = NameOf(cevColVersione)
    Public Shared ReadOnly Property cevColor As String = NameOf(cevColor)
    Public Shared ReadOnly Property cevJoinA As String = NameOf(cevJoinA)
    Public Shared ReadOnly Property cevLblConfronto As String = NameOf(cevLblConfronto)
    Public Shared ReadOnly Property cevLblConteggio As String = NameOf(cevLblConteggio)
    Public Shared ReadOnly Property cevLblConfrontoVersioni As String = NameOf(cevLblConfrontoVersioni)
    Public Shared ReadOnly Property cevLblFiltro As String = NameOf(cevLblFiltro)
    Public Shared ReadOnly Property cevLblFiltroCliente As String = NameOf(cevLblFiltroCliente)
    Public Shared ReadOnly Property cevLblFiltroFamigliaTutte As String = NameOf(cevLblFiltroFamigliaTutte)
    Public Shared ReadOnly Property cevLblFiltroProdotto As String = NameOf(cevLblFiltroProdotto)
    Public Shared ReadOnly Property cevLblFiltroStato As String = NameOf(cevLblFiltroStato)
    Public Shared ReadOnly Property cevLblFiltroStatoTutti As String = NameOf(cevLblFiltroStatoTutti)
    Public Shared ReadOnly Property cevLblFiltroTempoAging As String = NameOf(cevLblFiltroTempoAging)
    Public Shared ReadOnly Property cevLblFiltroTesto As String = NameOf(cevLblFiltroTesto)
    Public Shared ReadOnly Property cevLblFiltroTutte As String = NameOf(cevLblFiltroTutte)
    Public Shared ReadOnly Property cevLblFiltroVoc As String = NameOf(cevLblFiltroVoc)
    Public Shared ReadOnly Property cevLblFiltroVocSuperano As String = NameOf(cevLblFiltroVocSuperano)
    Public Shared ReadOnly Property cevLblFiltroVocTutte As String = NameOf(cevLblFiltroVocTutte)
    Public Shared ReadOnly Property cevLblFuoriStandardModc As String = NameOf(cevLblFuoriStandardModc)
    Public Shared ReadOnly Property cevLblFuoriStandardinc As String = NameOf(cevLblFuoriStandardinc)
    Public Shared ReadOnly Property cevLblRiepilogoFormula As String = NameOf(cevLblRiepilogoFormula)
    Public Shared ReadOnly Property cevMsgFormNonVotata As String = NameOf(cevMsgFormNonVotata)
    Public Shared ReadOnly Property cevMsgPermessoLetturaArchivio As String = NameOf(cevMsgPermessoLetturaArchivio)
    Public Shared ReadOnly Property cevMsgVocMaxSuperalimiteGL As String = NameOf(cevMsgVocMaxSuperalimiteGL)
    Public Shared ReadOnly Property cevMsgVocMaxVerge As String = NameOf(cevMsgVocMaxVerge)
    Public Shared ReadOnly Property cevParChiudi As String = NameOf(cevParChiudi)
    Public Shared ReadOnly Property cevRsrcArchivio As String = caa.ccm.cb ' The archive checks this permission key and the permission table keys the formulas module as caa.ccm.cb: one module, so one value.
    Public Shared ReadOnly Property cevShortDateFormatA As String = NameOf(cevShortDateFormatA)
    Public Shared ReadOnly Property cevSqlDettagliFormula As String = NameOf(cevSqlDettagliFormula)
    Public Shared ReadOnly Property cevStatoApprovata As String = NameOf(cevStatoApprovata)
    Public Shared ReadOnly Property cevStatoApprovata_it As String = NameOf(cevStatoApprovata_it)
    Public Shared ReadOnly Property cevStatoBozza As String = NameOf(cevStatoBozza)
    Public Shared ReadOnly Property cevStatoBozza_it As String = NameOf(cevStatoBozza_it)
    Public Shared ReadOnly Property cevStatoObsoleta As String = NameOf(cevStatoObsoleta)
    Public Shared ReadOnly Property cevStatoObsoleta_it As String = NameOf(cevStatoObsoleta_it)
    Public Shared ReadOnly Property cevTitPermessoLetturaArchivio As String = NameOf(cevTitPermessoLetturaArchivio)
    Public Shared ReadOnly Property cevValFiltroVocSuperano As String = NameOf(cevValFiltroVocSuperano)
    Public Shared ReadOnly Property cevVocVerde As String = NameOf(cevVocVerde)
    Public Shared ReadOnly Property tcORverdeBosco As String = NameOf(tcORverdeBosco)
    Public Shared ReadOnly Property tcORverdeBoscoPT As String = NameOf(tcORverdeBoscoPT)
    Public Shared ReadOnly Property tcOhNoErrore As String = NameOf(tcOhNoErrore)
End Class

Partial Public NotInheritable Class cAutoDarkMode
    Public Shared ReadOnly Property NomePanelFlag As String = NameOf(NomePanelFlag)
End Class

Partial Public NotInheritable Class clsCostanti
    Partial Public NotInheritable Class Azione_Produzione_Indicazioni_Leggi
        Public Shared ReadOnly Property Nome As String = caa.ccm.Sc ' frmFormule checks the production permission on it, and producing draws from the warehouse, the module caa.ccm.Sc of Permessi.Moduli: one key, so one value.
    End Class
    Partial Public NotInheritable Class Azione_Produzione_Indicazioni_Modifica
        Public Shared ReadOnly Property Nome As String = caa.ccm.Sc ' frmFormule checks the production permission on it, and producing draws from the warehouse, the module caa.ccm.Sc of Permessi.Moduli: one key, so one value.
    End Class
    Partial Public NotInheritable Class Bottone_ModificaIndicazioniProduzione
        Public Shared ReadOnly Property Testo As String = NameOf(Testo)
    End Class
    Partial Public NotInheritable Class Colonna_Codice
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
    End Class
    Partial Public NotInheritable Class Colonna_DataCreazione_Formula
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
        Public Shared ReadOnly Property Traduzione As String = NameOf(Traduzione)
    End Class
    Partial Public NotInheritable Class Colonna_Descrizione
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
        Public Shared ReadOnly Property Traduzione As String = NameOf(Traduzione)
    End Class
    Partial Public NotInheritable Class Colonna_DimensioneFile_Formula
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
        Public Shared ReadOnly Property Traduzione As String = NameOf(Traduzione)
    End Class
    Partial Public NotInheritable Class Colonna_FormuleID_file
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
    End Class
    Partial Public NotInheritable Class Colonna_Indurente_NecessarioProduzione
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
        Public Shared ReadOnly Property Traduzione As String = NameOf(Traduzione)
    End Class
    Partial Public NotInheritable Class Colonna_Indurenti_Percentuale
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
    End Class
    Partial Public NotInheritable Class Colonna_Indurenti_QuantitaDosata
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
    End Class
    Partial Public NotInheritable Class Colonna_LottoIndurenteID
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
    End Class
    Partial Public NotInheritable Class Colonna_NomeContenuto_File
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
        Public Shared ReadOnly Property Traduzione As String = NameOf(Traduzione)
    End Class
    Partial Public NotInheritable Class Colonna_PercorsoContenuto_File
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
    End Class
    Partial Public NotInheritable Class Colonna_Stato
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
    End Class
    Partial Public NotInheritable Class Colonna_UtenteCreazione
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
        Public Shared ReadOnly Property Traduzione As String = NameOf(Traduzione)
    End Class
    Partial Public NotInheritable Class Colonna_Versione
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
    End Class
    Partial Public NotInheritable Class Parametro_ID
        Public Shared ReadOnly Property Nome As String = NameOf(Nome)
    End Class
    Partial Public NotInheritable Class Query_VersioneStatoFormula
        Public Shared ReadOnly Property Valore As String = NameOf(Valore)
    End Class
    Partial Public NotInheritable Class Testo_AggiungiFileFormula
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_CartellaTempMacroMix
        Public Shared ReadOnly Property Valore As String = NameOf(Valore)
    End Class
    Partial Public NotInheritable Class Testo_CodiceFormula
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_ConfermaProduzioneFormulaBloccata
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_EliminareFile1
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_EliminareFile2
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_EliminareFileBottone
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_ErroreApriFile
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_ErroreEliminaFile
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_ErroreEsportaFileFormula
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_ErroreLetturaContenutoFormula
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_ErroreLetturaFile
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_ErroreSalvaDescrizione
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_EsportaFileFormula
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_EstensioneNonMostrabileInAnteprima
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_EstensioneNonMostrabileInAnteprimaDue
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_FileAggiunti
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_FileFormula
        Public Shared ReadOnly Property Valore As String = NameOf(Valore)
    End Class
    Partial Public NotInheritable Class Testo_FileNonAggiuntiDue
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_FileTrovatiPerLaFormula
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_FiltriFileImmagine
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_FormulaNonSalvataSolaLettura
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_FormuleTitolo
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_NessunaMateriaDaPrelevare
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_PercentualeTotaleDiversa100
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_PermessiTitolo
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_PermessoProduzioneNegato
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_PrefissoAttenzione
        Public Shared ReadOnly Property Valore As String = NameOf(Valore)
    End Class
    Partial Public NotInheritable Class Testo_PrefissoOk
        Public Shared ReadOnly Property Valore As String = NameOf(Valore)
    End Class
    Partial Public NotInheritable Class Testo_ProduzioneTitolo
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_QuantitaProduzioneNonValida
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_SalvareFormulaPrimaDiProdurre
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_SelezionaFile
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_SelezionaFormula
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_StampareEtichettaLotto
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_StatoFormulaBloccata
        Public Shared ReadOnly Property Valore As String = NameOf(Valore)
    End Class
    Partial Public NotInheritable Class Testo_UsaEstrai
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_VuotoNo
        Public Shared ReadOnly Property Valore As String = NameOf(Valore)
    End Class
    Partial Public NotInheritable Class Testo_indicazioniProduzioneDisponibilitaOk
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Testo_indicazioniProduzioneMaterieMancanti
        Public Shared ReadOnly Property msg As String = NameOf(msg)
    End Class
    Partial Public NotInheritable Class Variabili
        Public Shared ReadOnly Property DFS As String = NameOf(DFS)
        Public Shared ReadOnly Property DP As String = NameOf(DP)
        Public Shared ReadOnly Property DP2 As String = NameOf(DP2)
        Public Shared ReadOnly Property EOL As String = NameOf(EOL)
        Public Shared ReadOnly Property FormatoDueDecimali As String = NameOf(FormatoDueDecimali)
        Public Shared ReadOnly Property QC As String = NameOf(QC)
    End Class
End Class

Partial Public NotInheritable Class param
    Public Shared ReadOnly Property CXX As String = NameOf(CXX)
    Public Shared ReadOnly Property CXY As String = NameOf(CXY)
    Public Shared ReadOnly Property CXw As String = NameOf(CXw)
    Public Shared ReadOnly Property CZ As String = NameOf(CZ)
    Public Shared ReadOnly Property bL As String = NameOf(bL)
    Public Shared ReadOnly Property bm As String = NameOf(bm)
    Public Shared ReadOnly Property bo As String = NameOf(bo)
    Public Shared ReadOnly Property cF As String = NameOf(cF)
    Public Shared ReadOnly Property cH As String = NameOf(cH)
    Public Shared ReadOnly Property ca As String = NameOf(ca)
    Public Shared ReadOnly Property dx As String = NameOf(dx)
End Class

Partial Public NotInheritable Class self
    Public Shared ReadOnly Property StileCAapp As String = NameOf(StileCAapp)
    Public Shared ReadOnly Property TipoCarattere As String = NameOf(TipoCarattere)
End Class

Partial Public NotInheritable Class sp
    Public Shared ReadOnly Property BTB As String = NameOf(BTB)
    Public Shared ReadOnly Property BsH As String = NameOf(BsH)
    Public Shared ReadOnly Property BsO As String = NameOf(BsO)
    Public Shared ReadOnly Property BsU As String = NameOf(BsU)
    Public Shared ReadOnly Property Bsk As String = NameOf(Bsk)
    Public Shared ReadOnly Property Bsr As String = NameOf(Bsr)
    Public Shared ReadOnly Property Bsx As String = NameOf(Bsx)
    Public Shared ReadOnly Property Bv As String = NameOf(Bv)
    Public Shared ReadOnly Property CXK As String = NameOf(CXK)
    Public Shared ReadOnly Property CXL As String = NameOf(CXL)
    Public Shared ReadOnly Property CXM As String = NameOf(CXM)
    Public Shared ReadOnly Property CXN As String = NameOf(CXN)
    Public Shared ReadOnly Property CXO As String = NameOf(CXO)
    Public Shared ReadOnly Property CXP As String = NameOf(CXP)
    Public Shared ReadOnly Property CXQ As String = NameOf(CXQ)
    Public Shared ReadOnly Property CXR As String = NameOf(CXR)
    Public Shared ReadOnly Property CXS As String = NameOf(CXS)
    Public Shared ReadOnly Property CXT As String = NameOf(CXT)
    Public Shared ReadOnly Property CXU As String = NameOf(CXU)
    Public Shared ReadOnly Property UL As String = NameOf(UL)
    Public Shared ReadOnly Property UM As String = NameOf(UM)
    Public Shared ReadOnly Property UN As String = NameOf(UN)
    Public Shared ReadOnly Property Uh As String = NameOf(Uh)
    Public Shared ReadOnly Property Uk As String = NameOf(Uk)
End Class

Partial Public NotInheritable Class sql
    Public Shared ReadOnly Property CXV As String = NameOf(CXV)
    Public Shared ReadOnly Property CXW As String = NameOf(CXW)
    Public Shared ReadOnly Property CXZ As String = NameOf(CXZ)
    Public Shared ReadOnly Property CXu As String = NameOf(CXu)
    Public Shared ReadOnly Property CXy As String = NameOf(CXy)
End Class
