-- TBL_CATALOGO_DET (the entries of a TBL_CATALOGO) and the procedures of C_TBL_CATALOGO_DET. Every
-- argument comes as text; 'T' in a GET matches any value.
CREATE TABLE tbl_catalogo_det (
   id_catalogo_det integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   id_catalogo     integer NOT NULL REFERENCES tbl_catalogo (id_catalogo),
   cd_descripcion  varchar(50) NOT NULL,
   cd_valor        varchar(50) NOT NULL,
   usureg          varchar(10) NOT NULL,
   status          integer NOT NULL
);

CREATE FUNCTION sp_get_tbl_catalogo_det(p_id_catalogo_det text, p_id_catalogo text, p_cd_descripcion text, p_cd_valor text, p_status text)
RETURNS TABLE (id_catalogo_det integer, id_catalogo integer, cd_descripcion varchar, cd_valor varchar, status integer) LANGUAGE sql AS $$
   SELECT d.id_catalogo_det, d.id_catalogo, d.cd_descripcion, d.cd_valor, d.status FROM tbl_catalogo_det d
    WHERE (p_id_catalogo_det = 'T' OR d.id_catalogo_det = p_id_catalogo_det::numeric)
      AND (p_id_catalogo = 'T' OR d.id_catalogo = p_id_catalogo::numeric)
      AND (p_cd_descripcion = 'T' OR d.cd_descripcion = p_cd_descripcion)
      AND (p_cd_valor = 'T' OR d.cd_valor = p_cd_valor)
      AND (p_status = 'T' OR d.status = p_status::numeric)
    ORDER BY d.id_catalogo_det
$$;

CREATE FUNCTION sp_set_insert_tbl_catalogo_det(p_id_catalogo text, p_cd_descripcion text, p_cd_valor text, p_usureg text)
RETURNS TABLE (pou_id_catalogo_det integer) LANGUAGE sql AS $$
   INSERT INTO tbl_catalogo_det (id_catalogo, cd_descripcion, cd_valor, usureg, status)
   VALUES (p_id_catalogo::numeric, p_cd_descripcion, p_cd_valor, p_usureg, 1)
   RETURNING id_catalogo_det
$$;

CREATE FUNCTION sp_set_update_tbl_catalogo_det(p_id_catalogo_det text, p_id_catalogo text, p_cd_descripcion text, p_cd_valor text, p_usureg text, p_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_catalogo_det SET id_catalogo = p_id_catalogo::numeric, cd_descripcion = p_cd_descripcion,
             cd_valor = p_cd_valor, usureg = p_usureg, status = p_status::numeric
       WHERE p_id_catalogo_det <> 'T' AND id_catalogo_det = p_id_catalogo_det::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_catalogo_det_sts(p_id_catalogo_det text, p_usureg text, p_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_catalogo_det SET usureg = p_usureg, status = p_status::numeric
       WHERE p_id_catalogo_det <> 'T' AND id_catalogo_det = p_id_catalogo_det::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;
