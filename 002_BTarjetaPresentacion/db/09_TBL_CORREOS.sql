-- TBL_CORREOS, TBL_CORREOS_INMUEBLE, TBL_CORREOS_VEHICULO and the procedures of C_TBL_CORREOS. Every
-- argument comes as text; 'T' in a GET matches any value.
CREATE TABLE tbl_correos (
   id_correo        integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   id_tarjeta       integer NOT NULL REFERENCES tbl_tarjeta,
   id_tipo_producto integer NOT NULL,
   cr_nombre        varchar(50) NOT NULL,
   cr_apepat        varchar(100) NOT NULL,
   cr_telefono      varchar(10) NOT NULL,
   cr_mail          varchar(50) NOT NULL,
   cr_asunto        varchar(50) NOT NULL,
   id_mensaje       integer NOT NULL,
   cr_usuario       varchar(30) NOT NULL,
   cr_status        integer NOT NULL
);

CREATE TABLE tbl_correos_inmueble (
   id_correo_inmueble    integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   id_correo             integer NOT NULL REFERENCES tbl_correos,
   id_tipo_inmueble      integer NOT NULL,
   ci_entidad_federativa varchar(20) NOT NULL,
   ci_usuario            varchar(30) NOT NULL,
   ci_satus              integer NOT NULL
);

CREATE TABLE tbl_correos_vehiculo (
   id_correo_auto integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   id_correo      integer NOT NULL REFERENCES tbl_correos,
   id_marca       integer NOT NULL,
   id_modelo      integer NOT NULL,
   ca_usuario     varchar(30) NOT NULL,
   ca_status      integer NOT NULL
);

CREATE FUNCTION sp_get_tbl_correos(p_id_correo text, p_id_tarjeta text, p_id_tipo_producto text, p_cr_nombre text,
   p_cr_apepat text, p_cr_telefono text, p_cr_mail text, p_cr_asunto text, p_id_mensaje text, p_cr_status text)
RETURNS TABLE (id_correo integer, id_tarjeta integer, id_tipo_producto integer, cr_nombre varchar, cr_apepat varchar,
   cr_telefono varchar, cr_mail varchar, cr_asunto varchar, id_mensaje integer, cr_status integer) LANGUAGE sql AS $$
   SELECT c.id_correo, c.id_tarjeta, c.id_tipo_producto, c.cr_nombre, c.cr_apepat, c.cr_telefono, c.cr_mail, c.cr_asunto,
          c.id_mensaje, c.cr_status
     FROM tbl_correos c
    WHERE (p_id_correo = 'T' OR c.id_correo = p_id_correo::numeric)
      AND (p_id_tarjeta = 'T' OR c.id_tarjeta = p_id_tarjeta::numeric)
      AND (p_id_tipo_producto = 'T' OR c.id_tipo_producto = p_id_tipo_producto::numeric)
      AND (p_cr_nombre = 'T' OR c.cr_nombre = p_cr_nombre)
      AND (p_cr_apepat = 'T' OR c.cr_apepat = p_cr_apepat)
      AND (p_cr_telefono = 'T' OR c.cr_telefono = p_cr_telefono)
      AND (p_cr_mail = 'T' OR c.cr_mail = p_cr_mail)
      AND (p_cr_asunto = 'T' OR c.cr_asunto = p_cr_asunto)
      AND (p_id_mensaje = 'T' OR c.id_mensaje = p_id_mensaje::numeric)
      AND (p_cr_status = 'T' OR c.cr_status = p_cr_status::numeric)
    ORDER BY c.id_correo
$$;

CREATE FUNCTION sp_set_insert_tbl_correos(p_id_tarjeta text, p_id_tipo_producto text, p_cr_nombre text, p_cr_apepat text,
   p_cr_telefono text, p_cr_mail text, p_cr_asunto text, p_id_mensaje text, p_cr_usuario text)
RETURNS TABLE (pou_id_correo integer) LANGUAGE sql AS $$
   INSERT INTO tbl_correos (id_tarjeta, id_tipo_producto, cr_nombre, cr_apepat, cr_telefono, cr_mail, cr_asunto, id_mensaje,
          cr_usuario, cr_status)
   VALUES (p_id_tarjeta::numeric, p_id_tipo_producto::numeric, p_cr_nombre, p_cr_apepat, p_cr_telefono, p_cr_mail,
          p_cr_asunto, p_id_mensaje::numeric, p_cr_usuario, 1)
   RETURNING id_correo
$$;

CREATE FUNCTION sp_set_update_tbl_correos(p_id_correo text, p_id_tarjeta text, p_id_tipo_producto text, p_cr_nombre text,
   p_cr_apepat text, p_cr_telefono text, p_cr_mail text, p_cr_asunto text, p_id_mensaje text, p_cr_usuario text,
   p_cr_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_correos SET id_tarjeta = p_id_tarjeta::numeric, id_tipo_producto = p_id_tipo_producto::numeric,
             cr_nombre = p_cr_nombre, cr_apepat = p_cr_apepat, cr_telefono = p_cr_telefono, cr_mail = p_cr_mail,
             cr_asunto = p_cr_asunto, id_mensaje = p_id_mensaje::numeric, cr_usuario = p_cr_usuario,
             cr_status = p_cr_status::numeric
       WHERE p_id_correo <> 'T' AND id_correo = p_id_correo::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_correos_sts(p_id_correo text, p_cr_usuario text, p_cr_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_correos SET cr_usuario = p_cr_usuario, cr_status = p_cr_status::numeric
       WHERE p_id_correo <> 'T' AND id_correo = p_id_correo::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_get_tbl_correos_inmueble(p_id_correo_inmueble text, p_id_correo text, p_id_tipo_inmueble text,
   p_ci_entidad_federativa text, p_ci_satus text)
RETURNS TABLE (id_correo_inmueble integer, id_correo integer, id_tipo_inmueble integer, ci_entidad_federativa varchar,
   ci_satus integer) LANGUAGE sql AS $$
   SELECT i.id_correo_inmueble, i.id_correo, i.id_tipo_inmueble, i.ci_entidad_federativa, i.ci_satus
     FROM tbl_correos_inmueble i
    WHERE (p_id_correo_inmueble = 'T' OR i.id_correo_inmueble = p_id_correo_inmueble::numeric)
      AND (p_id_correo = 'T' OR i.id_correo = p_id_correo::numeric)
      AND (p_id_tipo_inmueble = 'T' OR i.id_tipo_inmueble = p_id_tipo_inmueble::numeric)
      AND (p_ci_entidad_federativa = 'T' OR i.ci_entidad_federativa = p_ci_entidad_federativa)
      AND (p_ci_satus = 'T' OR i.ci_satus = p_ci_satus::numeric)
    ORDER BY i.id_correo_inmueble
$$;

CREATE FUNCTION sp_set_insert_tbl_correos_inmueble(p_id_correo text, p_id_tipo_inmueble text, p_ci_entidad_federativa text,
   p_ci_usuario text)
RETURNS TABLE (pou_id_correo_inmueble integer) LANGUAGE sql AS $$
   INSERT INTO tbl_correos_inmueble (id_correo, id_tipo_inmueble, ci_entidad_federativa, ci_usuario, ci_satus)
   VALUES (p_id_correo::numeric, p_id_tipo_inmueble::numeric, p_ci_entidad_federativa, p_ci_usuario, 1)
   RETURNING id_correo_inmueble
$$;

CREATE FUNCTION sp_set_update_tbl_correos_inmueble(p_id_correo_inmueble text, p_id_correo text, p_id_tipo_inmueble text,
   p_ci_entidad_federativa text, p_ci_usuario text, p_ci_satus text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_correos_inmueble SET id_correo = p_id_correo::numeric, id_tipo_inmueble = p_id_tipo_inmueble::numeric,
             ci_entidad_federativa = p_ci_entidad_federativa, ci_usuario = p_ci_usuario, ci_satus = p_ci_satus::numeric
       WHERE p_id_correo_inmueble <> 'T' AND id_correo_inmueble = p_id_correo_inmueble::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_correos_inmueble_sts(p_id_correo_inmueble text, p_ci_usuario text, p_ci_satus text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_correos_inmueble SET ci_usuario = p_ci_usuario, ci_satus = p_ci_satus::numeric
       WHERE p_id_correo_inmueble <> 'T' AND id_correo_inmueble = p_id_correo_inmueble::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_get_tbl_correos_vehiculo(p_id_correo_auto text, p_id_correo text, p_id_marca text, p_id_modelo text,
   p_ca_status text)
RETURNS TABLE (id_correo_auto integer, id_correo integer, id_marca integer, id_modelo integer, ca_status integer)
LANGUAGE sql AS $$
   SELECT v.id_correo_auto, v.id_correo, v.id_marca, v.id_modelo, v.ca_status
     FROM tbl_correos_vehiculo v
    WHERE (p_id_correo_auto = 'T' OR v.id_correo_auto = p_id_correo_auto::numeric)
      AND (p_id_correo = 'T' OR v.id_correo = p_id_correo::numeric)
      AND (p_id_marca = 'T' OR v.id_marca = p_id_marca::numeric)
      AND (p_id_modelo = 'T' OR v.id_modelo = p_id_modelo::numeric)
      AND (p_ca_status = 'T' OR v.ca_status = p_ca_status::numeric)
    ORDER BY v.id_correo_auto
$$;

CREATE FUNCTION sp_set_insert_tbl_correos_vehiculo(p_id_correo text, p_id_marca text, p_id_modelo text, p_ca_usuario text)
RETURNS TABLE (pou_id_correo_auto integer) LANGUAGE sql AS $$
   INSERT INTO tbl_correos_vehiculo (id_correo, id_marca, id_modelo, ca_usuario, ca_status)
   VALUES (p_id_correo::numeric, p_id_marca::numeric, p_id_modelo::numeric, p_ca_usuario, 1)
   RETURNING id_correo_auto
$$;

CREATE FUNCTION sp_set_update_tbl_correos_vehiculo(p_id_correo_auto text, p_id_correo text, p_id_marca text,
   p_id_modelo text, p_ca_usuario text, p_ca_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_correos_vehiculo SET id_correo = p_id_correo::numeric, id_marca = p_id_marca::numeric,
             id_modelo = p_id_modelo::numeric, ca_usuario = p_ca_usuario, ca_status = p_ca_status::numeric
       WHERE p_id_correo_auto <> 'T' AND id_correo_auto = p_id_correo_auto::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_correos_vehiculo_sts(p_id_correo_auto text, p_ca_usuario text, p_ca_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_correos_vehiculo SET ca_usuario = p_ca_usuario, ca_status = p_ca_status::numeric
       WHERE p_id_correo_auto <> 'T' AND id_correo_auto = p_id_correo_auto::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;
