-- Interface installer (part 172): the option rows it writes into configuration_options (service names,
-- gateway and web API addresses) carry create and modify times.
ALTER TABLE configuration_options ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE configuration_options ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
