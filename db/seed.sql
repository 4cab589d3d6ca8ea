-- A small hospital, H1, to try the page with; loading it again puts every table back as it was.
DELETE FROM department; DELETE FROM doctor; DELETE FROM house_surgeon; DELETE FROM staff; DELETE FROM ref_doctor;
DELETE FROM ip_admission; DELETE FROM ip_doctor; DELETE FROM discharge_summary; DELETE FROM ds_department;
DELETE FROM ds_doctor; DELETE FROM ds_open_user; DELETE FROM user_menu;

INSERT INTO department VALUES
    ('D01', 'General Medicine', 'H1', 'DR01'), ('D02', 'Cardiology', 'H1', 'DR03'), ('D03', 'Orthopaedics', 'H1', 'DR05');

-- Signing passwords: the doctor's first name, lower case, then @123 (asha@123).
INSERT INTO doctor VALUES
    ('DR01', 'Dr. Asha Menon', 'D01', 'Internal Medicine', 'MD', 'H', SHA2('asha@123', 256), 'Y'),
    ('DR02', 'Dr. Ravi Kumar', 'D01', 'Internal Medicine', 'MBBS', 'A', SHA2('ravi@123', 256), 'N'),
    ('DR03', 'Dr. Meera Nair', 'D02', 'Cardiology', 'DM', 'H', SHA2('meera@123', 256), 'N'),
    ('DR04', 'Dr. Sunil Das', 'D02', 'Cardiology', 'MD', 'A', SHA2('sunil@123', 256), 'N'),
    ('DR05', 'Dr. John Mathew', 'D03', 'Orthopaedics', 'MS', 'H', SHA2('john@123', 256), 'Y');

INSERT INTO house_surgeon VALUES ('HS01', 'Dr. Anil Joseph'), ('HS02', 'Dr. Divya Pillai');
INSERT INTO staff VALUES ('E001', 'Lissy Varghese'), ('E002', 'Mohan Rao');
INSERT INTO ref_doctor VALUES ('RD01', 'Dr. Thomas Kurian'), ('RD02', 'Dr. Fatima Beevi');

-- IP001 not yet approved; IP002 approved by DR01, who signs digitally; IP003 already discharged, prepared by house surgeons.
INSERT INTO ip_admission VALUES
    ('IP001', 'PT001', 'A', NULL), ('IP002', 'PT002', 'A', NULL), ('IP003', 'PT003', 'D', '2026-12-01 10:30:00');
INSERT INTO ip_doctor VALUES
    ('IP001', 'DR01'), ('IP001', 'DR02'), ('IP001', 'DR03'),
    ('IP002', 'DR01'), ('IP002', 'DR03'), ('IP002', 'DR04'),
    ('IP003', 'DR02'), ('IP003', 'DR05');
INSERT INTO discharge_summary VALUES
    (1, 'IP001', '1', NULL, 'DR02', 'N', 'DR01', 'N', 'N', NULL, NULL, NULL),
    (2, 'IP002', '1', '1', 'E001', 'Y', 'DR03', 'N', 'Y', 'DR01', 'RD01', '2026-12-14 11:00:00'),
    (3, 'IP003', '1', NULL, 'HS01', 'N', 'HS02', 'N', 'N', NULL, NULL, NULL);
INSERT INTO ds_department VALUES ('IP002', '1', 'D01', 'DR01', '1'), ('IP002', '1', 'D02', 'DR03', '2');
INSERT INTO ds_doctor VALUES ('IP002', '1', 'DR01', '1'), ('IP002', '1', 'DR03', '2');

-- Two users of H1: U1 with the DISAPPROVAL and DSDATEAPPREDIT rights, U2 with the page's menu alone.
INSERT INTO user_menu VALUES
    ('H1', 'U1', 'M', 'DISCHARGEAPPROVAL'), ('H1', 'U1', 'S', 'DISAPPROVAL'), ('H1', 'U1', 'S', 'DSDATEAPPREDIT'),
    ('H1', 'U2', 'M', 'DISCHARGEAPPROVAL');
