-- Sample rows for the LIGHTERP stand-in; E9 is missing from TBL_EMP.
INSERT INTO TBL_EMP VALUES ('E1', '김철수'), ('E2', '이영희');
INSERT INTO TBL_EMP_HIS VALUES
    ('E1', '2026-03-09 23:59:59', '로그인', 'TBL_USER', 'OK'),
    ('E2', '2026-03-10 00:00:00', '조회', 'TBL_ORDER', 'OK'),
    ('E9', '2026-03-11 13:45:10', '수정', 'TBL_ORDER', 'FAIL'),
    ('E1', '2026-03-10 09:30:00', '삭제', 'TBL_ITEM', 'OK'),
    ('E2', '2026-03-12 00:00:00', '로그아웃', 'TBL_USER', 'OK');
