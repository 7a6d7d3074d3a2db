-- Sample rows for the Esterometro2020 stand-in (Esterometro2020.sql): two companies, their send counters, last year's counterparties.
INSERT INTO AZIENDE (CodiceAz, CodiceFiscale, IdFiscaleIVA_IdPaese, IdFiscaleIVA_IdCodice, Denominazione, Nome, Cognome, Sede_Indirizzo, Sede_NumeroCivico, Sede_CAP, Sede_Comune, Sede_Provincia, Sede_Nazione, ABACO, GESTIONALE, PARCELLAZIONE, CFTRASMITTENTE) VALUES
 ('000001', '01234567897', 'IT', '01234567897', 'ROSSI IMPORT EXPORT SRL', NULL, NULL, 'Via Roma', '10', '20121', 'Milano', 'MI', 'IT', -1, 0, 0, '01234567897'),
 ('2', 'BNCMRA70C15F205T', 'IT', '09876543217', NULL, 'Mario', 'Bianchi', 'Corso Italia', '5', '10121', 'Torino', 'TO', 'IT', 0, 0, 0, 'BNCMRA70C15F205T');

INSERT INTO PROGRESSIVOINVIO (CODICEFISCALE, NRPROGRESSIVOINVIO) VALUES ('01234567897', 12), ('BNCMRA70C15F205T', 3);

INSERT INTO VENDITE_TESTATA (CodiceAZ, CF_IdFiscaleIVA_IdPaese, CF_IdFiscaleIVA_IdCodice, CF_Denominazione, CF_Sede_Indirizzo, CF_Sede_NumeroCivico, CF_Sede_Comune, CF_Sede_Nazione) VALUES
 ('000001', 'FR', '12345678901', 'DUPONT SARL', 'Rue de la Paix', '3', 'Paris', 'FR');

INSERT INTO ACQUISTI_TESTATA (CodiceAZ, CF_IdFiscaleIVA_IdPaese, CF_IdFiscaleIVA_IdCodice, CF_Denominazione, CF_Sede_Indirizzo, CF_Sede_NumeroCivico, CF_Sede_Comune, CF_Sede_Nazione) VALUES
 ('000001', 'DE', '123456789', 'MULLER GMBH', 'Hauptstrasse', '8', 'Berlin', 'DE');
