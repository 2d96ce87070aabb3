-- TBL_COMPANIAS and the procedures of C_TBL_COMPANIAS (002). A company code is unique within its
-- division; that pair is what branches and images refer to. 'T' in a GET matches any value.
CREATE TABLE tbl_companias (
   id_compania           integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   cve_division          varchar(3) NOT NULL REFERENCES tbl_divisiones (cve_division),
   cve_compania          integer NOT NULL,
   cmp_descrip_compania  varchar(50) NOT NULL,
   cmp_logo              varchar(50) NOT NULL,
   cmp_url_facebook      varchar(50) NOT NULL,
   cmp_url_twitter       varchar(50) NOT NULL,
   cmp_url_sitio_oficial varchar(50) NOT NULL,
   cmp_nombre_admin      varchar(30) NOT NULL,
   cmp_amaterno_admin    varchar(30) NOT NULL,
   cmp_apaterno_admin    varchar(30) NOT NULL,
   cmp_correo_admin      varchar(50) NOT NULL,
   cmp_usuarioregistro   varchar(30) NOT NULL,
   cmp_status            integer NOT NULL,
   UNIQUE (cve_division, cve_compania)
);

CREATE FUNCTION sp_get_tbl_companias(p_id_compania text, p_cve_division text, p_cve_compania text, p_cmp_descrip_compania text,
   p_cmp_logo text, p_cmp_url_facebook text, p_cmp_url_twitter text, p_cmp_url_sitio_oficial text, p_cmp_nombre_admin text,
   p_cmp_amaterno_admin text, p_cmp_apaterno_admin text, p_cmp_correo_admin text, p_cmp_status text)
RETURNS TABLE (id_compania integer, cve_division varchar, cve_compania integer, cmp_descrip_compania varchar, cmp_logo varchar,
   cmp_url_facebook varchar, cmp_url_twitter varchar, cmp_url_sitio_oficial varchar, cmp_nombre_admin varchar,
   cmp_amaterno_admin varchar, cmp_apaterno_admin varchar, cmp_correo_admin varchar, cmp_status integer) LANGUAGE sql AS $$
   SELECT c.id_compania, c.cve_division, c.cve_compania, c.cmp_descrip_compania, c.cmp_logo, c.cmp_url_facebook,
          c.cmp_url_twitter, c.cmp_url_sitio_oficial, c.cmp_nombre_admin, c.cmp_amaterno_admin, c.cmp_apaterno_admin,
          c.cmp_correo_admin, c.cmp_status
     FROM tbl_companias c
    WHERE (p_id_compania = 'T' OR c.id_compania = p_id_compania::numeric)
      AND (p_cve_division = 'T' OR c.cve_division = p_cve_division)
      AND (p_cve_compania = 'T' OR c.cve_compania = p_cve_compania::numeric)
      AND (p_cmp_descrip_compania = 'T' OR c.cmp_descrip_compania = p_cmp_descrip_compania)
      AND (p_cmp_logo = 'T' OR c.cmp_logo = p_cmp_logo)
      AND (p_cmp_url_facebook = 'T' OR c.cmp_url_facebook = p_cmp_url_facebook)
      AND (p_cmp_url_twitter = 'T' OR c.cmp_url_twitter = p_cmp_url_twitter)
      AND (p_cmp_url_sitio_oficial = 'T' OR c.cmp_url_sitio_oficial = p_cmp_url_sitio_oficial)
      AND (p_cmp_nombre_admin = 'T' OR c.cmp_nombre_admin = p_cmp_nombre_admin)
      AND (p_cmp_amaterno_admin = 'T' OR c.cmp_amaterno_admin = p_cmp_amaterno_admin)
      AND (p_cmp_apaterno_admin = 'T' OR c.cmp_apaterno_admin = p_cmp_apaterno_admin)
      AND (p_cmp_correo_admin = 'T' OR c.cmp_correo_admin = p_cmp_correo_admin)
      AND (p_cmp_status = 'T' OR c.cmp_status = p_cmp_status::numeric)
    ORDER BY c.id_compania
$$;

CREATE FUNCTION sp_set_insert_tbl_companias(p_cve_division text, p_cve_compania text, p_cmp_descrip_compania text, p_cmp_logo text,
   p_cmp_url_facebook text, p_cmp_url_twitter text, p_cmp_url_sitio_oficial text, p_cmp_nombre_admin text,
   p_cmp_amaterno_admin text, p_cmp_apaterno_admin text, p_cmp_correo_admin text, p_cmp_usuarioregistro text)
RETURNS TABLE (pou_id_compania integer) LANGUAGE sql AS $$
   INSERT INTO tbl_companias (cve_division, cve_compania, cmp_descrip_compania, cmp_logo, cmp_url_facebook, cmp_url_twitter,
          cmp_url_sitio_oficial, cmp_nombre_admin, cmp_amaterno_admin, cmp_apaterno_admin, cmp_correo_admin,
          cmp_usuarioregistro, cmp_status)
   VALUES (p_cve_division, p_cve_compania::numeric, p_cmp_descrip_compania, p_cmp_logo, p_cmp_url_facebook, p_cmp_url_twitter,
          p_cmp_url_sitio_oficial, p_cmp_nombre_admin, p_cmp_amaterno_admin, p_cmp_apaterno_admin, p_cmp_correo_admin,
          p_cmp_usuarioregistro, 1)
   RETURNING id_compania
$$;

CREATE FUNCTION sp_set_update_tbl_companias(p_id_compania text, p_cve_division text, p_cve_compania text, p_cmp_descrip_compania text,
   p_cmp_logo text, p_cmp_url_facebook text, p_cmp_url_twitter text, p_cmp_url_sitio_oficial text, p_cmp_nombre_admin text,
   p_cmp_amaterno_admin text, p_cmp_apaterno_admin text, p_cmp_correo_admin text, p_cmp_usuarioregistro text, p_cmp_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_companias SET cve_division = p_cve_division, cve_compania = p_cve_compania::numeric,
             cmp_descrip_compania = p_cmp_descrip_compania, cmp_logo = p_cmp_logo, cmp_url_facebook = p_cmp_url_facebook,
             cmp_url_twitter = p_cmp_url_twitter, cmp_url_sitio_oficial = p_cmp_url_sitio_oficial,
             cmp_nombre_admin = p_cmp_nombre_admin, cmp_amaterno_admin = p_cmp_amaterno_admin,
             cmp_apaterno_admin = p_cmp_apaterno_admin, cmp_correo_admin = p_cmp_correo_admin,
             cmp_usuarioregistro = p_cmp_usuarioregistro, cmp_status = p_cmp_status::numeric
       WHERE p_id_compania <> 'T' AND id_compania = p_id_compania::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_companias_sts(p_id_compania text, p_cmp_usuarioregistro text, p_cmp_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_companias SET cmp_usuarioregistro = p_cmp_usuarioregistro, cmp_status = p_cmp_status::numeric
       WHERE p_id_compania <> 'T' AND id_compania = p_id_compania::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;
