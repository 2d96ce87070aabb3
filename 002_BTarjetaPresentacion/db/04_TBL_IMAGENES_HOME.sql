-- TBL_IMAGENES_HOME and the procedures of C_TBL_IMAGENES_HOME. An image belongs to a company of a
-- division (the pair CVE_DIVISION, CVE_COMPANIA). 'T' in a GET matches any value.
CREATE TABLE tbl_imagenes_home (
   id_imagenes_home   integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   cve_division       varchar(3) NOT NULL REFERENCES tbl_divisiones (cve_division),
   cve_compania       integer NOT NULL,
   ih_tipo_imagen     integer NOT NULL,
   ih_url_imagen      varchar(50) NOT NULL,
   ih_usuarioregistro varchar(30) NOT NULL,
   ih_status          integer NOT NULL,
   FOREIGN KEY (cve_division, cve_compania) REFERENCES tbl_companias (cve_division, cve_compania)
);

CREATE FUNCTION sp_get_tbl_imagenes_home(p_id_imagenes_home text, p_cve_division text, p_cve_compania text, p_ih_tipo_imagen text,
   p_ih_url_imagen text, p_ih_status text)
RETURNS TABLE (id_imagenes_home integer, cve_division varchar, cve_compania integer, ih_tipo_imagen integer, ih_url_imagen varchar,
   ih_status integer) LANGUAGE sql AS $$
   SELECT i.id_imagenes_home, i.cve_division, i.cve_compania, i.ih_tipo_imagen, i.ih_url_imagen, i.ih_status
     FROM tbl_imagenes_home i
    WHERE (p_id_imagenes_home = 'T' OR i.id_imagenes_home = p_id_imagenes_home::numeric)
      AND (p_cve_division = 'T' OR i.cve_division = p_cve_division)
      AND (p_cve_compania = 'T' OR i.cve_compania = p_cve_compania::numeric)
      AND (p_ih_tipo_imagen = 'T' OR i.ih_tipo_imagen = p_ih_tipo_imagen::numeric)
      AND (p_ih_url_imagen = 'T' OR i.ih_url_imagen = p_ih_url_imagen)
      AND (p_ih_status = 'T' OR i.ih_status = p_ih_status::numeric)
    ORDER BY i.id_imagenes_home
$$;

CREATE FUNCTION sp_set_insert_tbl_imagenes_home(p_cve_division text, p_cve_compania text, p_ih_tipo_imagen text, p_ih_url_imagen text,
   p_ih_usuarioregistro text)
RETURNS TABLE (pou_id_imagenes_home integer) LANGUAGE sql AS $$
   INSERT INTO tbl_imagenes_home (cve_division, cve_compania, ih_tipo_imagen, ih_url_imagen, ih_usuarioregistro, ih_status)
   VALUES (p_cve_division, p_cve_compania::numeric, p_ih_tipo_imagen::numeric, p_ih_url_imagen, p_ih_usuarioregistro, 1)
   RETURNING id_imagenes_home
$$;

CREATE FUNCTION sp_set_update_tbl_imagenes_home(p_id_imagenes_home text, p_cve_division text, p_cve_compania text, p_ih_tipo_imagen text,
   p_ih_url_imagen text, p_ih_usuarioregistro text, p_ih_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_imagenes_home SET cve_division = p_cve_division, cve_compania = p_cve_compania::numeric,
             ih_tipo_imagen = p_ih_tipo_imagen::numeric, ih_url_imagen = p_ih_url_imagen,
             ih_usuarioregistro = p_ih_usuarioregistro, ih_status = p_ih_status::numeric
       WHERE p_id_imagenes_home <> 'T' AND id_imagenes_home = p_id_imagenes_home::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_imagenes_home_sts(p_id_imagenes_home text, p_ih_usuarioregistro text, p_ih_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_imagenes_home SET ih_usuarioregistro = p_ih_usuarioregistro, ih_status = p_ih_status::numeric
       WHERE p_id_imagenes_home <> 'T' AND id_imagenes_home = p_id_imagenes_home::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;
