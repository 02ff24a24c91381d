-- The tests' own rows: the anonymous user may add (1) and delete (4) Currency records.
USE travel;
REPLACE INTO Currency VALUES ('Test Dollar', 'TSD', 'T$', 1, 7, '2026-01-02 03:04:05', NULL, NULL);
REPLACE INTO Currency VALUES ('Test Euro', 'TSE', 'T€', 0, 7, '2026-01-02 03:04:05', NULL, NULL);
REPLACE INTO permissions VALUES ('', 'Currency', 5);
-- The anonymous user has no rights on ClientCompany.
REPLACE INTO ClientCompany VALUES (91, 92, '2026-01-02 03:04:05');
DELETE FROM permissions WHERE user_name = '' AND table_name = 'ClientCompany';
