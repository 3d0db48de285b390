-- The image system's setup (166): document types (doc_type_mstr, made by db/440, with the columns the setup reads),
-- each security group's rights on a type (security_dynamic), storage locations, and the procedures the setup
-- calls, in their plainest form: a new GUID; a type saved by its GUID (its number the next free one); the types
-- listed with the signed-on user's rights on each (all rights in the administrator's mode); a location saved by
-- its GUID.
CREATE TABLE IF NOT EXISTS doc_type_mstr (
    doc_type_id      varchar(36) NOT NULL,
    description      varchar(100),
    delete_ind       char(1) DEFAULT 'N'
);
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS workflow_ind char(1) DEFAULT 'N';
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS doc_type_nbr integer;
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS sig_reqd_ind char(1) DEFAULT 'N';
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS eob_doc_type_ind char(1) DEFAULT 'N';
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS task_subject varchar(80);
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS task_description varchar(255);
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS create_workflow_task_ind char(1) DEFAULT 'N';
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS suppress_workflow_ind char(1) DEFAULT 'N';
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS user_id integer DEFAULT 0;
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS group_id varchar(36);
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS ocr_ind char(1) DEFAULT 'N';
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS claim_print_ind char(1) DEFAULT 'N';
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS template_name varchar(100);
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS emr_date_field varchar(100);
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS portal_ind char(1) DEFAULT 'N';
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS dup_chk_ind char(1) DEFAULT 'N';
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS modified_by varchar(30);
ALTER TABLE doc_type_mstr ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;

CREATE TABLE IF NOT EXISTS security_dynamic (
    security_id      varchar(36),
    group_id         integer,
    doc_type_id      varchar(36),
    perm_value       integer,
    created_by       integer,
    create_timestamp timestamp,
    modified_by      integer,
    modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS storage (
    storage_id       varchar(36) NOT NULL,
    group_id         varchar(36),
    storage_type     varchar(20),
    description      varchar(255),
    delete_ind       char(1) DEFAULT 'N',
    connection_info  varchar(255)
);

CREATE OR REPLACE FUNCTION ng_get_guid() RETURNS TABLE (guid varchar) AS $$
    SELECT upper(gen_random_uuid()::text)::varchar
$$ LANGUAGE sql;

CREATE OR REPLACE FUNCTION ng_save_doc_types(p_description varchar, p_hidden varchar, p_workflow varchar, p_guid varchar,
    p_user varchar) RETURNS void AS $$
BEGIN
    UPDATE doc_type_mstr SET description = p_description, delete_ind = p_hidden, workflow_ind = p_workflow,
        modified_by = p_user, modify_timestamp = now()
    WHERE doc_type_id = p_guid;
    IF NOT FOUND THEN
        INSERT INTO doc_type_mstr (doc_type_id, description, delete_ind, workflow_ind, doc_type_nbr, modified_by, modify_timestamp)
        VALUES (p_guid, p_description, p_hidden, p_workflow, (SELECT coalesce(max(doc_type_nbr), 0) + 1 FROM doc_type_mstr),
            p_user, now());
    END IF;
END
$$ LANGUAGE plpgsql;

CREATE OR REPLACE FUNCTION ng_get_document_types(user_id integer, enterprise_id varchar, practice_id varchar, mode integer)
    RETURNS TABLE (doc_type_id varchar, description varchar, delete_ind char(1), workflow_ind char(1), doc_type_nbr integer,
        sig_reqd_ind char(1), eob_doc_type_ind char(1), task_subject varchar, task_description varchar,
        create_workflow_task_ind char(1), suppress_workflow_ind char(1), user_id integer, group_id varchar, ocr_ind char(1),
        claim_print_ind char(1), template_name varchar, emr_date_field varchar, portal_ind char(1), dup_chk_ind char(1),
        perm_value integer) AS $$
    SELECT d.doc_type_id, d.description, d.delete_ind, d.workflow_ind, coalesce(d.doc_type_nbr, 0), d.sig_reqd_ind,
        d.eob_doc_type_ind, d.task_subject, d.task_description, d.create_workflow_task_ind, d.suppress_workflow_ind,
        coalesce(d.user_id, 0), d.group_id, d.ocr_ind, d.claim_print_ind, d.template_name, d.emr_date_field, d.portal_ind,
        d.dup_chk_ind,
        CASE WHEN ng_get_document_types.mode = 1 THEN 31 ELSE
            (SELECT coalesce(bit_or(sd.perm_value), 0) FROM security_dynamic sd JOIN user_group_xref ug ON ug.group_id = sd.group_id
             WHERE ug.user_id = ng_get_document_types.user_id AND sd.doc_type_id = d.doc_type_id) END
    FROM doc_type_mstr d
    ORDER BY d.description
$$ LANGUAGE sql;

CREATE OR REPLACE FUNCTION ng_save_storage_locations(p_group_id varchar, p_storage_type varchar, p_description varchar,
    p_hidden varchar, p_guid varchar) RETURNS void AS $$
BEGIN
    UPDATE storage SET group_id = p_group_id, storage_type = p_storage_type, description = p_description, delete_ind = p_hidden
    WHERE storage_id = p_guid;
    IF NOT FOUND THEN
        INSERT INTO storage (storage_id, group_id, storage_type, description, delete_ind)
        VALUES (p_guid, p_group_id, p_storage_type, p_description, p_hidden);
    END IF;
END
$$ LANGUAGE plpgsql;

-- Remote scanning (ZENRERORemoteScanning): a location's credentials, the practice's hard-delete, cache and archive
-- locations, the workgroups by address range, and the machines that log on: ng_machine_logon keeps the machine
-- (by name) and returns its settings in the order the caller reads them (machine, name, file transfer manager,
-- cache, scan-to, file-from and archive locations, workgroup, sleep interval).
ALTER TABLE storage ADD COLUMN IF NOT EXISTS use_impersonation_ind char(1) DEFAULT 'N';
ALTER TABLE storage ADD COLUMN IF NOT EXISTS credential_id varchar(36);
CREATE TABLE IF NOT EXISTS storage_credentials (
    credential_id    varchar(36) NOT NULL,
    domain           varchar(60),
    user_name        varchar(60),
    password         varchar(255)
);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS hard_delete_storage_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS cache_storage_id varchar(36);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS archive_storage_id varchar(36);
CREATE TABLE IF NOT EXISTS workgroup (
    workgroup_id     varchar(36) NOT NULL,
    start_address    bigint,
    end_address      bigint
);
CREATE TABLE IF NOT EXISTS machine_mstr (
    machine_id            varchar(36) NOT NULL,
    machine_name          varchar(60) NOT NULL,
    ip_address            bigint,
    enterprise_id         varchar(5),
    practice_id           varchar(4),
    file_transfer_mgr_ind integer DEFAULT 0,
    cache_storage_id      varchar(36),
    scan_to_storage_id    varchar(36),
    file_from_storage_id  varchar(36),
    archive_storage_id    varchar(36),
    workgroup_id          varchar(36),
    sleep_interval        integer DEFAULT 0,
    last_logon            timestamp
);

CREATE OR REPLACE FUNCTION ng_machine_logon(pi_machine_name varchar, pi_ip_address bigint, pi_enterprise_id varchar DEFAULT NULL,
    pi_practice_id varchar DEFAULT NULL, pi_return_settings integer DEFAULT 0)
    RETURNS TABLE (machine_id varchar, machine_name varchar, file_transfer_mgr integer, cache_storage_id varchar,
        scan_to_storage_id varchar, file_from_storage_id varchar, archive_storage_id varchar, workgroup_id varchar,
        sleep_interval integer) AS $$
BEGIN
    UPDATE machine_mstr m SET ip_address = pi_ip_address, last_logon = now() WHERE m.machine_name = pi_machine_name;
    IF NOT FOUND THEN
        INSERT INTO machine_mstr (machine_id, machine_name, ip_address, enterprise_id, practice_id, last_logon)
        VALUES (upper(gen_random_uuid()::text), pi_machine_name, pi_ip_address, pi_enterprise_id, pi_practice_id, now());
    END IF;
    IF pi_return_settings = 1 THEN
        RETURN QUERY SELECT m.machine_id, m.machine_name, m.file_transfer_mgr_ind, m.cache_storage_id, m.scan_to_storage_id,
            m.file_from_storage_id, m.archive_storage_id, m.workgroup_id, m.sleep_interval
        FROM machine_mstr m WHERE m.machine_name = pi_machine_name;
    END IF;
END
$$ LANGUAGE plpgsql;
