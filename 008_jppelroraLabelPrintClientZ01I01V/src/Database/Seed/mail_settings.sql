-- Seed: mail-software link settings screen (420107S07P01V01). The lists of T070SigStgMst it offers:
-- 38 the To/Cc/Bcc addresses, 39 the name put in the subject and body, 40 the mail display items.
INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01) VALUES
    ('38', '01', 'ご依頼主メールアドレス'),
    ('38', '02', 'お届け先メールアドレス'),
    ('39', '01', 'お届け先名'),
    ('39', '02', 'ご依頼主名'),
    ('40', '01', 'お問い合わせ番号'),
    ('40', '02', '発送予定日'),
    ('40', '03', 'お届け先名'),
    ('40', '04', 'ご依頼主名'),
    ('40', '05', 'お客様側管理番号'),
    ('40', '06', '配達指定日')
ON CONFLICT DO NOTHING;
