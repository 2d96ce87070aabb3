-- Part of the stand-in for the company database that 001's C_TBL_COMPANIAS reads through OLE DB:
-- schema COMPANIAS, its companies table and the four procedures as PostgreSQL functions. NUMCIA is
-- kept as text; the NUMERICO procedures give it back as a number. Nothing in the code writes
-- companies.
CREATE SCHEMA companias;

CREATE TABLE companias.companias (
   numcia varchar(10) PRIMARY KEY,
   nomcia varchar(100) NOT NULL
);

CREATE FUNCTION companias.rpget_fael037_companias()
RETURNS TABLE (numcia varchar, nomcia varchar) LANGUAGE sql AS $$
   SELECT c.numcia, c.nomcia FROM companias.companias c ORDER BY c.numcia
$$;

CREATE FUNCTION companias.rpget_fael047_companias_numerico()
RETURNS TABLE (numcia numeric, nomcia varchar) LANGUAGE sql AS $$
   SELECT c.numcia::numeric, c.nomcia FROM companias.companias c ORDER BY 1
$$;

-- 'T' gives every company.
CREATE FUNCTION companias.rpget_fael050_companias_key_numerico(pin_numcia text)
RETURNS TABLE (numcia numeric, nomcia varchar) LANGUAGE sql AS $$
   SELECT c.numcia::numeric, c.nomcia FROM companias.companias c
    WHERE pin_numcia = 'T' OR c.numcia::numeric = pin_numcia::numeric
    ORDER BY 1
$$;

-- Its name tells no more: it lists the companies as RPGET_FAEL037_COMPANIAS does.
CREATE FUNCTION companias.fae017sp()
RETURNS TABLE (numcia varchar, nomcia varchar) LANGUAGE sql AS $$
   SELECT * FROM companias.rpget_fael037_companias()
$$;
