-- TBL_MODULO and the procedures of C_TBL_MODULO (ID_SISTEMA is a plain number; the insert sends the
-- type as MOD_TIPO). Every argument comes as text; 'T' in a GET matches any value.
CREATE TABLE tbl_modulo (
   id_modulo           integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   id_sistema          integer NOT NULL,
   mod_descripcion     varchar(200) NOT NULL,
   mod_ruta            varchar(100) NOT NULL,
   id_tipmod           integer NOT NULL REFERENCES tbl_tipomodulos (id_tipomodulo),
   mod_usuarioregistro varchar(30) NOT NULL,
   mod_status          integer NOT NULL
);

CREATE FUNCTION sp_get_tbl_modulo(p_id_modulo text, p_id_sistema text, p_mod_descripcion text, p_mod_ruta text, p_id_tipmod text, p_mod_status text)
RETURNS TABLE (id_modulo integer, id_sistema integer, mod_descripcion varchar, mod_ruta varchar, id_tipmod integer, mod_status integer)
LANGUAGE sql AS $$
   SELECT m.id_modulo, m.id_sistema, m.mod_descripcion, m.mod_ruta, m.id_tipmod, m.mod_status FROM tbl_modulo m
    WHERE (p_id_modulo = 'T' OR m.id_modulo = p_id_modulo::numeric)
      AND (p_id_sistema = 'T' OR m.id_sistema = p_id_sistema::numeric)
      AND (p_mod_descripcion = 'T' OR m.mod_descripcion = p_mod_descripcion)
      AND (p_mod_ruta = 'T' OR m.mod_ruta = p_mod_ruta)
      AND (p_id_tipmod = 'T' OR m.id_tipmod = p_id_tipmod::numeric)
      AND (p_mod_status = 'T' OR m.mod_status = p_mod_status::numeric)
    ORDER BY m.id_modulo
$$;

CREATE FUNCTION sp_set_insert_tbl_modulo(p_id_sistema text, p_mod_descripcion text, p_mod_ruta text, p_mod_tipo text, p_mod_usuarioregistro text)
RETURNS TABLE (pou_id_modulo integer) LANGUAGE sql AS $$
   INSERT INTO tbl_modulo (id_sistema, mod_descripcion, mod_ruta, id_tipmod, mod_usuarioregistro, mod_status)
   VALUES (p_id_sistema::numeric, p_mod_descripcion, p_mod_ruta, p_mod_tipo::numeric, p_mod_usuarioregistro, 1)
   RETURNING id_modulo
$$;

CREATE FUNCTION sp_set_update_tbl_modulo(p_id_modulo text, p_id_sistema text, p_mod_descripcion text, p_mod_ruta text, p_id_tipmod text, p_mod_usuarioregistro text, p_mod_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_modulo SET id_sistema = p_id_sistema::numeric, mod_descripcion = p_mod_descripcion, mod_ruta = p_mod_ruta,
             id_tipmod = p_id_tipmod::numeric, mod_usuarioregistro = p_mod_usuarioregistro, mod_status = p_mod_status::numeric
       WHERE p_id_modulo <> 'T' AND id_modulo = p_id_modulo::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_modulo_sts(p_id_modulo text, p_mod_usuarioregistro text, p_mod_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_modulo SET mod_usuarioregistro = p_mod_usuarioregistro, mod_status = p_mod_status::numeric
       WHERE p_id_modulo <> 'T' AND id_modulo = p_id_modulo::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;
