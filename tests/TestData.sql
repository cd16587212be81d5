-- Test patients: TEST1 with lab, radiology results and allergies; TEST2 with none and no known allergies. Hospital TH1 has a portal user.
INSERT OR REPLACE INTO Users VALUES ('TPORTAL', 'Test Portal User');
INSERT OR REPLACE INTO PortalSettings VALUES ('TH1', 'TPORTAL');
INSERT OR REPLACE INTO Patient VALUES ('TEST1', 'JOHN SMITH', 'M', 45, 2, 0, '9876543210', 'Star Health', '12 MAIN ROAD', NULL, 'KOCHI', NULL, '682001', 'TEACHER', 'test1.jpg', 'VI');
INSERT OR REPLACE INTO Patient VALUES ('TEST2', 'MARY ROE', 'F', 30, 0, 0, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL);
INSERT OR REPLACE INTO ProductGroup VALUES ('TG1', 'Biochemistry'), ('TG2', 'Haematology'), ('TG3', 'X-Ray');
INSERT OR REPLACE INTO Product VALUES ('TPD1', 'TG1', 'Lipid Profile', 'T'), ('TPD2', 'TG2', 'Complete Blood Count', 'T'), ('TPD3', 'TG3', 'Chest X-Ray PA View', 'R');
INSERT OR REPLACE INTO TestSub VALUES ('TPD1.1', 'TPD1', 'Total Cholesterol'), ('TPD1.2', 'TPD1', 'Triglycerides'), ('TPD2.1', 'TPD2', 'Haemoglobin');
DELETE FROM LabResult WHERE PT_NO LIKE 'TEST%';
DELETE FROM RadiologyResult WHERE PT_NO LIKE 'TEST%';
DELETE FROM Allergy WHERE PT_NO LIKE 'TEST%';
INSERT INTO LabResult VALUES
    ('TEST1', 'TPD1.1', '2026-01-10 09:15:00', '180', 0, 200, 0, 300),
    ('TEST1', 'TPD1.1', '2026-03-05 08:00:00', '240', 0, 200, 0, 300),
    ('TEST1', 'TPD1.2', '2026-01-10 09:15:00', '150', 0, 0, 0, 0),
    ('TEST1', 'TPD2.1', '2026-02-01 23:30:00', '13.5', 13, 17, 7, 20);
INSERT INTO RadiologyResult VALUES ('TEST1', 'TPD3', '2026-02-15 11:00:00');
INSERT INTO Allergy VALUES
    ('TEST1', 'D', 'AMOXICILLIN', 'AMOXIL 500', NULL, NULL),
    ('TEST1', 'D', 'ASPIRIN', NULL, NULL, NULL),
    ('TEST1', 'X', NULL, NULL, 'FOOD', 'PEANUTS & CASHEWS'),
    ('TEST2', '', NULL, NULL, NULL, 'NKA');
