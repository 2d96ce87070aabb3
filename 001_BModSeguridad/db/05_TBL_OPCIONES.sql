-- TBL_OPCIONES (the options of a TBL_MODULO) and the procedures of C_TBL_OPCIONES. Every argument
-- comes as text; 'T' in a GET matches any value.
CREATE TABLE tbl_opciones (
   id_opcion       integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   id_modulo       integer NOT NULL REFERENCES tbl_modulo (id_modulo),
   opc_descripcion varchar(100) NOT NULL,
   opc_ruta        varchar(300) NOT NULL,
   opc_usuario     varchar(30) NOT NULL,
   opc_status      integer NOT NULL
);

CREATE FUNCTION sp_get_tbl_opciones(p_id_opcion text, p_id_modulo text, p_opc_descripcion text, p_opc_ruta text, p_opc_status text)
RETURNS TABLE (id_opcion integer, id_modulo integer, opc_descripcion varchar, opc_ruta varchar, opc_status integer) LANGUAGE sql AS $$
   SELECT o.id_opcion, o.id_modulo, o.opc_descripcion, o.opc_ruta, o.opc_status FROM tbl_opciones o
    WHERE (p_id_opcion = 'T' OR o.id_opcion = p_id_opcion::numeric)
      AND (p_id_modulo = 'T' OR o.id_modulo = p_id_modulo::numeric)
      AND (p_opc_descripcion = 'T' OR o.opc_descripcion = p_opc_descripcion)
      AND (p_opc_ruta = 'T' OR o.opc_ruta = p_opc_ruta)
      AND (p_opc_status = 'T' OR o.opc_status = p_opc_status::numeric)
    ORDER BY o.id_opcion
$$;

CREATE FUNCTION sp_set_insert_tbl_opciones(p_id_modulo text, p_opc_descripcion text, p_opc_ruta text, p_opc_usuario text)
RETURNS TABLE (pou_id_opcion integer) LANGUAGE sql AS $$
   INSERT INTO tbl_opciones (id_modulo, opc_descripcion, opc_ruta, opc_usuario, opc_status)
   VALUES (p_id_modulo::numeric, p_opc_descripcion, p_opc_ruta, p_opc_usuario, 1)
   RETURNING id_opcion
$$;

CREATE FUNCTION sp_set_update_tbl_opciones(p_id_opcion text, p_id_modulo text, p_opc_descripcion text, p_opc_ruta text, p_opc_usuario text, p_opc_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_opciones SET id_modulo = p_id_modulo::numeric, opc_descripcion = p_opc_descripcion, opc_ruta = p_opc_ruta,
             opc_usuario = p_opc_usuario, opc_status = p_opc_status::numeric
       WHERE p_id_opcion <> 'T' AND id_opcion = p_id_opcion::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_opciones_sts(p_id_opcion text, p_opc_usuario text, p_opc_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_opciones SET opc_usuario = p_opc_usuario, opc_status = p_opc_status::numeric
       WHERE p_id_opcion <> 'T' AND id_opcion = p_id_opcion::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;
