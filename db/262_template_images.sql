-- The images of the portal's templates (GalraNo.NextMD TemplateImages.cs, read by 210's template image export):
-- the file name, its template set and the image's compressed data.
CREATE TABLE IF NOT EXISTS template_images (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    name             varchar(255) NOT NULL,
    template_set_id  varchar(36),
    image_data       bytea,
    delete_ind       char(1),
    created_by       varchar(36),
    modified_by      varchar(36),
    create_timestamp timestamp,
    modify_timestamp timestamp
);
