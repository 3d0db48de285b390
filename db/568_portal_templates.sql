-- The portal's online form templates as the message handlers (138: POLICYUPLD, TPL_MBR_UP, TMP_MBR_C,
-- POLICYASGN, TMP_ASGN_C) and 011's template screens save and read them: the template sets (nx_template_set, made
-- by db/260 and db/301), their members (nx_template_set_member, db/301), a patient's answers to a member
-- (nx_patient_template_data) and the sets assigned to patients (template_assignment, db/300 and db/330).

ALTER TABLE nx_template_set ADD COLUMN IF NOT EXISTS emr_practice_id     varchar(36);
ALTER TABLE nx_template_set ADD COLUMN IF NOT EXISTS comments            text;
ALTER TABLE nx_template_set ADD COLUMN IF NOT EXISTS default_ind         char(1) DEFAULT 'N';
ALTER TABLE nx_template_set ADD COLUMN IF NOT EXISTS sub_category_id     varchar(36);
ALTER TABLE nx_template_set ADD COLUMN IF NOT EXISTS online_identity_id  varchar(36);
ALTER TABLE nx_template_set ADD COLUMN IF NOT EXISTS recurring_ind       char(1) DEFAULT 'N';
ALTER TABLE nx_template_set ADD COLUMN IF NOT EXISTS recurrence_interval integer DEFAULT 0;
ALTER TABLE nx_template_set ADD COLUMN IF NOT EXISTS recurrence_frequency integer DEFAULT 0;
ALTER TABLE nx_template_set ADD COLUMN IF NOT EXISTS max_recurrence      integer DEFAULT 0;
ALTER TABLE nx_template_set ADD COLUMN IF NOT EXISTS uploaded_ind        char(1) DEFAULT 'N';
ALTER TABLE nx_template_set ADD COLUMN IF NOT EXISTS update_timestamp    timestamp;

ALTER TABLE nx_template_set_member ADD COLUMN IF NOT EXISTS name                     varchar(255);
ALTER TABLE nx_template_set_member ADD COLUMN IF NOT EXISTS emr_template_name        varchar(255);
ALTER TABLE nx_template_set_member ADD COLUMN IF NOT EXISTS member_order             integer DEFAULT 0;
ALTER TABLE nx_template_set_member ADD COLUMN IF NOT EXISTS compressed_template_data bytea;
ALTER TABLE nx_template_set_member ADD COLUMN IF NOT EXISTS delete_ind               char(1) NOT NULL DEFAULT 'N';
ALTER TABLE nx_template_set_member ADD COLUMN IF NOT EXISTS created_by               varchar(36);
ALTER TABLE nx_template_set_member ADD COLUMN IF NOT EXISTS create_timestamp         timestamp DEFAULT now();
ALTER TABLE nx_template_set_member ADD COLUMN IF NOT EXISTS modified_by              varchar(36);
ALTER TABLE nx_template_set_member ADD COLUMN IF NOT EXISTS modify_timestamp         timestamp DEFAULT now();

CREATE TABLE IF NOT EXISTS nx_patient_template_data (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name             varchar(255),
    member_id        varchar(36),
    assignment_id    varchar(36),
    nx_patient_id    varchar(36),
    data             text,
    current_state    integer      NOT NULL DEFAULT 0,
    import_date      timestamp
);

ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS name                    varchar(255);
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS template_set_name       varchar(255);
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS emr_person_id           varchar(36);
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS patient_first_name      varchar(60);
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS patient_last_name       varchar(60);
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS emr_practice_id         varchar(36);
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS proxy_id                varchar(36);
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS encounter_id            varchar(36);
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS date_assigned           timestamp;
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS date_completed          timestamp;
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS date_imported           timestamp;
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS date_revoked            timestamp;
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS date_of_next_recurrence timestamp;
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS assigned_to             varchar(36);
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS assigned_to_type        integer DEFAULT 0;
