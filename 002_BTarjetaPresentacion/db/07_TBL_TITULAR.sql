-- TBL_TITULAR and the procedures of C_TBL_TITULAR (SP_UPDATE_TITULAR, which also changes the cards,
-- is in 08_TBL_TARJETA.sql). Every argument comes as text; 'T' in a GET matches any value.
CREATE TABLE tbl_titular (
   id_titular              integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   clave_titular           integer NOT NULL,
   id_tipo_nomina          integer NOT NULL,
   tit_tipo_nomina         varchar(50) NOT NULL,
   tit_cvl_compania_nomina integer NOT NULL,
   tit_depto               varchar(50) NOT NULL,
   tit_puesto              varchar(50) NOT NULL,
   tit_nombre              varchar(50) NOT NULL,
   tit_apellido_paterno    varchar(50) NOT NULL,
   tit_apellido_materno    varchar(50) NOT NULL,
   tit_telefono            varchar(10) NOT NULL,
   tit_mail                varchar(80) NOT NULL,
   tit_tipo_origen         varchar(5) NOT NULL,
   id_titular_transferir   integer NOT NULL,
   ip_usuarioregistro      varchar(30) NOT NULL,
   ip_status               integer NOT NULL
);

CREATE FUNCTION sp_get_tbl_titular(p_id_titular text, p_clave_titular text, p_id_tipo_nomina text, p_tit_tipo_nomina text,
   p_tit_depto text, p_tit_puesto text, p_tit_nombre text, p_tit_apellido_paterno text, p_tit_apellido_materno text,
   p_tit_telefono text, p_tit_mail text, p_tit_tipo_origen text, p_id_titular_transferir text, p_ip_status text,
   p_ip_cvl_compania_nomina text)
RETURNS TABLE (id_titular integer, clave_titular integer, id_tipo_nomina integer, tit_tipo_nomina varchar,
   tit_cvl_compania_nomina integer, tit_depto varchar, tit_puesto varchar, tit_nombre varchar, tit_apellido_paterno varchar,
   tit_apellido_materno varchar, tit_telefono varchar, tit_mail varchar, tit_tipo_origen varchar,
   id_titular_transferir integer, ip_status integer) LANGUAGE sql AS $$
   SELECT t.id_titular, t.clave_titular, t.id_tipo_nomina, t.tit_tipo_nomina, t.tit_cvl_compania_nomina, t.tit_depto,
          t.tit_puesto, t.tit_nombre, t.tit_apellido_paterno, t.tit_apellido_materno, t.tit_telefono, t.tit_mail,
          t.tit_tipo_origen, t.id_titular_transferir, t.ip_status
     FROM tbl_titular t
    WHERE (p_id_titular = 'T' OR t.id_titular = p_id_titular::numeric)
      AND (p_clave_titular = 'T' OR t.clave_titular = p_clave_titular::numeric)
      AND (p_id_tipo_nomina = 'T' OR t.id_tipo_nomina = p_id_tipo_nomina::numeric)
      AND (p_tit_tipo_nomina = 'T' OR t.tit_tipo_nomina = p_tit_tipo_nomina)
      AND (p_tit_depto = 'T' OR t.tit_depto = p_tit_depto)
      AND (p_tit_puesto = 'T' OR t.tit_puesto = p_tit_puesto)
      AND (p_tit_nombre = 'T' OR t.tit_nombre = p_tit_nombre)
      AND (p_tit_apellido_paterno = 'T' OR t.tit_apellido_paterno = p_tit_apellido_paterno)
      AND (p_tit_apellido_materno = 'T' OR t.tit_apellido_materno = p_tit_apellido_materno)
      AND (p_tit_telefono = 'T' OR t.tit_telefono = p_tit_telefono)
      AND (p_tit_mail = 'T' OR t.tit_mail = p_tit_mail)
      AND (p_tit_tipo_origen = 'T' OR t.tit_tipo_origen = p_tit_tipo_origen)
      AND (p_id_titular_transferir = 'T' OR t.id_titular_transferir = p_id_titular_transferir::numeric)
      AND (p_ip_status = 'T' OR t.ip_status = p_ip_status::numeric)
      AND (p_ip_cvl_compania_nomina = 'T' OR t.tit_cvl_compania_nomina = p_ip_cvl_compania_nomina::numeric)
    ORDER BY t.id_titular
$$;

CREATE FUNCTION sp_set_insert_tbl_titular(p_clave_titular text, p_id_tipo_nomina text, p_tit_tipo_nomina text,
   p_tit_cvl_compania_nomina text, p_tit_depto text, p_tit_puesto text, p_tit_nombre text, p_tit_apellido_paterno text,
   p_tit_apellido_materno text, p_tit_telefono text, p_tit_mail text, p_tit_tipo_origen text,
   p_id_titular_transferir text, p_ip_usuarioregistro text)
RETURNS TABLE (pou_id_titular integer) LANGUAGE sql AS $$
   INSERT INTO tbl_titular (clave_titular, id_tipo_nomina, tit_tipo_nomina, tit_cvl_compania_nomina, tit_depto, tit_puesto,
          tit_nombre, tit_apellido_paterno, tit_apellido_materno, tit_telefono, tit_mail, tit_tipo_origen,
          id_titular_transferir, ip_usuarioregistro, ip_status)
   VALUES (p_clave_titular::numeric, p_id_tipo_nomina::numeric, p_tit_tipo_nomina, p_tit_cvl_compania_nomina::numeric,
          p_tit_depto, p_tit_puesto, p_tit_nombre, p_tit_apellido_paterno, p_tit_apellido_materno, p_tit_telefono,
          p_tit_mail, p_tit_tipo_origen, p_id_titular_transferir::numeric, p_ip_usuarioregistro, 1)
   RETURNING id_titular
$$;

CREATE FUNCTION sp_set_update_tbl_titular(p_id_titular text, p_clave_titular text, p_id_tipo_nomina text, p_tit_tipo_nomina text,
   p_tit_depto text, p_tit_puesto text, p_tit_nombre text, p_tit_apellido_paterno text, p_tit_apellido_materno text,
   p_tit_telefono text, p_tit_mail text, p_tit_tipo_origen text, p_id_titular_transferir text,
   p_ip_usuarioregistro text, p_ip_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_titular SET clave_titular = p_clave_titular::numeric, id_tipo_nomina = p_id_tipo_nomina::numeric,
             tit_tipo_nomina = p_tit_tipo_nomina, tit_depto = p_tit_depto, tit_puesto = p_tit_puesto,
             tit_nombre = p_tit_nombre, tit_apellido_paterno = p_tit_apellido_paterno,
             tit_apellido_materno = p_tit_apellido_materno, tit_telefono = p_tit_telefono, tit_mail = p_tit_mail,
             tit_tipo_origen = p_tit_tipo_origen, id_titular_transferir = p_id_titular_transferir::numeric,
             ip_usuarioregistro = p_ip_usuarioregistro, ip_status = p_ip_status::numeric
       WHERE p_id_titular <> 'T' AND id_titular = p_id_titular::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_titular_sts(p_id_titular text, p_ip_usuarioregistro text, p_ip_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_titular SET ip_usuarioregistro = p_ip_usuarioregistro, ip_status = p_ip_status::numeric
       WHERE p_id_titular <> 'T' AND id_titular = p_id_titular::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;
