-- TBL_IMAGENES_PROMO and the procedures of C_TBL_IMAGENES_PROMO. An image belongs to a company of a
-- division (the pair CVE_DIVISION, CVE_COMPANIA). 'T' in a GET matches any value.
CREATE TABLE tbl_imagenes_promo (
   id_imagenes_promo  integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   cve_division       varchar(3) NOT NULL REFERENCES tbl_divisiones (cve_division),
   cve_compania       integer NOT NULL,
   ip_tipo_imagen     integer NOT NULL,
   ip_url_imagen      varchar(50) NOT NULL,
   ip_usuarioregistro varchar(30) NOT NULL,
   ip_status          integer NOT NULL,
   FOREIGN KEY (cve_division, cve_compania) REFERENCES tbl_companias (cve_division, cve_compania)
);

CREATE FUNCTION sp_get_tbl_imagenes_promo(p_id_imagenes_promo text, p_cve_division text, p_cve_compania text, p_ip_tipo_imagen text,
   p_ip_url_imagen text, p_ip_status text)
RETURNS TABLE (id_imagenes_promo integer, cve_division varchar, cve_compania integer, ip_tipo_imagen integer, ip_url_imagen varchar,
   ip_status integer) LANGUAGE sql AS $$
   SELECT i.id_imagenes_promo, i.cve_division, i.cve_compania, i.ip_tipo_imagen, i.ip_url_imagen, i.ip_status
     FROM tbl_imagenes_promo i
    WHERE (p_id_imagenes_promo = 'T' OR i.id_imagenes_promo = p_id_imagenes_promo::numeric)
      AND (p_cve_division = 'T' OR i.cve_division = p_cve_division)
      AND (p_cve_compania = 'T' OR i.cve_compania = p_cve_compania::numeric)
      AND (p_ip_tipo_imagen = 'T' OR i.ip_tipo_imagen = p_ip_tipo_imagen::numeric)
      AND (p_ip_url_imagen = 'T' OR i.ip_url_imagen = p_ip_url_imagen)
      AND (p_ip_status = 'T' OR i.ip_status = p_ip_status::numeric)
    ORDER BY i.id_imagenes_promo
$$;

CREATE FUNCTION sp_set_insert_tbl_imagenes_promo(p_cve_division text, p_cve_compania text, p_ip_tipo_imagen text, p_ip_url_imagen text,
   p_ip_usuarioregistro text)
RETURNS TABLE (pou_id_imagenes_promo integer) LANGUAGE sql AS $$
   INSERT INTO tbl_imagenes_promo (cve_division, cve_compania, ip_tipo_imagen, ip_url_imagen, ip_usuarioregistro, ip_status)
   VALUES (p_cve_division, p_cve_compania::numeric, p_ip_tipo_imagen::numeric, p_ip_url_imagen, p_ip_usuarioregistro, 1)
   RETURNING id_imagenes_promo
$$;

CREATE FUNCTION sp_set_update_tbl_imagenes_promo(p_id_imagenes_promo text, p_cve_division text, p_cve_compania text, p_ip_tipo_imagen text,
   p_ip_url_imagen text, p_ip_usuarioregistro text, p_ip_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_imagenes_promo SET cve_division = p_cve_division, cve_compania = p_cve_compania::numeric,
             ip_tipo_imagen = p_ip_tipo_imagen::numeric, ip_url_imagen = p_ip_url_imagen,
             ip_usuarioregistro = p_ip_usuarioregistro, ip_status = p_ip_status::numeric
       WHERE p_id_imagenes_promo <> 'T' AND id_imagenes_promo = p_id_imagenes_promo::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_imagenes_promo_sts(p_id_imagenes_promo text, p_ip_usuarioregistro text, p_ip_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_imagenes_promo SET ip_usuarioregistro = p_ip_usuarioregistro, ip_status = p_ip_status::numeric
       WHERE p_id_imagenes_promo <> 'T' AND id_imagenes_promo = p_id_imagenes_promo::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;
