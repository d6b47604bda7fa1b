-- Stand-in for the Cisco Unity Connection server's directory database (UnityDirDb), which the
-- real program reaches through the IBM Informix ODBC driver. This is a PostgreSQL schema holding
-- only the objects CUEImport calls, written from the program's SQL (src/modDBFunctions.vb,
-- src/Page4_Execute.vb, src/frmSearchFor*.vb), not from the vendor's schema.
--
-- Loaded by stubs/Informix/setup.sh into database "UnityDirDb" as role cueadmin; every run of
-- setup.sh recreates the database, so the seed data below is always the starting state.
--
-- Identifiers are unquoted on purpose: PostgreSQL folds them to lower case, so the program's
-- mixed-case SQL (vw_GlobalUser, DTMFAccessID, ObjectId ...) resolves to the same objects.
-- Result column names therefore come back in lower case (alias, objectid, ...); the program
-- matches grid and reader keys case-insensitively.
--
-- The stand-in ODBC driver (informix_odbc.c) turns the program's
--   execute procedure csp_x ( pA=?,pB=1,...)
-- into
--   SELECT * FROM csp_x(pA => ?, pB => 1, ...)
-- so the csp_* procedures are functions with named parameters, all defaulting to NULL.

SET client_min_messages = warning;

-- ---------------------------------------------------------------------------------------------
-- Helper function used in WHERE clauses: fn_tolower(Alias) = ?
-- ---------------------------------------------------------------------------------------------
CREATE FUNCTION fn_tolower(p text) RETURNS text
    LANGUAGE sql IMMUTABLE PARALLEL SAFE
    AS $$ SELECT lower(p) $$;

-- ---------------------------------------------------------------------------------------------
-- Tables
-- ---------------------------------------------------------------------------------------------
CREATE TABLE tbl_Location (
    ObjectID     varchar(36) PRIMARY KEY,
    DisplayName  varchar(64) NOT NULL,
    HostAddress  varchar(64),
    IsLocal      integer NOT NULL DEFAULT 0 CHECK (IsLocal IN (0, 1))
);
-- at most one local location
CREATE UNIQUE INDEX tbl_location_one_local ON tbl_Location (IsLocal) WHERE IsLocal = 1;

CREATE TABLE tbl_Partition (
    ObjectID          varchar(36) PRIMARY KEY,
    Name              varchar(64) NOT NULL UNIQUE,
    LocationObjectID  varchar(36) NOT NULL REFERENCES tbl_Location
);

CREATE TABLE tbl_Cos (
    ObjectID     varchar(36) PRIMARY KEY,
    DisplayName  varchar(64) NOT NULL UNIQUE
);

CREATE TABLE tbl_MediaSwitch (
    ObjectID     varchar(36) PRIMARY KEY,
    DisplayName  varchar(64) NOT NULL UNIQUE
);

-- Users and user templates share one table (IsTemplate 0/1), as the views below expect.
CREATE TABLE tbl_User (
    ObjectID             varchar(36) PRIMARY KEY,
    Alias                varchar(64) NOT NULL,
    FirstName            varchar(64),
    LastName             varchar(64),
    DisplayName          varchar(64),
    DTMFAccessID         varchar(40),
    PartitionObjectID    varchar(36) REFERENCES tbl_Partition,
    LocationObjectID     varchar(36) NOT NULL REFERENCES tbl_Location,
    CosObjectID          varchar(36) REFERENCES tbl_Cos,
    MediaSwitchObjectID  varchar(36) REFERENCES tbl_MediaSwitch,
    CallHandlerObjectID  varchar(36),
    IsTemplate           integer NOT NULL DEFAULT 0 CHECK (IsTemplate IN (0, 1)),
    VoiceName            varchar(255),
    CreationTime         timestamp NOT NULL DEFAULT now(),
    LastModifiedBy       varchar(64)
);
-- aliases are unique regardless of case; an extension is unique within its partition
CREATE UNIQUE INDEX tbl_user_alias_ci ON tbl_User (lower(Alias));
CREATE UNIQUE INDEX tbl_user_dtmf ON tbl_User (PartitionObjectID, DTMFAccessID)
    WHERE DTMFAccessID IS NOT NULL;

CREATE TABLE tbl_DistributionList (
    ObjectID           varchar(36) PRIMARY KEY,
    Alias              varchar(64) NOT NULL,
    DisplayName        varchar(64),
    DTMFAccessID       varchar(40),
    PartitionObjectID  varchar(36) REFERENCES tbl_Partition,
    LocationObjectID   varchar(36) NOT NULL REFERENCES tbl_Location,
    IsPublic           integer NOT NULL DEFAULT 1
);
CREATE UNIQUE INDEX tbl_distributionlist_alias_ci ON tbl_DistributionList (lower(Alias));

-- Uploaded recordings (voice names). The program writes
--   INSERT INTO tbl_StreamFile (FileName, Data) VALUES (?, ?)
-- with the WAV bytes bound as OdbcType.VarBinary/Image.
CREATE TABLE tbl_StreamFile (
    FileName  varchar(255) PRIMARY KEY,
    Data      bytea
);

-- ---------------------------------------------------------------------------------------------
-- Views the program reads
-- ---------------------------------------------------------------------------------------------
CREATE VIEW vw_Version AS
    SELECT '8.5.1.10000-12'::text AS Version;

CREATE VIEW vw_LocalVMS AS
    SELECT ObjectID, DisplayName, HostAddress
    FROM tbl_Location WHERE IsLocal = 1;

CREATE VIEW vw_GlobalUser AS
    SELECT ObjectID, Alias, FirstName, LastName, DisplayName, DTMFAccessID,
           PartitionObjectID, IsTemplate, LocationObjectID
    FROM tbl_User;

CREATE VIEW vw_User AS
    SELECT ObjectID, Alias, FirstName, LastName, DisplayName, DTMFAccessID,
           PartitionObjectID, IsTemplate, LocationObjectID, CosObjectID, MediaSwitchObjectID,
           CallHandlerObjectID, VoiceName
    FROM tbl_User;

-- Subscribers: real (non-template) users homed on this server.
CREATE VIEW vw_Subscriber AS
    SELECT u.Alias, u.FirstName, u.LastName, u.DTMFAccessID, u.DisplayName, u.ObjectID,
           u.CallHandlerObjectID, u.PartitionObjectID, u.CosObjectID, u.VoiceName
    FROM tbl_User u JOIN tbl_Location l ON l.ObjectID = u.LocationObjectID
    WHERE u.IsTemplate = 0 AND l.IsLocal = 1;

CREATE VIEW vw_SubscriberTemplate AS
    SELECT ObjectID, DisplayName, Alias, PartitionObjectID, CosObjectID
    FROM tbl_User WHERE IsTemplate = 1;

CREATE VIEW vw_UserTemplate AS
    SELECT ObjectID, Alias, DisplayName, PartitionObjectID, CosObjectID, MediaSwitchObjectID
    FROM tbl_User WHERE IsTemplate = 1;

CREATE VIEW vw_DistributionList AS
    SELECT Alias, DTMFAccessID, DisplayName, ObjectID, PartitionObjectID, LocationObjectID
    FROM tbl_DistributionList;

CREATE VIEW vw_Cos AS
    SELECT DisplayName, ObjectID FROM tbl_Cos;

CREATE VIEW vw_Partition AS
    SELECT Name, ObjectID, LocationObjectID FROM tbl_Partition;

CREATE VIEW vw_MediaSwitch AS
    SELECT DisplayName, ObjectID FROM tbl_MediaSwitch;

-- ---------------------------------------------------------------------------------------------
-- Stored procedures
-- ---------------------------------------------------------------------------------------------

-- Creates a user from a template. Returns one row, one column (objectid).
CREATE FUNCTION csp_SubscriberCreate(
    pAuditAlias               text DEFAULT NULL,
    pAuditComponent           text DEFAULT NULL,
    pAlias                    text DEFAULT NULL,
    pDTMFAccessID             text DEFAULT NULL,
    pDisplayName              text DEFAULT NULL,
    pTemplateObjectID         text DEFAULT NULL,
    pNoRestrictionTableCheck  integer DEFAULT NULL,
    pFirstName                text DEFAULT NULL,
    pLastName                 text DEFAULT NULL,
    pCosObjectID              text DEFAULT NULL,
    pMediaSwitchObjectID      text DEFAULT NULL,
    OUT ObjectID              text)
LANGUAGE plpgsql AS $$
DECLARE
    t        tbl_User%ROWTYPE;
    vLocal   varchar(36);
    vAlias   text := btrim(pAlias);
    vDTMF    text := nullif(btrim(pDTMFAccessID), '');
    vNewID   text := gen_random_uuid()::text;
BEGIN
    IF vAlias IS NULL OR vAlias = '' THEN
        RAISE EXCEPTION 'csp_SubscriberCreate: pAlias is required' USING ERRCODE = '22023';
    END IF;
    IF pTemplateObjectID IS NULL THEN
        RAISE EXCEPTION 'csp_SubscriberCreate: pTemplateObjectID is required' USING ERRCODE = '22023';
    END IF;

    SELECT * INTO t FROM tbl_User u
        WHERE u.ObjectID = btrim(pTemplateObjectID) AND u.IsTemplate = 1;
    IF NOT FOUND THEN
        RAISE EXCEPTION 'csp_SubscriberCreate: no user template with ObjectID %', pTemplateObjectID
            USING ERRCODE = '22023';
    END IF;

    SELECT l.ObjectID INTO vLocal FROM tbl_Location l WHERE l.IsLocal = 1;
    IF vLocal IS NULL THEN
        RAISE EXCEPTION 'csp_SubscriberCreate: no local location defined';
    END IF;

    IF EXISTS (SELECT 1 FROM tbl_User u WHERE lower(u.Alias) = lower(vAlias))
       OR EXISTS (SELECT 1 FROM tbl_DistributionList d WHERE lower(d.Alias) = lower(vAlias)) THEN
        RAISE EXCEPTION 'csp_SubscriberCreate: alias ''%'' is already in use', vAlias
            USING ERRCODE = '23505';
    END IF;

    IF vDTMF IS NOT NULL AND (
           EXISTS (SELECT 1 FROM tbl_User u
                   WHERE u.DTMFAccessID = vDTMF
                     AND u.PartitionObjectID IS NOT DISTINCT FROM t.PartitionObjectID)
        OR EXISTS (SELECT 1 FROM tbl_DistributionList d
                   WHERE d.DTMFAccessID = vDTMF
                     AND d.PartitionObjectID IS NOT DISTINCT FROM t.PartitionObjectID)) THEN
        RAISE EXCEPTION 'csp_SubscriberCreate: extension ''%'' is already in use in the partition', vDTMF
            USING ERRCODE = '23505';
    END IF;

    INSERT INTO tbl_User (ObjectID, Alias, FirstName, LastName, DisplayName, DTMFAccessID,
                          PartitionObjectID, LocationObjectID, CosObjectID, MediaSwitchObjectID,
                          CallHandlerObjectID, IsTemplate, LastModifiedBy)
    VALUES (vNewID, vAlias, pFirstName, pLastName,
            coalesce(nullif(pDisplayName, ''),
                     nullif(btrim(coalesce(pFirstName, '') || ' ' || coalesce(pLastName, '')), ''),
                     vAlias),
            vDTMF, t.PartitionObjectID, vLocal,
            coalesce(pCosObjectID, t.CosObjectID),
            coalesce(pMediaSwitchObjectID, t.MediaSwitchObjectID),
            gen_random_uuid()::text, 0,
            coalesce(pAuditAlias, '') || '/' || coalesce(pAuditComponent, ''));

    ObjectID := vNewID;
END
$$;

-- Modifies a user. Only the voice name is needed by the program; the other parameters are set
-- when given. An unknown ObjectID is an error. Returns one row (objectid).
CREATE FUNCTION csp_SubscriberModify(
    pAuditAlias       text DEFAULT NULL,
    pAuditComponent   text DEFAULT NULL,
    pObjectID         text DEFAULT NULL,
    pVoiceName        text DEFAULT NULL,
    pDisplayName      text DEFAULT NULL,
    pFirstName        text DEFAULT NULL,
    pLastName         text DEFAULT NULL,
    pDTMFAccessID     text DEFAULT NULL,
    OUT ObjectID      text)
LANGUAGE plpgsql AS $$
DECLARE
    vID text := btrim(pObjectID);
BEGIN
    IF vID IS NULL OR vID = '' THEN
        RAISE EXCEPTION 'csp_SubscriberModify: pObjectID is required' USING ERRCODE = '22023';
    END IF;

    UPDATE tbl_User u SET
        VoiceName      = coalesce(pVoiceName, u.VoiceName),
        DisplayName    = coalesce(pDisplayName, u.DisplayName),
        FirstName      = coalesce(pFirstName, u.FirstName),
        LastName       = coalesce(pLastName, u.LastName),
        DTMFAccessID   = coalesce(pDTMFAccessID, u.DTMFAccessID),
        LastModifiedBy = coalesce(pAuditAlias, '') || '/' || coalesce(pAuditComponent, '')
    WHERE u.ObjectID = vID;

    IF NOT FOUND THEN
        RAISE EXCEPTION 'csp_SubscriberModify: no user with ObjectID %', vID USING ERRCODE = '22023';
    END IF;

    ObjectID := vID;
END
$$;

-- ---------------------------------------------------------------------------------------------
-- Seed data
-- ---------------------------------------------------------------------------------------------
INSERT INTO tbl_Location (ObjectID, DisplayName, HostAddress, IsLocal) VALUES
    ('6e0a1b2c-0000-4000-8000-000000000001', 'cuc-local',  '127.0.0.1',   1),
    ('6e0a1b2c-0000-4000-8000-000000000002', 'cuc-remote', '192.0.2.10',  0);

INSERT INTO tbl_Partition (ObjectID, Name, LocationObjectID) VALUES
    ('7f1b2c3d-0000-4000-8000-000000000001', 'cuc-local Partition', '6e0a1b2c-0000-4000-8000-000000000001'),
    ('7f1b2c3d-0000-4000-8000-000000000002', 'cuc-remote Partition', '6e0a1b2c-0000-4000-8000-000000000002');

INSERT INTO tbl_Cos (ObjectID, DisplayName) VALUES
    ('802c3d4e-0000-4000-8000-000000000001', 'Voice Mail User COS'),
    ('802c3d4e-0000-4000-8000-000000000002', 'System');

INSERT INTO tbl_MediaSwitch (ObjectID, DisplayName) VALUES
    ('913d4e5f-0000-4000-8000-000000000001', 'PhoneSystem');

INSERT INTO tbl_User (ObjectID, Alias, FirstName, LastName, DisplayName, DTMFAccessID,
                      PartitionObjectID, LocationObjectID, CosObjectID, MediaSwitchObjectID,
                      CallHandlerObjectID, IsTemplate) VALUES
    -- templates
    ('a24e5f60-0000-4000-8000-000000000001', 'voicemailusertemplate', NULL, NULL,
     'Voice Mail User Template', NULL,
     '7f1b2c3d-0000-4000-8000-000000000001', '6e0a1b2c-0000-4000-8000-000000000001',
     '802c3d4e-0000-4000-8000-000000000001', '913d4e5f-0000-4000-8000-000000000001',
     'b35f6071-0000-4000-8000-000000000001', 1),
    ('a24e5f60-0000-4000-8000-000000000002', 'administratortemplate', NULL, NULL,
     'Administrator Template', NULL,
     '7f1b2c3d-0000-4000-8000-000000000001', '6e0a1b2c-0000-4000-8000-000000000001',
     '802c3d4e-0000-4000-8000-000000000002', '913d4e5f-0000-4000-8000-000000000001',
     'b35f6071-0000-4000-8000-000000000002', 1),
    -- local users
    ('a24e5f60-0000-4000-8000-000000000011', 'jsmith', 'John', 'Smith', 'John Smith', '1001',
     '7f1b2c3d-0000-4000-8000-000000000001', '6e0a1b2c-0000-4000-8000-000000000001',
     '802c3d4e-0000-4000-8000-000000000001', '913d4e5f-0000-4000-8000-000000000001',
     'b35f6071-0000-4000-8000-000000000011', 0),
    ('a24e5f60-0000-4000-8000-000000000012', 'mjones', 'Mary', 'Jones', 'Mary Jones', '1002',
     '7f1b2c3d-0000-4000-8000-000000000001', '6e0a1b2c-0000-4000-8000-000000000001',
     '802c3d4e-0000-4000-8000-000000000001', '913d4e5f-0000-4000-8000-000000000001',
     'b35f6071-0000-4000-8000-000000000012', 0),
    ('a24e5f60-0000-4000-8000-000000000013', 'operator', NULL, NULL, 'Operator', '0',
     '7f1b2c3d-0000-4000-8000-000000000001', '6e0a1b2c-0000-4000-8000-000000000001',
     '802c3d4e-0000-4000-8000-000000000002', '913d4e5f-0000-4000-8000-000000000001',
     'b35f6071-0000-4000-8000-000000000013', 0),
    ('a24e5f60-0000-4000-8000-000000000014', 'UndeliverableMessagesMailbox', NULL, NULL,
     'Undeliverable Messages Mailbox', NULL,
     '7f1b2c3d-0000-4000-8000-000000000001', '6e0a1b2c-0000-4000-8000-000000000001',
     '802c3d4e-0000-4000-8000-000000000002', '913d4e5f-0000-4000-8000-000000000001',
     'b35f6071-0000-4000-8000-000000000014', 0),
    -- a user homed on another location (global directory only, not a local subscriber)
    ('a24e5f60-0000-4000-8000-000000000021', 'rbrown', 'Robert', 'Brown', 'Robert Brown', '2001',
     '7f1b2c3d-0000-4000-8000-000000000002', '6e0a1b2c-0000-4000-8000-000000000002',
     NULL, NULL, NULL, 0);

INSERT INTO tbl_DistributionList (ObjectID, Alias, DisplayName, DTMFAccessID,
                                  PartitionObjectID, LocationObjectID) VALUES
    ('c4607182-0000-4000-8000-000000000001', 'allvoicemailusers', 'All Voice Mail Users', '9001',
     '7f1b2c3d-0000-4000-8000-000000000001', '6e0a1b2c-0000-4000-8000-000000000001'),
    ('c4607182-0000-4000-8000-000000000002', 'undeliverablemessages', 'Undeliverable Messages', NULL,
     '7f1b2c3d-0000-4000-8000-000000000001', '6e0a1b2c-0000-4000-8000-000000000001');
