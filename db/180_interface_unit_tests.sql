-- Rows for the interface engine's NUnit tests (part 064) of the agents config upgrade (203): two agents
-- whose Use_Description_Name_From option still holds an old value ({[Ini]}, {[Message]}), which
-- WorkUnit0003 converts ({[ResourceDescriptionOption]}, {[TXAorOBR]}) and its test turns back first.
-- The table is that of 120_interface_agents.sql.
INSERT INTO configuration_options (app_name, instance_name, key_name, option_value, created_by, modified_by)
VALUES ('Rosetta Interface Engine', 'UT Document Import Ini', 'Use_Description_Name_From', '{[Ini]}', 0, 0),
       ('Rosetta Interface Engine', 'UT Document Import Message', 'Use_Description_Name_From', '{[Message]}', 0, 0)
ON CONFLICT (app_name, instance_name, key_name) DO NOTHING;
