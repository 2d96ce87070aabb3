-- TBL_DIVISIONES and the procedures of C_TBL_DIVISIONES. CVE_DIVISION is the code other tables
-- carry, so it is unique. Every argument comes as text; 'T' in a GET matches any value.
CREATE TABLE tbl_divisiones (
   id_division          integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   cve_division         varchar(3) NOT NULL UNIQUE,
   div_descrip_division varchar(50) NOT NULL,
   div_usuarioregistro  varchar(30) NOT NULL,
   div_status           integer NOT NULL
);

CREATE FUNCTION sp_get_tbl_divisiones(p_cve_division text, p_div_descrip_division text, p_div_status text)
RETURNS TABLE (cve_division varchar, div_descrip_division varchar, div_status integer) LANGUAGE sql AS $$
   SELECT d.cve_division, d.div_descrip_division, d.div_status FROM tbl_divisiones d
    WHERE (p_cve_division = 'T' OR d.cve_division = p_cve_division)
      AND (p_div_descrip_division = 'T' OR d.div_descrip_division = p_div_descrip_division)
      AND (p_div_status = 'T' OR d.div_status = p_div_status::numeric)
    ORDER BY d.id_division
$$;

CREATE FUNCTION sp_set_insert_tbl_divisiones(p_cve_division text, p_div_descrip_division text, p_div_usuarioregistro text)
RETURNS TABLE (pou_id_division integer) LANGUAGE sql AS $$
   INSERT INTO tbl_divisiones (cve_division, div_descrip_division, div_usuarioregistro, div_status)
   VALUES (p_cve_division, p_div_descrip_division, p_div_usuarioregistro, 1)
   RETURNING id_division
$$;

CREATE FUNCTION sp_set_update_tbl_divisiones(p_id_division text, p_cve_division text, p_div_descrip_division text, p_div_usuarioregistro text, p_div_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_divisiones SET cve_division = p_cve_division, div_descrip_division = p_div_descrip_division,
             div_usuarioregistro = p_div_usuarioregistro, div_status = p_div_status::numeric
       WHERE p_id_division <> 'T' AND id_division = p_id_division::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_divisiones_sts(p_id_division text, p_div_usuarioregistro text, p_div_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_divisiones SET div_usuarioregistro = p_div_usuarioregistro, div_status = p_div_status::numeric
       WHERE p_id_division <> 'T' AND id_division = p_id_division::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;
