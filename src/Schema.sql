-- Schema of the program's database, run once when the database file does not exist yet.
CREATE TABLE _RELEASE (Major TEXT(3), Minor TEXT(3), Revision TEXT(3));
CREATE TABLE _COSTANTI (CODICE TEXT(50), DESCRIZIONE TEXT(255), ANNO LONG);
CREATE TABLE AZIENDE (CODICEAZ TEXT(20), DENOMINAZIONE TEXT(80), CFTRASMITTENTE TEXT(16));
CREATE TABLE FRONTESPIZIO (IDCOMUNICAZIONE LONG, CODICEAZ TEXT(20), TIPO TEXT(20), PERIODO TEXT(30), DataCreazione DATETIME,
    INVIATO BIT NOT NULL DEFAULT 0, ANNULLAMENTO BIT NOT NULL DEFAULT 0, RETTIFICA BIT NOT NULL DEFAULT 0, ERRORI BIT NOT NULL DEFAULT 0,
    IDINVIOSINGOLO TEXT(50));
CREATE TABLE VENDITE_TESTATA (IDCOMUNICAZIONE LONG, CODICEAZ TEXT(20), IDTESTATA LONG,
    CF_IdFiscaleIVA_IdPaese TEXT(2), CF_IdFiscaleIVA_IdCodice TEXT(28), CF_CodiceFiscale TEXT(16), CF_Denominazione TEXT(80), CF_Nome TEXT(60), CF_Cognome TEXT(60),
    CF_Sede_Indirizzo TEXT(60), CF_Sede_NumeroCivico TEXT(8), CF_Sede_CAP TEXT(5), CF_Sede_Comune TEXT(60), CF_Sede_Provincia TEXT(2), CF_Sede_Nazione TEXT(2),
    CF_StabileOrganizzazione_Indirizzo TEXT(60), CF_StabileOrganizzazione_NumeroCivico TEXT(8), CF_StabileOrganizzazione_CAP TEXT(5),
    CF_StabileOrganizzazione_Comune TEXT(60), CF_StabileOrganizzazione_Provincia TEXT(2), CF_StabileOrganizzazione_Nazione TEXT(2),
    CF_RappresentanteFiscale_IdPaese TEXT(2), CF_RappresentanteFiscale_IdCodice TEXT(28), CF_RappresentanteFiscale_Denominazione TEXT(80),
    CF_RappresentanteFiscale_Nome TEXT(60), CF_RappresentanteFiscale_Cognome TEXT(60),
    TipoDocumento TEXT(4), Data DATETIME, Numero TEXT(20),
    Rettifica_IdFile TEXT(255), Rettifica_Posizione LONG, ERRORI BIT NOT NULL DEFAULT 0);
CREATE TABLE ACQUISTI_TESTATA (IDCOMUNICAZIONE LONG, CODICEAZ TEXT(20), IDTESTATA LONG,
    CF_IdFiscaleIVA_IdPaese TEXT(2), CF_IdFiscaleIVA_IdCodice TEXT(28), CF_CodiceFiscale TEXT(16), CF_Denominazione TEXT(80), CF_Nome TEXT(60), CF_Cognome TEXT(60),
    CF_Sede_Indirizzo TEXT(60), CF_Sede_NumeroCivico TEXT(8), CF_Sede_CAP TEXT(5), CF_Sede_Comune TEXT(60), CF_Sede_Provincia TEXT(2), CF_Sede_Nazione TEXT(2),
    CF_StabileOrganizzazione_Indirizzo TEXT(60), CF_StabileOrganizzazione_NumeroCivico TEXT(8), CF_StabileOrganizzazione_CAP TEXT(5),
    CF_StabileOrganizzazione_Comune TEXT(60), CF_StabileOrganizzazione_Provincia TEXT(2), CF_StabileOrganizzazione_Nazione TEXT(2),
    CF_RappresentanteFiscale_IdPaese TEXT(2), CF_RappresentanteFiscale_IdCodice TEXT(28), CF_RappresentanteFiscale_Denominazione TEXT(80),
    CF_RappresentanteFiscale_Nome TEXT(60), CF_RappresentanteFiscale_Cognome TEXT(60),
    TipoDocumento TEXT(4), Data DATETIME, Numero TEXT(20),
    DataRegistrazione DATETIME, Rettifica_IdFile TEXT(255), Rettifica_Posizione LONG, ERRORI BIT NOT NULL DEFAULT 0);
CREATE TABLE VENDITE_CORPO (IDCOMUNICAZIONE LONG, IDTESTATA LONG, IDCORPO LONG, CODICEAZ TEXT(20), ImponibileImporto DOUBLE, Imposta DOUBLE, Aliquota DOUBLE,
    Natura TEXT(2), Detraibile DOUBLE, Deducibile BIT NOT NULL DEFAULT 0, EsigibilitaIVA TEXT(1));
CREATE TABLE ACQUISTI_CORPO (IDCOMUNICAZIONE LONG, IDTESTATA LONG, IDCORPO LONG, CODICEAZ TEXT(20), ImponibileImporto DOUBLE, Imposta DOUBLE, Aliquota DOUBLE,
    Natura TEXT(2), Detraibile DOUBLE, Deducibile BIT NOT NULL DEFAULT 0, EsigibilitaIVA TEXT(1));
CREATE TABLE FILECREATI (IDMODELLO LONG, TIPO TEXT(20), IDCODICE TEXT(16), CODICEAZ TEXT(20), Dichiarante_CodiceFiscale TEXT(16),
    DENOMINAZIONE TEXT(80), DataCreazione DATETIME, NOMEFILEXML TEXT(255), NOMEFILEZIP TEXT(255), NOMEFILEFIRMATO TEXT(255),
    PROGRESSIVOINVIO LONG, IDINVIO TEXT(50), IDINVIOSINGOLO TEXT(50), DATAORARICEZIONEINVIO DATETIME, ERROREINVIO TEXT(10),
    ANNULLAMENTO BIT NOT NULL DEFAULT 0, PROGRESSIVOINVIOZIP LONG, PROGRESSIVOINVIOZIPANNULLATO LONG, PROGRESSIVOINVIOANNULLATO LONG);
CREATE TABLE RICEVUTE (IDINVIO TEXT(50), RICEVUTAESITO TEXT(10), RICEVUTAERRORE TEXT(10), NOMEFILERICEVUTA TEXT(255));
