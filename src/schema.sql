CREATE TABLE IF NOT EXISTS PATIENTASSESSMENT (
    PASS_NO varchar(20) PRIMARY KEY,
    PT_NO varchar(20),
    IP_NO varchar(20),
    MH_CODE varchar(10),
    PAD_ADDDATE date,
    PAD_STATUS varchar(10),
    PAD_ACTIVE char(1)
);
