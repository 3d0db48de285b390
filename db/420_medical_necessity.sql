-- The medical-necessity tables that 012's check reads (modMN.MCSGetSQL): locations, the policies of each CPT-4
-- code and the ICD-9 codes that each policy covers, the policies' texts and their rule parameters with the rule
-- names' code table. Plainest form, no rows.
CREATE TABLE IF NOT EXISTS zendavo_mn_locations (
    location        varchar(10),
    part            varchar(2),
    description     varchar(80),
    contractvendor  varchar(80)
);
CREATE TABLE IF NOT EXISTS zendavo_mn_cpt4policies (
    cpt4      varchar(10),
    location  varchar(10),
    part      varchar(2),
    iindex    integer
);
CREATE TABLE IF NOT EXISTS zendavo_mn_icd9policies (
    iindex    integer,
    icd9      varchar(10),
    location  varchar(10),
    part      varchar(2)
);
CREATE TABLE IF NOT EXISTS zendavo_mn_policies (
    iindex       integer,
    location     varchar(10),
    part         varchar(2),
    carrier      varchar(40),
    policy_type  varchar(20),
    policy       text,
    polno        varchar(20),
    effdate      varchar(20),
    sex          varchar(1),
    frequency    varchar(40),
    age          varchar(20),
    memo         text
);
CREATE TABLE IF NOT EXISTS zendavo_mn_polparam (
    iindex        integer,
    location      varchar(10),
    part          varchar(2),
    ruleabbr      varchar(20),
    rulecontents  text
);
CREATE TABLE IF NOT EXISTS zendavo_mn_codetable (
    codetype  varchar(20),
    code      varchar(20),
    desc50    varchar(50)
);
