-- Two patients at hospital H01: P1001 has two requests with bags issued and one without,
-- P1002 has one.
INSERT INTO blood_request VALUES
    ('BR001', 'P1001', 'H01', '2026-01-05 09:30', 'Dr. Mehta', 'PRBC', 2),
    ('BR002', 'P1001', 'H01', NULL, 'Dr. Rao', 'FFP', 1),
    ('BR003', 'P1001', 'H01', '2026-01-07 11:00', 'Dr. Rao', 'PLT', 1),
    ('BR004', 'P1002', 'H01', '2026-01-06 14:15', 'Dr. Iyer', 'PRBC', 1);

INSERT INTO issued_bag VALUES
    ('BAG0001', 'BR001', 'PRBC', 1),
    ('BAG0002', 'BR001', 'PRBC', 1),
    ('BAG0003', 'BR002', 'FFP', 1),
    ('BAG0004', 'BR004', 'PRBC', 1);
