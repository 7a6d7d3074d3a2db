-- Sample rows for the Parcellazione stand-in (Parcellazione.sql): one practice, foreign (EU, non-EU) and Italian clients, fee notes of 2021.
INSERT INTO AZIENDE (CodiceAna, RagioneSociale, CodiceFiscale, PartitaIVA, Indirizzo, NumeroCivico, CAP, Comune, Provincia) VALUES
 (7, 'Studio Bianchi Mario', 'BNCMRA70C15F205T', '09876543217', 'Corso Italia', '5', '10121', 'Torino', 'TO');

INSERT INTO ANAGRAFICHE (CodiceAna, RagioneSociale, Cognome, Nome, PartitaIVA, StatoPIVA, CodiceFiscale, Indirizzo, NumeroCivico, Comune, Nazione) VALUES
 ('201', 'Schmidt AG', NULL, NULL, 'U12345678', 'AT', NULL, 'Ringstrasse', '15', 'Wien', 'AT'),
 ('202', NULL, 'Meier', 'Anna', NULL, NULL, 'CH-4455', 'Seestrasse', '3', 'Lugano', 'CH'),
 ('203', 'Verdi Luigi', NULL, NULL, '05554443332', 'IT', NULL, 'Via Po', '1', 'Torino', 'IT');

INSERT INTO CODICIIVA (CODICE, NATURA) VALUES ('22', NULL), ('N7', 'N2.1');

-- Sezionale 2 adds "/A" to its numbers; sezionale 3 holds electronic invoices and is not imported.
INSERT INTO SEZIONALI (CodiceAz, CodiceSezionale, Sigla, TIPO) VALUES
 (7, 1, NULL, 'Fatture cartacee'), (7, 2, 'A', 'Fatture cartacee'), (7, 3, 'E', 'Fatture elettroniche');

INSERT INTO MOVIVA (CodiceAz, TipoRegistro, NDocumento, NRigo, DataRegistrazione, DataDoc, NDoc, TipoDocFE, CodiceSezionale, CodCF, Imponibile, Imposta, AliqIVA, CodiceIVA, SplitP, SOS) VALUES
 (7, 'VE', 1, 1, '2021-01-25 00:00:00', '2021-01-25 00:00:00', '1', NULL, 1, '201', 2000, 0, 0, 'N7', 0, 0),
 (7, 'VE', 2, 1, '2021-02-11 00:00:00', '2021-02-11 00:00:00', '1', 'TD06', 2, '202', 800, 0, 0, 'N7', 0, 0),
 (7, 'VE', 3, 1, '2021-03-02 00:00:00', '2021-03-02 00:00:00', '2', NULL, 3, '201', 150, 0, 0, 'N7', 0, 0),
 (7, 'VE', 4, 1, '2021-03-15 00:00:00', '2021-03-15 00:00:00', '3', NULL, 1, '203', 1000, 220, 22, '22', 0, 0),
 (7, 'AQ', 5, 1, '2021-02-20 00:00:00', '2021-02-18 00:00:00', 'R-55', NULL, NULL, '201', 300, 66, 22, '22', 0, 0);
