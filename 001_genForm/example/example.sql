-- Example data for the SKAETZZ screen: sqlite3 XEPDB1.db < example.sql (after schema.sql)
INSERT INTO PRGDEF VALUES ('SKAETZZ', 'Estimate entry'), ('SKTOKMS', 'Customer master');
INSERT INTO PRGUNT VALUES ('SKAETZZ', 'TOKCD.F', '11'), ('SKAETZZ', 'HINCD.F', '12'),
    ('SKAETZZ', 'DENDT.F', '19'), ('SKAETZZ', 'NYUDT.F', '13'), ('SKAETZZ', 'TOKNM.F', '20'),
    ('SKTOKMS', 'HINCD.F', '11');
INSERT INTO UNTREF VALUES ('SKTOKMS', 'TOKCD.F', '12');
INSERT INTO UNTWND VALUES ('HINCD.F', 'WLS_LIST');
INSERT INTO UNTDIC VALUES ('WLS_LIST', 'General list window');
INSERT INTO PRGSCR VALUES ('SKAETZZ', 'FR_SSSMAIN', 'SKAETZZ', 'Estimate entry'),
    ('SKAETZZ', 'FR_SUB1', 'SKTOKMS', 'Customer sub screen');
INSERT INTO KOUMOKU VALUES ('TOKCD', 'Customer code', 'TOKUISAKI CODE', 'X', 'C', 6, 6, '999999', 'TOKMTA', 'Customer key'),
    ('HINCD', 'Item code', 'HINMOKU CODE', 'X', 'C', 8, 8, NULL, NULL, NULL);
INSERT INTO ITMREL VALUES ('SKAETZZ', 'FR_SSSMAIN', 'TOKCD', 'FR_SSSMAIN', 'TOKNM'),
    ('SKAETZZ', 'FR_SUB1', 'CUSTNO', 'FR_SSSMAIN', 'TOKCD');
