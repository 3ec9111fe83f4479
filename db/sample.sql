INSERT INTO UserGroup (GroupName, Active) VALUES
    ('Radiologists', 'Y'), ('Administrators', 'Y'), ('Technicians', 'Y'), ('Retired Staff', 'N');

INSERT INTO DashboardMaster (Module, DBC_DISPLAYNAME, DBC_DASHBOARDNOTE, DISPLAYORDER, GRAPHTYPE, GRAPHDIMENSION) VALUES
    ('RD', 'Studies by Modality', 'Studies done today for each modality', 1, 'CO', '2D'),
    ('RD', 'Pending Reports', 'Studies that wait for a report', 2, 'PI', '3D'),
    ('RD', 'Turnaround Time', 'Hours from order to signed report', 3, 'DO', '2D'),
    ('LB', 'Samples Collected', 'Laboratory samples collected today', 1, 'CO', '2D');
