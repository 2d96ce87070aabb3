-- TBL_TIPOMODULOS (module types) and the procedures of C_TBL_TIPOMODULOS. Every argument comes as
-- text; 'T' in a GET matches any value.
CREATE TABLE tbl_tipomodulos (
   id_tipomodulo       integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   tipomod_descripcion varchar(100) NOT NULL,
   tipomod_usuario     varchar(100) NOT NULL,
   tipomod_status      integer NOT NULL
);

CREATE FUNCTION sp_get_tbl_tipomodulos(p_id_tipomodulo text, p_tipomod_descripcion text, p_tipomod_status text)
RETURNS TABLE (id_tipomodulo integer, tipomod_descripcion varchar, tipomod_status integer) LANGUAGE sql AS $$
   SELECT t.id_tipomodulo, t.tipomod_descripcion, t.tipomod_status FROM tbl_tipomodulos t
    WHERE (p_id_tipomodulo = 'T' OR t.id_tipomodulo = p_id_tipomodulo::numeric)
      AND (p_tipomod_descripcion = 'T' OR t.tipomod_descripcion = p_tipomod_descripcion)
      AND (p_tipomod_status = 'T' OR t.tipomod_status = p_tipomod_status::numeric)
    ORDER BY t.id_tipomodulo
$$;

CREATE FUNCTION sp_set_insert_tbl_tipomodulos(p_tipomod_descripcion text, p_tipomod_usuario text)
RETURNS TABLE (pou_id_tipomodulo integer) LANGUAGE sql AS $$
   INSERT INTO tbl_tipomodulos (tipomod_descripcion, tipomod_usuario, tipomod_status)
   VALUES (p_tipomod_descripcion, p_tipomod_usuario, 1)
   RETURNING id_tipomodulo
$$;

CREATE FUNCTION sp_set_update_tbl_tipomodulos(p_id_tipomodulo text, p_tipomod_descripcion text, p_tipomod_usuario text, p_tipomod_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_tipomodulos SET tipomod_descripcion = p_tipomod_descripcion, tipomod_usuario = p_tipomod_usuario,
             tipomod_status = p_tipomod_status::numeric
       WHERE p_id_tipomodulo <> 'T' AND id_tipomodulo = p_id_tipomodulo::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_tipomodulos_sts(p_id_tipomodulo text, p_tipomod_usuario text, p_tipomod_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_tipomodulos SET tipomod_usuario = p_tipomod_usuario, tipomod_status = p_tipomod_status::numeric
       WHERE p_id_tipomodulo <> 'T' AND id_tipomodulo = p_id_tipomodulo::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;
