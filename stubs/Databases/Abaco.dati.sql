-- Sample rows for the Abaco Enterprise stand-in (Abaco.sql): two companies, foreign (EU, non-EU) and Italian counterparties, VAT movements of 2021.
INSERT INTO Aziende (CodiceAz) VALUES ('BASE'), ('000001'), ('000002');

INSERT INTO Anagrafiche (CodiceAna, RagioneSociale, CodiceFiscale, PartitaIVA, StatoPIVA, IDStato, Indirizzo, NumeroCivico, CAP, Comune, Provincia, ElencoClienti, ElencoFornitori) VALUES
 ('000001', 'Rossi Import Export srl', '01234567897', '01234567897', 'IT', 0, 'Via Roma', '10', '20121', 'Milano', 'MI', 0, 0),
 ('000002', 'Bianchi Mario', 'BNCMRA70C15F205T', '09876543217', 'IT', 0, 'Corso Italia', '5', '10121', 'Torino', 'TO', 0, 0),
 ('C001', 'Dupont Sarl', NULL, '12345678901', 'FR', 1, 'Rue de la Paix', '3', '75002', 'Paris', NULL, -1, 0),
 ('C002', 'Muller GmbH', NULL, '123456789', 'DE', 2, 'Hauptstrasse', '8', '10115', 'Berlin', NULL, -1, -1),
 ('C003', 'Acme Inc', NULL, NULL, NULL, 3, 'Main Street', '100', '10001', 'New York', NULL, -1, -1),
 ('C004', 'Verdi Luigi', 'VRDLGU65D10L219R', '05554443332', 'IT', 0, 'Via Po', '1', '10123', 'Torino', 'TO', -1, 0),
 ('C005', 'Keller Hans', 'CH7561234', NULL, NULL, 4, 'Bahnhofstrasse', '12', '8001', 'Zurich', NULL, -1, 0);

INSERT INTO AnaPerFis (CodiceAna, CodiceFiscale, Cognome, Nome) VALUES ('C005', 'CH7561234', 'Keller', 'Hans');

INSERT INTO StatiEsteri (ID, SiglaStato) VALUES (1, 'FR'), (2, 'DE'), (3, 'US'), (4, 'CH');

INSERT INTO CodiciIVA (CodiceIVA, Natura) VALUES ('22', NULL), ('NI41', 'N3.2'), ('NI8', 'N3.1');

-- Register 2 adds "/B" to its numbers; register 3 is an e-invoice register (PASezionale) and is not imported.
INSERT INTO LibriContabili (CodiceAz, TipoRegistro, Anno, NRegistro, Sigla, PASezionale) VALUES
 ('000001', 'VE', '2021', 1, NULL, 0), ('000001', 'VE', '2021', 2, 'B', 0), ('000001', 'VE', '2021', 3, NULL, -1);

INSERT INTO MovIVA (CodiceAz, TipoRegistro, Anno, NRegistro, NTestata, NRigo, DataOperazione, DataDoc, NDoc, TipoDocFE, SNC, IntraUE, BeniServizi, CodCF, Imponibile, Imposta, AliqIVA, CodiceIVA, SplitP, SOS) VALUES
 ('000001', 'VE', '2021', 1, 1, 1, '2021-01-15 00:00:00', '2021-01-15 00:00:00', '1', NULL, 0, 0, NULL, 'C001', 1000, 0, 0, 'NI41', 0, 0),
 ('000001', 'VE', '2021', 1, 1, 2, '2021-01-15 00:00:00', '2021-01-15 00:00:00', '1', NULL, 0, 0, NULL, 'C001', 100, 22, 22, '22', 0, 0),
 ('000001', 'VE', '2021', 1, 2, 1, '2021-02-10 00:00:00', '2021-02-10 00:00:00', '2', NULL, 0, 0, NULL, 'C003', 500, 0, 0, 'NI8', 0, 0),
 ('000001', 'VE', '2021', 1, 3, 1, '2021-02-20 00:00:00', '2021-02-20 00:00:00', '3', NULL, 0, 0, NULL, 'C004', 300, 66, 22, '22', 0, 0),
 ('000001', 'VE', '2021', 1, 4, 1, '2021-03-20 00:00:00', '2021-03-20 00:00:00', '4', 'TD17', 0, 0, NULL, 'C002', 400, 88, 22, '22', 0, 0),
 ('000001', 'VE', '2021', 2, 5, 1, '2021-03-05 00:00:00', '2021-03-05 00:00:00', '1', 'TD01', 0, 0, NULL, 'C005', 250, 0, 0, 'NI8', 0, 0),
 ('000001', 'VE', '2021', 3, 6, 1, '2021-03-10 00:00:00', '2021-03-10 00:00:00', '1', NULL, 0, 0, NULL, 'C001', 90, 0, 0, 'NI41', 0, 0),
 ('000001', 'VE', '2021', 1, 7, 1, '2021-04-12 00:00:00', '2021-04-12 00:00:00', '5', NULL, -1, 0, NULL, 'C001', 200, 0, 0, 'NI41', 0, 0),
 ('000001', 'AQ', '2021', 1, 1, 1, '2021-01-20 00:00:00', '2021-01-18 00:00:00', 'DE-77', NULL, 0, -1, 'Merci', 'C002', 800, 176, 22, '22', 0, 0),
 ('000001', 'AQ', '2021', 1, 2, 1, '2021-02-25 00:00:00', '2021-02-22 00:00:00', 'US-12', NULL, 0, 0, NULL, 'C003', 300, 66, 22, '22', 0, 0),
 ('000002', 'VE', '2021', 1, 1, 1, '2021-02-01 00:00:00', '2021-02-01 00:00:00', '1', NULL, 0, 0, NULL, 'C001', 700, 0, 0, 'NI41', 0, 0);
