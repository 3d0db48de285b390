-- 201's refill requests that the e-prescribing import could not match to a patient or a drug (rx_refill_request, one
-- row a request message of erx_message_history, in the columns the 201 screens read and write), the practice's
-- first provider filter of their list (practice_misc.unmatched_refill_provider_pref: 1 all providers, 2 the user's
-- assigned provider, else the provider given), and the list's function.
CREATE TABLE IF NOT EXISTS rx_refill_request (
    request_id                   varchar(40)   NOT NULL PRIMARY KEY,
    requesting_ncpdp_id          varchar(20),
    ndc_id                       varchar(20),
    provider_id                  varchar(36),
    matched_person_id            varchar(36),
    workflow_task_id             uuid,
    rx_request_name              varchar(100),
    request_med                  varchar(255),
    sig                          varchar(1000),
    requested_amount             varchar(20),
    req_refill_qty               varchar(10),
    days_supply                  varchar(10),
    last_fill_date               varchar(8),
    written_date                 varchar(8),
    notes                        varchar(2000),
    dea_class                    varchar(2),
    unmatched_request_ind        char(1)       NOT NULL DEFAULT 'Y',
    refill_response              char(1),
    response_id                  varchar(40),
    notes_to_pharmacy            varchar(2000),
    dispensed_med_name           varchar(255),
    dispensed_med_sig            varchar(1000),
    dispensed_med_quantity       varchar(20),
    dispensed_med_ndc_id         varchar(20),
    dispensed_med_notes          varchar(2000),
    dispensed_med_refills        varchar(10),
    dispensed_med_substitutions  char(1),
    dispensed_med_date_written   varchar(8),
    dispensed_med_dea            varchar(2),
    requested_med_substitutions  char(1),
    requested_unit_code          varchar(20),
    dispensed_unit_code          varchar(20),
    created_by                   integer,
    create_timestamp             timestamp,
    modified_by                  integer,
    modify_timestamp             timestamp
);

ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS unmatched_refill_provider_pref integer;

-- The practice's requests still unmatched and unanswered (the practice of the request's to-do task), of the provider
-- given (all for an empty id), with the requesting pharmacy of the network's directory and the prescriber it was sent
-- to. No rule for the patient-sharing exclusion is in the files: every request is open to the user.
CREATE OR REPLACE FUNCTION ng_ss_get_unmatched_requests(pi_user_id varchar, pi_enterprise_id varchar, pi_practice_id varchar,
    pi_provider_id varchar, pi_enable_exclusion integer DEFAULT 0)
RETURNS TABLE (request_id varchar, rx_request_name varchar, request_med varchar, sig varchar, requested_amount varchar,
    last_fill_date varchar, days_supply varchar, written_date varchar, notes varchar, req_refill_qty varchar,
    requesting_ncpdp_id varchar, provider_id varchar, dea_class varchar, ndc_id varchar, matched_person_id varchar,
    description varchar, name varchar, address_line_1 varchar, city varchar, state varchar, zip varchar, phone varchar,
    "AccessibleToUser" varchar)
LANGUAGE sql AS $$
    SELECT r.request_id, r.rx_request_name, r.request_med, r.sig, r.requested_amount, r.last_fill_date, r.days_supply,
           r.written_date, r.notes, r.req_refill_qty, r.requesting_ncpdp_id, r.provider_id, r.dea_class, r.ndc_id,
           r.matched_person_id, pm.description, ph.name, ph.address_line_1, ph.city, ph.state, ph.zip, ph.phone::varchar,
           'Y'::varchar
      FROM rx_refill_request r
      JOIN user_todo_list t ON t.task_id = r.workflow_task_id
      LEFT JOIN erx_pharmacy_mstr ph ON ph.ncpdp_id = r.requesting_ncpdp_id
      LEFT JOIN provider_mstr pm ON pm.provider_id::text = r.provider_id
     WHERE t.enterprise_id = pi_enterprise_id AND t.practice_id = pi_practice_id
       AND r.unmatched_request_ind = 'Y' AND r.refill_response IS NULL
       AND (COALESCE(pi_provider_id, '') = '' OR upper(r.provider_id) = upper(pi_provider_id))
     ORDER BY r.create_timestamp
$$;
