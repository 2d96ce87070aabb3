-- TBL_VIDEO_INTRO and the procedures of C_TBL_VIDEO_INTRO. Every argument comes as text; 'T' in a
-- GET matches any value.
CREATE TABLE tbl_video_intro (
   id_video_intro      integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
   cve_division        varchar(3) NOT NULL REFERENCES tbl_divisiones (cve_division),
   vid_url_video       varchar(300) NOT NULL,
   vid_usuarioregistro varchar(30) NOT NULL,
   vid_status          integer NOT NULL
);

CREATE FUNCTION sp_get_tbl_video_intro(p_id_video_intro text, p_cve_division text, p_vid_url_video text, p_vid_status text)
RETURNS TABLE (id_video_intro integer, cve_division varchar, vid_url_video varchar, vid_status integer) LANGUAGE sql AS $$
   SELECT v.id_video_intro, v.cve_division, v.vid_url_video, v.vid_status FROM tbl_video_intro v
    WHERE (p_id_video_intro = 'T' OR v.id_video_intro = p_id_video_intro::numeric)
      AND (p_cve_division = 'T' OR v.cve_division = p_cve_division)
      AND (p_vid_url_video = 'T' OR v.vid_url_video = p_vid_url_video)
      AND (p_vid_status = 'T' OR v.vid_status = p_vid_status::numeric)
    ORDER BY v.id_video_intro
$$;

CREATE FUNCTION sp_set_insert_tbl_video_intro(p_cve_division text, p_vid_url_video text, p_vid_usuarioregistro text)
RETURNS TABLE (pou_id_video_intro integer) LANGUAGE sql AS $$
   INSERT INTO tbl_video_intro (cve_division, vid_url_video, vid_usuarioregistro, vid_status)
   VALUES (p_cve_division, p_vid_url_video, p_vid_usuarioregistro, 1)
   RETURNING id_video_intro
$$;

CREATE FUNCTION sp_set_update_tbl_video_intro(p_id_video_intro text, p_cve_division text, p_vid_url_video text, p_vid_usuarioregistro text, p_vid_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_video_intro SET cve_division = p_cve_division, vid_url_video = p_vid_url_video,
             vid_usuarioregistro = p_vid_usuarioregistro, vid_status = p_vid_status::numeric
       WHERE p_id_video_intro <> 'T' AND id_video_intro = p_id_video_intro::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;

CREATE FUNCTION sp_set_update_tbl_video_intro_sts(p_id_video_intro text, p_vid_usuarioregistro text, p_vid_status text)
RETURNS integer LANGUAGE sql AS $$
   WITH cambio AS (
      UPDATE tbl_video_intro SET vid_usuarioregistro = p_vid_usuarioregistro, vid_status = p_vid_status::numeric
       WHERE p_id_video_intro <> 'T' AND id_video_intro = p_id_video_intro::numeric
      RETURNING 1)
   SELECT count(*)::integer FROM cambio
$$;
