-- TBL_FICHAHISTORICA, TBL_FICHAHISTORICADET and the GETs of C_TBL_FICHAHISTORICA(DET): ids and status
-- are text, and nothing in the code writes them. 'T' matches any value.
CREATE TABLE tbl_fichahistorica (
   id_fichahistorica varchar(100) PRIMARY KEY,
   status            varchar(100) NOT NULL
);

CREATE TABLE tbl_fichahistoricadet (
   id_fichahistoricadet varchar(100) PRIMARY KEY,
   id_fichahistorica    varchar(100) NOT NULL REFERENCES tbl_fichahistorica,
   detalle              varchar(100) NOT NULL,
   status               varchar(100) NOT NULL
);

CREATE FUNCTION sp_get_tbl_fichahistorica(p_id_fichahistorica text, p_status text)
RETURNS TABLE (id_fichahistorica varchar, status varchar) LANGUAGE sql AS $$
   SELECT f.id_fichahistorica, f.status FROM tbl_fichahistorica f
    WHERE (p_id_fichahistorica = 'T' OR f.id_fichahistorica = p_id_fichahistorica)
      AND (p_status = 'T' OR f.status = p_status)
    ORDER BY f.id_fichahistorica
$$;

CREATE FUNCTION sp_get_tbl_fichahistoricadet(p_id_fichahistoricadet text, p_id_fichahistorica text, p_detalle text,
   p_status text)
RETURNS TABLE (id_fichahistoricadet varchar, id_fichahistorica varchar, detalle varchar, status varchar) LANGUAGE sql AS $$
   SELECT d.id_fichahistoricadet, d.id_fichahistorica, d.detalle, d.status FROM tbl_fichahistoricadet d
    WHERE (p_id_fichahistoricadet = 'T' OR d.id_fichahistoricadet = p_id_fichahistoricadet)
      AND (p_id_fichahistorica = 'T' OR d.id_fichahistorica = p_id_fichahistorica)
      AND (p_detalle = 'T' OR d.detalle = p_detalle)
      AND (p_status = 'T' OR d.status = p_status)
    ORDER BY d.id_fichahistoricadet
$$;
