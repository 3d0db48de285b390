-- 201's document security form: whether the documents are the word-processor builder's (sys_info.doc_word_ind 'Y':
-- the documents and folders of the database) or files in the practice's folders (the form's other mode).
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS doc_word_ind char(1);
