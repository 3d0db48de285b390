-- The patient-list restriction of an EHR user at a practice, as the portal services read it on sign-in
-- (011's NextMDServices: procedure ngweb_get_userpat_pref, outputs the count of restricted patients and
-- the list type). No source gives where the EHR keeps the restriction lists: every user is unrestricted
-- (count 0, type NA).
DROP FUNCTION IF EXISTS ngweb_get_userpat_pref(varchar, varchar, integer, integer, varchar);
CREATE OR REPLACE FUNCTION ngweb_get_userpat_pref(pi_enterpriseid varchar, pi_practiceid varchar, pi_userid integer,
    OUT po_count integer, OUT po_listtype varchar)
LANGUAGE sql AS 'SELECT 0, ''NA''::varchar';
