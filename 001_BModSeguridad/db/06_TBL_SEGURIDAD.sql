-- TBL_SEGURIDAD (the users) and the procedures of C_TBL_SEGURIDAD. Every argument comes as text;
-- 'T' in a GET matches any value.
CREATE TABLE tbl_seguridad (
   id_numusr           integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   seg_usuario         varchar(25) NOT NULL,
   seg_nombre          varchar(30) NOT NULL,
   seg_apepaterno      varchar(30) NOT NULL,
   seg_apematerno      varchar(30) NOT NULL,
   seg_usuarioregistro varchar(10) NOT NULL,
   seg_status          integer NOT NULL
);

CREATE FUNCTION sp_get_tbl_seguridad(p_id_numusr text, p_seg_usuario text, p_seg_nombre text, p_seg_apepaterno text, p_seg_apematerno text, p_seg_status text)
RETURNS TABLE (id_numusr integer, seg_usuario varchar, seg_nombre varchar, seg_apepaterno varchar, seg_apematerno varchar, seg_status integer)
LANGUAGE sql AS $$
   SELECT s.id_numusr, s.seg_usuario, s.seg_nombre, s.seg_apepaterno, s.seg_apematerno, s.seg_status FROM tbl_seguridad s
    WHERE (p_id_numusr = 'T' OR s.id_numusr = p_id_numusr::numeric)
      AND (p_seg_usuario = 'T' OR s.seg_usuario = p_seg_usuario)
      AND (p_seg_nombre = 'T' OR s.seg_nombre = p_seg_nombre)
      AND (p_seg_apepaterno = 'T' OR s.seg_apepaterno = p_seg_apepaterno)
      AND (p_seg_apematerno = 'T' OR s.seg_apematerno = p_seg_apematerno)
      AND (p_seg_status = 'T' OR s.seg_status = p_seg_status::numeric)
    ORDER BY s.id_numusr
$$;

CREATE FUNCTION sp_set_insert_tbl_seguridad(p_seg_usuario text, p_seg_nombre text, p_seg_apepaterno text, p_seg_apematerno text, p_seg_usuarioregistro text)
RETURNS TABLE (pou_id_numusr integer) LANGUAGE sql AS $$
   INSERT INTO tbl_seguridad (seg_usuario, seg_nombre, seg_apepaterno, seg_apematerno, seg_usuarioregistro, seg_status)
   VALUES (p_seg_usuario, p_seg_nombre, p_seg_apepaterno, p_seg_apematerno, p_seg_usuarioregistro, 1)
   RETURNING id_numusr
$$;

CREATE FUNCTION sp_set_update_tbl_seguridad(p_id_numusr text, p_seg_usuario text, p_seg_nombre text, p_seg_apepaterno text, p_seg_apematerno text, p_seg_usuarioregistro text, p_seg_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_seguridad SET seg_usuario = p_seg_usuario, seg_nombre = p_seg_nombre, seg_apepaterno = p_seg_apepaterno,
             seg_apematerno = p_seg_apematerno, seg_usuarioregistro = p_seg_usuarioregistro, seg_status = p_seg_status::numeric
       WHERE p_id_numusr <> 'T' AND id_numusr = p_id_numusr::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_seguridad_sts(p_id_numusr text, p_seg_usuarioregistro text, p_seg_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_seguridad SET seg_usuarioregistro = p_seg_usuarioregistro, seg_status = p_seg_status::numeric
       WHERE p_id_numusr <> 'T' AND id_numusr = p_id_numusr::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;
