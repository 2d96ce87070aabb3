-- TBL_SUCURSALES and the procedures of C_TBL_SUCURSALES. A branch belongs to a company of a
-- division (the pair CVE_DIVISION, CVE_COMPANIA). 'T' in a GET matches any value.
CREATE TABLE tbl_sucursales (
   id_sucursal          integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   cve_division         varchar(3) NOT NULL REFERENCES tbl_divisiones (cve_division),
   cve_compania         integer NOT NULL,
   cve_sucursal         integer NOT NULL,
   suc_descrip_sucursal varchar(50) NOT NULL,
   suc_calle_no         varchar(100) NOT NULL,
   suc_colonia          varchar(100) NOT NULL,
   suc_delegacion_mpio  varchar(100) NOT NULL,
   suc_ciudad           varchar(100) NOT NULL,
   suc_estado           varchar(100) NOT NULL,
   suc_url_google_maps  varchar(500) NOT NULL,
   suc_usuarioregistro  varchar(30) NOT NULL,
   suc_status           integer NOT NULL,
   FOREIGN KEY (cve_division, cve_compania) REFERENCES tbl_companias (cve_division, cve_compania)
);

CREATE FUNCTION sp_get_tbl_sucursales(p_id_sucursal text, p_cve_division text, p_cve_compania text, p_cve_sucursal text,
   p_suc_descrip_sucursal text, p_suc_calle_no text, p_suc_colonia text, p_suc_delegacion_mpio text, p_suc_ciudad text,
   p_suc_estado text, p_suc_url_google_maps text, p_suc_status text)
RETURNS TABLE (id_sucursal integer, cve_division varchar, cve_compania integer, cve_sucursal integer, suc_descrip_sucursal varchar,
   suc_calle_no varchar, suc_colonia varchar, suc_delegacion_mpio varchar, suc_ciudad varchar, suc_estado varchar,
   suc_url_google_maps varchar, suc_status integer) LANGUAGE sql AS $$
   SELECT s.id_sucursal, s.cve_division, s.cve_compania, s.cve_sucursal, s.suc_descrip_sucursal, s.suc_calle_no, s.suc_colonia,
          s.suc_delegacion_mpio, s.suc_ciudad, s.suc_estado, s.suc_url_google_maps, s.suc_status
     FROM tbl_sucursales s
    WHERE (p_id_sucursal = 'T' OR s.id_sucursal = p_id_sucursal::numeric)
      AND (p_cve_division = 'T' OR s.cve_division = p_cve_division)
      AND (p_cve_compania = 'T' OR s.cve_compania = p_cve_compania::numeric)
      AND (p_cve_sucursal = 'T' OR s.cve_sucursal = p_cve_sucursal::numeric)
      AND (p_suc_descrip_sucursal = 'T' OR s.suc_descrip_sucursal = p_suc_descrip_sucursal)
      AND (p_suc_calle_no = 'T' OR s.suc_calle_no = p_suc_calle_no)
      AND (p_suc_colonia = 'T' OR s.suc_colonia = p_suc_colonia)
      AND (p_suc_delegacion_mpio = 'T' OR s.suc_delegacion_mpio = p_suc_delegacion_mpio)
      AND (p_suc_ciudad = 'T' OR s.suc_ciudad = p_suc_ciudad)
      AND (p_suc_estado = 'T' OR s.suc_estado = p_suc_estado)
      AND (p_suc_url_google_maps = 'T' OR s.suc_url_google_maps = p_suc_url_google_maps)
      AND (p_suc_status = 'T' OR s.suc_status = p_suc_status::numeric)
    ORDER BY s.id_sucursal
$$;

CREATE FUNCTION sp_set_insert_tbl_sucursales(p_cve_division text, p_cve_compania text, p_cve_sucursal text, p_suc_descrip_sucursal text,
   p_suc_calle_no text, p_suc_colonia text, p_suc_delegacion_mpio text, p_suc_ciudad text, p_suc_estado text,
   p_suc_url_google_maps text, p_suc_usuarioregistro text)
RETURNS TABLE (pou_id_sucursal integer) LANGUAGE sql AS $$
   INSERT INTO tbl_sucursales (cve_division, cve_compania, cve_sucursal, suc_descrip_sucursal, suc_calle_no, suc_colonia,
          suc_delegacion_mpio, suc_ciudad, suc_estado, suc_url_google_maps, suc_usuarioregistro, suc_status)
   VALUES (p_cve_division, p_cve_compania::numeric, p_cve_sucursal::numeric, p_suc_descrip_sucursal, p_suc_calle_no, p_suc_colonia,
          p_suc_delegacion_mpio, p_suc_ciudad, p_suc_estado, p_suc_url_google_maps, p_suc_usuarioregistro, 1)
   RETURNING id_sucursal
$$;

CREATE FUNCTION sp_set_update_tbl_sucursales(p_id_sucursal text, p_cve_division text, p_cve_compania text, p_cve_sucursal text,
   p_suc_descrip_sucursal text, p_suc_calle_no text, p_suc_colonia text, p_suc_delegacion_mpio text, p_suc_ciudad text,
   p_suc_estado text, p_suc_url_google_maps text, p_suc_usuarioregistro text, p_suc_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_sucursales SET cve_division = p_cve_division, cve_compania = p_cve_compania::numeric,
             cve_sucursal = p_cve_sucursal::numeric, suc_descrip_sucursal = p_suc_descrip_sucursal, suc_calle_no = p_suc_calle_no,
             suc_colonia = p_suc_colonia, suc_delegacion_mpio = p_suc_delegacion_mpio, suc_ciudad = p_suc_ciudad,
             suc_estado = p_suc_estado, suc_url_google_maps = p_suc_url_google_maps,
             suc_usuarioregistro = p_suc_usuarioregistro, suc_status = p_suc_status::numeric
       WHERE p_id_sucursal <> 'T' AND id_sucursal = p_id_sucursal::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_sucursales_sts(p_id_sucursal text, p_suc_usuarioregistro text, p_suc_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_sucursales SET suc_usuarioregistro = p_suc_usuarioregistro, suc_status = p_suc_status::numeric
       WHERE p_id_sucursal <> 'T' AND id_sucursal = p_id_sucursal::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

-- Changes only the map link of the branch with the given id; the other arguments are received
-- but leave the row as it is.
CREATE FUNCTION sp_set_update_tbl_sucursales_urlgoogle(p_id_sucursal text, p_cve_division text, p_cve_compania text,
   p_cve_sucursal text, p_suc_url_google_maps text, p_suc_usuarioregistro text, p_suc_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_sucursales SET suc_url_google_maps = p_suc_url_google_maps
       WHERE p_id_sucursal <> 'T' AND id_sucursal = p_id_sucursal::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;
