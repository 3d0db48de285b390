-- The scanner (025): the images that 170's binary write stores (the file compressed, in the database) and that a
-- person's picture or an insurance card's sides point at, in their plainest form.
ALTER TABLE images ADD COLUMN IF NOT EXISTS compressed_ind char(1);
ALTER TABLE images ADD COLUMN IF NOT EXISTS image_storage_type integer;
ALTER TABLE images ADD COLUMN IF NOT EXISTS image_file_name varchar(255);
ALTER TABLE images ADD COLUMN IF NOT EXISTS image_file_size integer;
ALTER TABLE images ADD COLUMN IF NOT EXISTS image_data bytea;
ALTER TABLE images ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE images ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE images ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
