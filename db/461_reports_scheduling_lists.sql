-- Reports: the tables and columns that the scheduling classification and category listings
-- (219 modClassList, modCategory) read, in their plainest form; resources, classifications and events as db/440
-- makes them, class_members as db/450.
ALTER TABLE classifications ADD COLUMN IF NOT EXISTS details varchar(255);
CREATE TABLE IF NOT EXISTS categories (
    practice_id varchar(4) NOT NULL,
    category_id uuid NOT NULL,
    category varchar(30) NOT NULL
);
CREATE TABLE IF NOT EXISTS category_members (
    practice_id varchar(4) NOT NULL,
    category_id uuid NOT NULL,
    event_id uuid NOT NULL
);
