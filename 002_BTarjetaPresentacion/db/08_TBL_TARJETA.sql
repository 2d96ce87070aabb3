-- TBL_TARJETA and the procedures of C_TBL_TARJETA, plus C_TBL_TITULAR's SP_UPDATE_TITULAR, which also
-- changes the holder's cards. Every argument comes as text; 'T' in a GET matches any value.
CREATE TABLE tbl_tarjeta (
   id_tarjeta               integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   id_titular               integer NOT NULL REFERENCES tbl_titular,
   id_sucursal              varchar(3) NOT NULL,
   tar_mail                 varchar(80) NOT NULL,
   tar_codigo_tarjeta       varchar(50) NOT NULL,
   tar_codigo_qr            varchar(50),
   tar_mensaje_default_sms  varchar(150) NOT NULL,
   tar_mensaje_default_mail varchar(150) NOT NULL,
   tar_fecha_asignacion     integer NOT NULL,
   tar_fecha_baja           integer NOT NULL,
   ip_usuarioregistro       varchar(30) NOT NULL,
   ip_status                integer NOT NULL
);

CREATE FUNCTION sp_get_tbl_tarjeta(p_id_tarjeta text, p_id_titular text, p_id_sucursal text, p_tar_mail text,
   p_tar_codigo_tarjeta text, p_tar_mensaje_default_sms text, p_tar_mensaje_default_mail text,
   p_tar_fecha_asignacion text, p_ip_status text)
RETURNS TABLE (id_tarjeta integer, id_titular integer, id_sucursal varchar, tar_mail varchar, tar_codigo_tarjeta varchar,
   tar_codigo_qr varchar, tar_mensaje_default_sms varchar, tar_mensaje_default_mail varchar,
   tar_fecha_asignacion integer, tar_fecha_baja integer, ip_status integer) LANGUAGE sql AS $$
   SELECT c.id_tarjeta, c.id_titular, c.id_sucursal, c.tar_mail, c.tar_codigo_tarjeta, c.tar_codigo_qr,
          c.tar_mensaje_default_sms, c.tar_mensaje_default_mail, c.tar_fecha_asignacion, c.tar_fecha_baja, c.ip_status
     FROM tbl_tarjeta c
    WHERE (p_id_tarjeta = 'T' OR c.id_tarjeta = p_id_tarjeta::numeric)
      AND (p_id_titular = 'T' OR c.id_titular = p_id_titular::numeric)
      AND (p_id_sucursal = 'T' OR c.id_sucursal = p_id_sucursal)
      AND (p_tar_mail = 'T' OR c.tar_mail = p_tar_mail)
      AND (p_tar_codigo_tarjeta = 'T' OR c.tar_codigo_tarjeta = p_tar_codigo_tarjeta)
      AND (p_tar_mensaje_default_sms = 'T' OR c.tar_mensaje_default_sms = p_tar_mensaje_default_sms)
      AND (p_tar_mensaje_default_mail = 'T' OR c.tar_mensaje_default_mail = p_tar_mensaje_default_mail)
      AND (p_tar_fecha_asignacion = 'T' OR c.tar_fecha_asignacion = p_tar_fecha_asignacion::numeric)
      AND (p_ip_status = 'T' OR c.ip_status = p_ip_status::numeric)
    ORDER BY c.id_tarjeta
$$;

CREATE FUNCTION sp_set_insert_tbl_tarjeta(p_id_titular text, p_id_sucursal text, p_tar_mail text, p_tar_codigo_tarjeta text,
   p_tar_mensaje_default_sms text, p_tar_mensaje_default_mail text, p_tar_fecha_asignacion text, p_tar_fecha_baja text,
   p_ip_usuarioregistro text)
RETURNS TABLE (pou_id_tarjeta integer) LANGUAGE sql AS $$
   INSERT INTO tbl_tarjeta (id_titular, id_sucursal, tar_mail, tar_codigo_tarjeta, tar_mensaje_default_sms,
          tar_mensaje_default_mail, tar_fecha_asignacion, tar_fecha_baja, ip_usuarioregistro, ip_status)
   VALUES (p_id_titular::numeric, p_id_sucursal, p_tar_mail, p_tar_codigo_tarjeta, p_tar_mensaje_default_sms,
          p_tar_mensaje_default_mail, p_tar_fecha_asignacion::numeric, p_tar_fecha_baja::numeric, p_ip_usuarioregistro, 1)
   RETURNING id_tarjeta
$$;

CREATE FUNCTION sp_set_update_tbl_tarjeta(p_id_tarjeta text, p_id_titular text, p_id_sucursal text, p_tar_mail text,
   p_tar_codigo_tarjeta text, p_tar_mensaje_default_sms text, p_tar_mensaje_default_mail text,
   p_tar_fecha_asignacion text, p_tar_fecha_baja text, p_ip_usuarioregistro text, p_ip_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_tarjeta SET id_titular = p_id_titular::numeric, id_sucursal = p_id_sucursal, tar_mail = p_tar_mail,
             tar_codigo_tarjeta = p_tar_codigo_tarjeta, tar_mensaje_default_sms = p_tar_mensaje_default_sms,
             tar_mensaje_default_mail = p_tar_mensaje_default_mail, tar_fecha_asignacion = p_tar_fecha_asignacion::numeric,
             tar_fecha_baja = p_tar_fecha_baja::numeric, ip_usuarioregistro = p_ip_usuarioregistro,
             ip_status = p_ip_status::numeric
       WHERE p_id_tarjeta <> 'T' AND id_tarjeta = p_id_tarjeta::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_tarjeta_sts(p_id_tarjeta text, p_ip_usuarioregistro text, p_ip_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_tarjeta SET ip_usuarioregistro = p_ip_usuarioregistro, ip_status = p_ip_status::numeric
       WHERE p_id_tarjeta <> 'T' AND id_tarjeta = p_id_tarjeta::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

-- Sets the card code and its QR code.
CREATE FUNCTION sp_set_update_tbl_tarjeta_qr(p_id_tarjeta text, p_tar_codigo_tarjeta text, p_tar_codigo_qr text,
   p_ip_usuarioregistro text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_tarjeta SET tar_codigo_tarjeta = p_tar_codigo_tarjeta, tar_codigo_qr = p_tar_codigo_qr,
             ip_usuarioregistro = p_ip_usuarioregistro
       WHERE p_id_tarjeta <> 'T' AND id_tarjeta = p_id_tarjeta::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

-- The cards with their holder's data.
CREATE FUNCTION sp_get_datos_tarjeta(p_id_titular text, p_id_tarjeta text)
RETURNS TABLE (id_tarjeta integer, id_titular integer, id_sucursal varchar, tar_mail varchar, tar_codigo_tarjeta varchar,
   tar_codigo_qr varchar, tar_mensaje_default_sms varchar, tar_mensaje_default_mail varchar,
   tar_fecha_asignacion integer, tar_fecha_baja integer, ip_status integer, clave_titular integer, tit_nombre varchar,
   tit_apellido_paterno varchar, tit_apellido_materno varchar, tit_depto varchar, tit_puesto varchar,
   tit_telefono varchar, tit_mail varchar) LANGUAGE sql AS $$
   SELECT c.id_tarjeta, c.id_titular, c.id_sucursal, c.tar_mail, c.tar_codigo_tarjeta, c.tar_codigo_qr,
          c.tar_mensaje_default_sms, c.tar_mensaje_default_mail, c.tar_fecha_asignacion, c.tar_fecha_baja, c.ip_status,
          t.clave_titular, t.tit_nombre, t.tit_apellido_paterno, t.tit_apellido_materno, t.tit_depto, t.tit_puesto,
          t.tit_telefono, t.tit_mail
     FROM tbl_tarjeta c JOIN tbl_titular t ON t.id_titular = c.id_titular
    WHERE (p_id_titular = 'T' OR c.id_titular = p_id_titular::numeric)
      AND (p_id_tarjeta = 'T' OR c.id_tarjeta = p_id_tarjeta::numeric)
    ORDER BY c.id_tarjeta
$$;

-- Sets the one column named by p_campo (in any case) to p_valor_campo and records the user; an
-- unknown name, the key or the user column changes nothing and selects 0.
CREATE FUNCTION sp_set_update_campos_tbl_tarjeta(p_id_tarjeta text, p_campo text, p_valor_campo text,
   p_ip_usuarioregistro text)
RETURNS integer LANGUAGE plpgsql AS $$
DECLARE
   v_columna name;
   v_tipo    text;
   v_cambios integer;
BEGIN
   SELECT a.attname, format_type(a.atttypid, NULL) INTO v_columna, v_tipo FROM pg_attribute a
    WHERE a.attrelid = 'tbl_tarjeta'::regclass AND a.attnum > 0 AND NOT a.attisdropped
      AND a.attname = lower(p_campo) AND a.attname NOT IN ('id_tarjeta', 'ip_usuarioregistro');
   IF v_columna IS NULL OR p_id_tarjeta = 'T' THEN
      RETURN 0;
   END IF;
   EXECUTE format('UPDATE tbl_tarjeta SET %I = CAST($1 AS %s), ip_usuarioregistro = $2 WHERE id_tarjeta = $3::numeric',
                  v_columna, v_tipo)
      USING p_valor_campo, p_ip_usuarioregistro, p_id_tarjeta;
   GET DIAGNOSTICS v_cambios = ROW_COUNT;
   RETURN v_cambios;
END
$$;

-- Sets a holder's phone and mail and the default SMS and mail texts of all the holder's cards;
-- selects the holders changed.
CREATE FUNCTION sp_update_titular(p_id_titular text, p_tit_telefono text, p_tit_mail text, p_tar_mensaje_default_sms text,
   p_tar_mensaje_default_mail text)
RETURNS integer LANGUAGE sql AS $$
   WITH tarjetas AS (
      UPDATE tbl_tarjeta SET tar_mensaje_default_sms = p_tar_mensaje_default_sms,
             tar_mensaje_default_mail = p_tar_mensaje_default_mail
       WHERE p_id_titular <> 'T' AND id_titular = p_id_titular::numeric),
   cambio AS (
      UPDATE tbl_titular SET tit_telefono = p_tit_telefono, tit_mail = p_tit_mail
       WHERE p_id_titular <> 'T' AND id_titular = p_id_titular::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;
