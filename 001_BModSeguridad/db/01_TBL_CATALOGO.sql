-- TBL_CATALOGO and the procedures of C_TBL_CATALOGO. Every argument comes as text; 'T' in a GET
-- matches any value.
CREATE TABLE tbl_catalogo (
   id_catalogo   integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   c_descripcion varchar(50) NOT NULL,
   usureg        varchar(10) NOT NULL,
   status        integer NOT NULL
);

CREATE FUNCTION sp_get_tbl_catalogo(p_id_catalogo text, p_c_descripcion text, p_status text)
RETURNS TABLE (id_catalogo integer, c_descripcion varchar, status integer) LANGUAGE sql AS $$
   SELECT c.id_catalogo, c.c_descripcion, c.status FROM tbl_catalogo c
    WHERE (p_id_catalogo = 'T' OR c.id_catalogo = p_id_catalogo::numeric)
      AND (p_c_descripcion = 'T' OR c.c_descripcion = p_c_descripcion)
      AND (p_status = 'T' OR c.status = p_status::numeric)
    ORDER BY c.id_catalogo
$$;

CREATE FUNCTION sp_set_insert_tbl_catalogo(p_c_descripcion text, p_usureg text)
RETURNS TABLE (pou_id_catalogo integer) LANGUAGE sql AS $$
   INSERT INTO tbl_catalogo (c_descripcion, usureg, status) VALUES (p_c_descripcion, p_usureg, 1)
   RETURNING id_catalogo
$$;

CREATE FUNCTION sp_set_update_tbl_catalogo(p_id_catalogo text, p_c_descripcion text, p_usureg text, p_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_catalogo SET c_descripcion = p_c_descripcion, usureg = p_usureg, status = p_status::numeric
       WHERE p_id_catalogo <> 'T' AND id_catalogo = p_id_catalogo::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_catalogo_sts(p_id_catalogo text, p_usureg text, p_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_catalogo SET usureg = p_usureg, status = p_status::numeric
       WHERE p_id_catalogo <> 'T' AND id_catalogo = p_id_catalogo::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;
