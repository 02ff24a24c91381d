-- The tests' own rows: the anonymous user may add (1) and delete (4) Currency records.
USE travel;
REPLACE INTO Currency VALUES ('Test Dollar', 'TSD', 'T$', 1, 7, '2026-01-02 03:04:05', NULL, NULL);
REPLACE INTO Currency VALUES ('Test Euro', 'TSE', 'T€', 0, 7, '2026-01-02 03:04:05', NULL, NULL);
REPLACE INTO permissions VALUES ('', 'Currency', 5);
