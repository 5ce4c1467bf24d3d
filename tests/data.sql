DELETE FROM PATIENTASSESSMENT;
INSERT INTO PATIENTASSESSMENT
SELECT 'A' || lpad(i::text, 2, '0'), 'P' || i, 'IP' || i, 'H1', current_date,
       CASE i % 2 WHEN 1 THEN 'Pending' ELSE 'Completed' END, 'Y'
FROM generate_series(1, 12) i;
INSERT INTO PATIENTASSESSMENT VALUES
    ('A00-INACTIVE', 'P1', 'IP1', 'H1', current_date, 'Pending', 'N'),
    ('A00-OLDER', 'P1', 'IP1', 'H1', current_date - 1, 'Pending', 'Y'),
    ('A00-OTHERHOSP', 'P1', 'IP1', 'H2', current_date, 'Pending', 'Y');
