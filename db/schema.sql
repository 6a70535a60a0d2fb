drop table if exists LabResult, PAssessment, Patient, Users, Hospital;

create table Hospital (HoCode varchar(10) primary key, HospitalName varchar(100), HospitalAddress varchar(200));
create table Users (UserCode varchar(20) primary key, UserName varchar(100));
create table Patient (PT_NO varchar(20) primary key, PTC_NAME varchar(100), PT_AGE int, PT_GENDER char(1));
create table PAssessment (PAC_NO varchar(20) primary key, PAC_IPNO varchar(20), PT_NO varchar(20) references Patient,
    PAC_HOCODE varchar(10) references Hospital, PAC_FINAL boolean, PAC_ASSREASONCODE varchar(10));
create table LabResult (BM_NO varchar(20), BMD_DATE date, HOCODE varchar(10) references Hospital, PT_NO varchar(20) references Patient,
    BilledProcedure varchar(100), TESTNAME varchar(100), RESULT numeric, REF_LOW numeric, REF_HIGH numeric,
    PANIC_LOW numeric, PANIC_HIGH numeric, TSD_ENTDATE timestamp, LabTechnician varchar(100));

insert into Hospital values ('H1', 'City General Hospital', '12 Main Road, Rivertown'), ('H2', 'Lakeside Clinic', '3 Shore Lane, Lakeside');
insert into Users values ('U1', 'Anna Kumar'), ('U2', 'Ravi Menon');
insert into Patient values ('P001', 'John Mathew', 45, 'M'), ('P002', 'Mary Joseph', 32, 'F'), ('P003', 'Sara Thomas', 60, 'F');
insert into PAssessment values ('A001', 'IP001', 'P001', 'H1', true, 'LI'), ('A002', 'IP002', 'P003', 'H2', true, 'OT');
insert into LabResult values
    ('B001', '2026-12-02', 'H1', 'P001', 'Electrolytes', 'Potassium', 7.2, 3.5, 5.1, 2.5, 6.5, '2026-12-02 09:15', 'Lee Wong'),
    ('B002', '2026-12-05', 'H1', 'P002', 'Urea & Electrolytes', 'Sodium', 148, 135, 145, 120, 160, '2026-12-05 10:30', 'Lee Wong'),
    ('B003', '2026-12-08', 'H1', 'P001', 'Blood Sugar', 'Glucose', 90, 70, 110, 40, 400, '2026-12-08 08:00', 'Lee Wong'),
    ('B004', '2026-12-10', 'H2', 'P003', 'Bone Profile', 'Calcium', 15.1, 8.5, 10.5, 6.0, 13.0, '2026-12-10 11:45', 'Nina Das'),
    ('B005', '2026-11-20', 'H1', 'P002', 'Blood Count', 'Hemoglobin', 5.1, 12, 16, 7, 20, '2026-11-20 14:00', 'Lee Wong');
