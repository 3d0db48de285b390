-- The interface queue columns the HIE gateway's agent proxies write besides those of 296:
-- the message as it came in, the request parameters and the agent's activity record.
ALTER TABLE intrf_queue ADD COLUMN IF NOT EXISTS external_msg text;
ALTER TABLE intrf_queue ADD COLUMN IF NOT EXISTS parameters text;
ALTER TABLE intrf_queue ADD COLUMN IF NOT EXISTS activity text;
-- An agent's interface id (the gateway's export proxies report it).
ALTER TABLE intrf_interface_ids ADD COLUMN IF NOT EXISTS interface_id uuid;
