-- The ordering server's database serverDALNERIO (stand-in for the SQL Server bestellserver.example
-- that frmProgrammbestellung writes to): it takes orders as rows of bestellungen, each unpaid
-- (bezahlt 0) until the maker's billing marks it; nothing here makes or hands out a key.
CREATE TABLE bestellungen (Hdkey text(255), Bestelldatum datetime, Anrede text(255), Firma text(255), Nachname text(255), Vorname text(255), Strasse text(255), Plz text(255), Ort text(255), Provinz text(255), Staat text(255), Steuernr text(255), Mwstnr text(255), Tel text(255), Email text(255), Einverstaendnis bit, Bezahlt bit DEFAULT 0);
