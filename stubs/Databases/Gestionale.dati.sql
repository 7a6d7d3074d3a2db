-- Sample rows for the Gestionale stand-in (Gestionale.sql): two companies, foreign (EU, non-EU) and Italian counterparties, VAT movements of 2021.
INSERT INTO AZIENDE (CodiceAna, RagioneSociale, CodiceFiscale, PartitaIVA, Indirizzo, NumeroCivico, CAP, Comune, Provincia) VALUES
 (1, 'Neri Commerciale srl', '05554443332', '05554443332', 'Via Garibaldi', '7', '40121', 'Bologna', 'BO'),
 (2, 'Gialli Servizi snc', '02223334448', '02223334448', 'Piazza Duomo', '2', '50122', 'Firenze', 'FI');

INSERT INTO ANAGRAFICHE (CodiceAna, RagioneSociale, Cognome, Nome, PartitaIVA, StatoPIVA, CodiceFiscale, Indirizzo, NumeroCivico, Comune, Nazione) VALUES
 ('101', 'Garcia SL', NULL, NULL, 'B12345678', 'ES', NULL, 'Calle Mayor', '4', 'Madrid', 'ES'),
 ('102', 'Smith Ltd', NULL, NULL, NULL, NULL, NULL, 'High Street', '21', 'London', 'GB'),
 ('103', NULL, 'Dubois', 'Claire', '98765432101', 'FR', NULL, 'Rue Victor Hugo', '9', 'Lyon', 'FR'),
 ('104', 'Verdi Luigi', NULL, NULL, '09876543217', 'IT', NULL, 'Via Po', '1', 'Torino', 'IT');

INSERT INTO CODICIIVA (CODICE, NATURA) VALUES ('22', NULL), ('N41', 'N3.2'), ('N8', 'N3.1'), ('N7', 'N2.1');

-- Company 1: sales 1-4 (4 is Italian, not imported; 3 falls in the second quarter), purchase 5.
INSERT INTO MOVIVA (CodiceAz, TipoRegistro, NDocumento, NRigo, DataRegistrazione, DataDoc, NDoc, TipoDocFE, CodCF, Imponibile, Imposta, AliqIVA, CodiceIVA, SplitP, SOS) VALUES
 (1, 'VE', 1, 1, '2021-01-12 00:00:00', '2021-01-12 00:00:00', '1', NULL, '101', 1200, 0, 0, 'N41', 0, 0),
 (1, 'VE', 1, 2, '2021-01-12 00:00:00', '2021-01-12 00:00:00', '1', NULL, '101', 100, 22, 22, '22', 0, 0),
 (1, 'VE', 2, 1, '2021-02-03 00:00:00', '2021-02-03 00:00:00', '2', 'TD01', '102', 650, 0, 0, 'N8', 0, 0),
 (1, 'VE', 3, 1, '2021-05-18 00:00:00', '2021-05-18 00:00:00', '3', NULL, '103', 300, 0, 0, 'N7', 0, 0),
 (1, 'VE', 4, 1, '2021-03-01 00:00:00', '2021-03-01 00:00:00', '4', NULL, '104', 500, 110, 22, '22', 0, 0),
 (1, 'AQ', 5, 1, '2021-02-15 00:00:00', '2021-02-10 00:00:00', 'F-908', 'TD01', '103', 400, 88, 22, '22', 0, 0),
 (2, 'VE', 1, 1, '2021-03-09 00:00:00', '2021-03-09 00:00:00', '1', NULL, '102', 90, 0, 0, 'N8', 0, 0);
