-- The tests' data: head office HO1 with outlets OC1 (order columns hidden) and OC2; user U1.
INSERT INTO radiologyparameter VALUES ('HO1', 'OC1', 'N'), ('HO1', 'OC2', 'Y');
INSERT INTO progroup VALUES ('PG1', 'HO1', 'X-Ray'), ('PG2', 'HO1', 'Ultrasound'), ('PG3', 'HO1', 'CT Scan');
INSERT INTO procategory VALUES ('C1', 'Plain Radiography', 'R'), ('C2', 'Sonography', 'R'), ('C3', 'Tomography', 'R'), ('L1', 'Haematology', 'L');
INSERT INTO prodescription VALUES ('XR01', 'HO1', 'Chest X-Ray PA View', 'PG1', 'C1'), ('US01', 'HO1', 'Ultrasound Abdomen', 'PG2', 'C2'),
    ('CT01', 'HO1', 'CT Brain Plain', 'PG3', 'C3'), ('LB01', 'HO1', 'Complete Blood Count', 'PG1', 'L1');
INSERT INTO doctor VALUES ('D1', 'Dr Anil Kumar'), ('D2', 'Dr Beena Das'), ('D3', 'Dr D''Souza');
INSERT INTO markedradiologist VALUES ('U1', 'HO1', 'D1'), ('U1', 'HO1', 'D3');
INSERT INTO billmast VALUES
    ('S1', '100001', 'HO1', 'OC1', '0000000123', 'JOHN SMITH', 'MG ROAD', '9876543210', 'M', '45', 'C'),
    ('S2', '100002', 'HO1', 'OC1', '1230000000', 'MARY JONES', 'PARK STREET', '9123400000', 'F', '30', 'R'),
    ('S3', '200003', 'HO1', 'OC1', '0000000777', 'ALAN PRINT', 'LAKE VIEW', '8000000001', 'M', '60', 'C'),
    ('S4', '100004', 'HO1', 'OC1', '0000000888', 'OLD CASE', 'HILL SIDE', '7000000000', 'F', '50', 'C'),
    ('S5', '100005', 'HO1', 'OC2', '0000000999', 'OTHER OUTLET', 'MG ROAD', '9876543299', 'M', '20', 'C'),
    ('S6', '100006', 'HO1', 'OC1', '0000000555', 'LAB ONLY', 'MG ROAD', '9876543211', 'M', '25', 'C'),
    ('S7', '100007', 'HO1', 'OC1', '0000000666', 'NO RESULT', 'MG ROAD', '9876543212', 'F', '35', 'C');
INSERT INTO billdetl VALUES
    ('S1', 1, 'XR01', CURRENT_DATE, 'R5001', 'Y'),
    ('S2', 1, 'US01', CURRENT_DATE, 'R6002', 'N'),
    ('S3', 1, 'CT01', CURRENT_DATE, 'R7003', 'Y'),
    ('S4', 1, 'XR01', CURRENT_DATE - 3, 'R8004', 'N'),
    ('S5', 1, 'XR01', CURRENT_DATE, 'R9005', 'N'),
    ('S6', 1, 'LB01', CURRENT_DATE, NULL, 'N'),
    ('S7', 1, 'XR01', CURRENT_DATE, 'R1007', 'N');
INSERT INTO scanresult VALUES
    ('S1', 1, 'XR01', 'No fracture seen', 'Y', now(), 'N', 'N', 'N', 'N', NULL, NULL),
    ('S2', 1, 'US01', 'Liver normal in size', 'Y', now(), 'Y', 'N', 'N', 'N', NULL, NULL),
    ('S3', 1, 'CT01', 'Normal study', 'Y', now(), 'Y', 'Y', 'Y', 'R', 'SELF', now());
INSERT INTO assignstudy VALUES ('S2', 1, 'US01', 'D1');
