-- User groups, the dashboards of each module, and the dashboards that each group sees.
CREATE TABLE UserGroup (
    GroupCode serial PRIMARY KEY,
    GroupName varchar(100) NOT NULL,
    Active char(1) NOT NULL DEFAULT 'Y'
);

CREATE TABLE DashboardMaster (
    DB_CODE serial PRIMARY KEY,
    Module varchar(10) NOT NULL,
    DBC_DISPLAYNAME varchar(100) NOT NULL,
    DBC_DASHBOARDNOTE varchar(500) NOT NULL DEFAULT '',
    DISPLAYORDER integer NOT NULL,
    GRAPHTYPE varchar(2) NOT NULL,
    GRAPHDIMENSION varchar(2) NOT NULL
);

CREATE TABLE DashboardRights (
    GroupCode integer NOT NULL REFERENCES UserGroup,
    Module varchar(10) NOT NULL,
    DB_CODE integer NOT NULL REFERENCES DashboardMaster,
    DISPLAYORDER integer NOT NULL,
    GRAPHTYPE varchar(2) NOT NULL,
    GRAPHDIMENSION varchar(2) NOT NULL,
    PRIMARY KEY (GroupCode, DB_CODE)
);
