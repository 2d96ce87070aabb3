-- TBL_OPCIONES_USUARIOS (the options given to each user) and the procedures of
-- C_TBL_OPCIONES_USUARIOS. Every argument comes as text; 'T' in a GET matches any value.
CREATE TABLE tbl_opciones_usuarios (
   id_opciones_usuarios integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   id_opcion            integer NOT NULL REFERENCES tbl_opciones (id_opcion),
   id_numusr            integer NOT NULL REFERENCES tbl_seguridad (id_numusr),
   opcu_usuario         varchar(25) NOT NULL,
   opcu_status          integer NOT NULL
);

CREATE FUNCTION sp_get_tbl_opciones_usuarios(p_id_opciones_usuarios text, p_id_numusr text, p_id_opcion text, p_opcu_status text)
RETURNS TABLE (id_opciones_usuarios integer, id_numusr integer, id_opcion integer, opcu_status integer) LANGUAGE sql AS $$
   SELECT u.id_opciones_usuarios, u.id_numusr, u.id_opcion, u.opcu_status FROM tbl_opciones_usuarios u
    WHERE (p_id_opciones_usuarios = 'T' OR u.id_opciones_usuarios = p_id_opciones_usuarios::numeric)
      AND (p_id_numusr = 'T' OR u.id_numusr = p_id_numusr::numeric)
      AND (p_id_opcion = 'T' OR u.id_opcion = p_id_opcion::numeric)
      AND (p_opcu_status = 'T' OR u.opcu_status = p_opcu_status::numeric)
    ORDER BY u.id_opciones_usuarios
$$;

CREATE FUNCTION sp_set_insert_tbl_opciones_usuarios(p_id_opcion text, p_id_numusr text, p_opcu_usuario text)
RETURNS TABLE (pou_id_opciones_usuarios integer) LANGUAGE sql AS $$
   INSERT INTO tbl_opciones_usuarios (id_opcion, id_numusr, opcu_usuario, opcu_status)
   VALUES (p_id_opcion::numeric, p_id_numusr::numeric, p_opcu_usuario, 1)
   RETURNING id_opciones_usuarios
$$;

CREATE FUNCTION sp_set_update_tbl_opciones_usuarios(p_id_opciones_usuarios text, p_id_opcion text, p_id_numusr text, p_opcu_usuario text, p_opcu_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_opciones_usuarios SET id_opcion = p_id_opcion::numeric, id_numusr = p_id_numusr::numeric,
             opcu_usuario = p_opcu_usuario, opcu_status = p_opcu_status::numeric
       WHERE p_id_opciones_usuarios <> 'T' AND id_opciones_usuarios = p_id_opciones_usuarios::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_opciones_usuarios_sts(p_id_opciones_usuarios text, p_opcu_usuario text, p_opcu_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_opciones_usuarios SET opcu_usuario = p_opcu_usuario, opcu_status = p_opcu_status::numeric
       WHERE p_id_opciones_usuarios <> 'T' AND id_opciones_usuarios = p_id_opciones_usuarios::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_get_tbl_opciones_usuarios_join(p_id_numusr text, p_id_opcion text, p_opcu_status text)
RETURNS TABLE (id_opciones_usuarios integer, id_numusr integer, id_opcion integer, opc_descripcion varchar, opc_ruta varchar, opcu_status integer)
LANGUAGE sql AS $$
   SELECT u.id_opciones_usuarios, u.id_numusr, u.id_opcion, o.opc_descripcion, o.opc_ruta, u.opcu_status
     FROM tbl_opciones_usuarios u JOIN tbl_opciones o ON o.id_opcion = u.id_opcion
    WHERE (p_id_numusr = 'T' OR u.id_numusr = p_id_numusr::numeric)
      AND (p_id_opcion = 'T' OR u.id_opcion = p_id_opcion::numeric)
      AND (p_opcu_status = 'T' OR u.opcu_status = p_opcu_status::numeric)
    ORDER BY u.id_opciones_usuarios
$$;
