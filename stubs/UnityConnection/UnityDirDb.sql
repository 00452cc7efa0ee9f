-- Stand-in for the voice-mail server's directory database (UnityDirDb), in PostgreSQL.
-- It holds the views the program reads, the procedure it calls (csp_credentialmodify), the
-- helpers its SQL uses (fn_tolower, the lvarchar type, comparing an extension with a decimal)
-- and sample data for every way the program selects users.
-- Loaded by start.sh into a freshly created database:
--   psql -v ON_ERROR_STOP=1 -v login_role=dbadmin -d UnityDirDb -f UnityDirDb.sql
-- The SQL front (SqlFront) turns the program's "execute procedure NAME (a=v, ...)" into
-- "SELECT NAME(a => v, ...)", so the procedure is a function here.
--
-- Credential EncryptionType values used here: 1 = MD5 (hex of md5(PIN)),
-- 4 = salted SHA-256 ("salt:hex of sha256(salt || credential)"), which csp_credentialmodify writes.

-- Informix's long text type, used by the program's "'1234'::lvarchar" arguments.
CREATE DOMAIN lvarchar AS text;

-- ---------------------------------------------------------------------------------------------
-- Tables
-- ---------------------------------------------------------------------------------------------

CREATE TABLE tbl_Location (
    ObjectID        char(36) PRIMARY KEY,
    DisplayName     varchar(64) NOT NULL,
    SmtpDomain      varchar(255),
    HostAddress     varchar(255),
    IsLocal         smallint NOT NULL DEFAULT 0
);

CREATE TABLE tbl_Configuration (
    FullName        varchar(255) PRIMARY KEY,
    Value           varchar(1024)
);

CREATE TABLE tbl_SchemaInformation (
    Product         varchar(64) NOT NULL,
    IsCurrent       smallint NOT NULL DEFAULT 0,
    InstallDate     timestamp NOT NULL
);

CREATE TABLE tbl_Cos (
    ObjectID        char(36) PRIMARY KEY,
    DisplayName     varchar(64) NOT NULL,
    LocationObjectID char(36) REFERENCES tbl_Location
);

CREATE TABLE tbl_MediaSwitch (
    ObjectID        char(36) PRIMARY KEY,
    DisplayName     varchar(64) NOT NULL,
    LocationObjectID char(36) REFERENCES tbl_Location
);

CREATE TABLE tbl_Partition (
    ObjectID        char(36) PRIMARY KEY,
    Name            varchar(64) NOT NULL,
    Description     varchar(255),
    LocationObjectID char(36) NOT NULL REFERENCES tbl_Location
);

CREATE TABLE tbl_MailboxStore (
    ObjectID        char(36) PRIMARY KEY,
    DisplayName     varchar(64) NOT NULL,
    MailDatabase    varchar(64) NOT NULL
);

-- Every user of the directory network, local or not. A user with a mailbox store is a
-- subscriber of this server.
CREATE TABLE tbl_User (
    ObjectID        char(36) PRIMARY KEY,
    Alias           varchar(64) NOT NULL UNIQUE,
    FirstName       varchar(64),
    LastName        varchar(64),
    DisplayName     varchar(64),
    EmailAddress    varchar(320),
    IsTemplate      smallint NOT NULL DEFAULT 0,
    LocationObjectID char(36) NOT NULL REFERENCES tbl_Location,
    PartitionObjectID char(36) REFERENCES tbl_Partition,
    CosObjectID     char(36) REFERENCES tbl_Cos,
    MediaSwitchObjectID char(36) REFERENCES tbl_MediaSwitch,
    MailboxStoreObjectID char(36) REFERENCES tbl_MailboxStore,
    CallHandlerObjectID char(36)
);

CREATE TABLE tbl_DistributionList (
    ObjectID        char(36) PRIMARY KEY,
    Alias           varchar(64) NOT NULL UNIQUE,
    DisplayName     varchar(64),
    IsPublic        smallint NOT NULL DEFAULT 1,
    LocationObjectID char(36) NOT NULL REFERENCES tbl_Location
);

CREATE TABLE tbl_DistributionListMember (
    ObjectID        char(36) PRIMARY KEY,
    DistributionListObjectID char(36) NOT NULL REFERENCES tbl_DistributionList,
    MemberUserObjectID char(36) NOT NULL REFERENCES tbl_User
);

-- Extensions (dial strings). IDIndex 0 is an owner's primary extension, higher ones alternates.
CREATE TABLE tbl_DtmfAccessID (
    ObjectID        char(36) PRIMARY KEY,
    DtmfAccessID    varchar(40) NOT NULL,
    IDIndex         integer NOT NULL DEFAULT 0,
    PartitionObjectID char(36) REFERENCES tbl_Partition,
    UserObjectID    char(36) REFERENCES tbl_User,
    DistributionListObjectID char(36) REFERENCES tbl_DistributionList
);

CREATE TABLE tbl_CredentialPolicy (
    ObjectID        char(36) PRIMARY KEY,
    DisplayName     varchar(64) NOT NULL,
    MinLength       integer NOT NULL
);

-- CredentialType 3 = web application password, 4 = phone PIN.
CREATE TABLE tbl_Credential (
    ObjectID        char(36) PRIMARY KEY DEFAULT gen_random_uuid()::char(36),
    UserObjectID    char(36) NOT NULL REFERENCES tbl_User,
    CredentialType  integer NOT NULL,
    Credentials     varchar(256),
    EncryptionType  integer NOT NULL,
    TimeChanged     timestamp NOT NULL DEFAULT now(),
    CredMustChange  smallint NOT NULL DEFAULT 0,
    CantChange      smallint NOT NULL DEFAULT 0,
    DoesntExpire    smallint NOT NULL DEFAULT 0,
    UNIQUE (UserObjectID, CredentialType)
);

-- Who changed which credential through csp_credentialmodify, and when.
CREATE TABLE tbl_CredentialAudit (
    TimeChanged     timestamp NOT NULL DEFAULT now(),
    AuditAlias      varchar(64),
    AuditComponent  varchar(64),
    UserObjectID    char(36) NOT NULL,
    CredentialType  integer NOT NULL
);

-- ---------------------------------------------------------------------------------------------
-- Functions and operators
-- ---------------------------------------------------------------------------------------------

CREATE FUNCTION fn_tolower(pText text) RETURNS text
    LANGUAGE sql IMMUTABLE AS $$ SELECT lower(pText) $$;

-- The salted SHA-256 form stored for EncryptionType 4.
CREATE FUNCTION fn_hashcredential(pCredential text) RETURNS text
    LANGUAGE sql VOLATILE AS $$
    SELECT s.Salt || ':' || encode(sha256(convert_to(s.Salt || pCredential, 'UTF8')), 'hex')
    FROM (SELECT substr(md5(gen_random_uuid()::text), 1, 16) AS Salt) s
$$;

-- The extension-range query compares DtmfAccessID (text) with CAST('...' as decimal(20)), which
-- Informix does by converting the text to a number. An extension that is not all digits never
-- matches.
CREATE FUNCTION fn_dtmf_le(pDtmf varchar, pNumber numeric) RETURNS boolean
    LANGUAGE sql IMMUTABLE AS $$
    SELECT CASE WHEN pDtmf ~ '^[0-9]+$' THEN pDtmf::numeric <= pNumber END
$$;

CREATE FUNCTION fn_dtmf_ge(pDtmf varchar, pNumber numeric) RETURNS boolean
    LANGUAGE sql IMMUTABLE AS $$
    SELECT CASE WHEN pDtmf ~ '^[0-9]+$' THEN pDtmf::numeric >= pNumber END
$$;

CREATE OPERATOR <= (LEFTARG = varchar, RIGHTARG = numeric, FUNCTION = fn_dtmf_le);
CREATE OPERATOR >= (LEFTARG = varchar, RIGHTARG = numeric, FUNCTION = fn_dtmf_ge);

-- Changes one credential of one user. Only the arguments given are applied; the other flags
-- keep their values. A new credential is stored hashed (EncryptionType 4) with the time of the
-- change. An unknown user or credential type raises an error.
CREATE FUNCTION csp_credentialmodify(
    pAuditAlias      text DEFAULT NULL,
    pAuditComponent  text DEFAULT NULL,
    pCredentialType  integer DEFAULT NULL,
    pUserObjectID    text DEFAULT NULL,
    pstrCredentials  lvarchar DEFAULT NULL,
    pCredMustChange  integer DEFAULT NULL,
    pCantChange      integer DEFAULT NULL,
    pDoesntExpire    integer DEFAULT NULL
) RETURNS void
    LANGUAGE plpgsql AS $$
BEGIN
    IF pCredentialType IS NULL OR pCredentialType NOT IN (3, 4) THEN
        RAISE EXCEPTION 'Unknown credential type: %', coalesce(pCredentialType::text, 'NULL');
    END IF;
    IF NOT EXISTS (SELECT 1 FROM tbl_User WHERE ObjectID = pUserObjectID) THEN
        RAISE EXCEPTION 'Unknown user ObjectID: %', coalesce(pUserObjectID, 'NULL');
    END IF;

    IF NOT EXISTS (SELECT 1 FROM tbl_Credential
                   WHERE UserObjectID = pUserObjectID AND CredentialType = pCredentialType) THEN
        IF pstrCredentials IS NULL THEN
            RAISE EXCEPTION 'User % has no credential of type %', pUserObjectID, pCredentialType;
        END IF;
        INSERT INTO tbl_Credential (UserObjectID, CredentialType, Credentials, EncryptionType)
            VALUES (pUserObjectID, pCredentialType, fn_hashcredential(pstrCredentials), 4);
    ELSIF pstrCredentials IS NOT NULL THEN
        UPDATE tbl_Credential
            SET Credentials = fn_hashcredential(pstrCredentials), EncryptionType = 4, TimeChanged = now()
            WHERE UserObjectID = pUserObjectID AND CredentialType = pCredentialType;
    END IF;

    UPDATE tbl_Credential
        SET CredMustChange = coalesce(pCredMustChange, CredMustChange),
            CantChange = coalesce(pCantChange, CantChange),
            DoesntExpire = coalesce(pDoesntExpire, DoesntExpire)
        WHERE UserObjectID = pUserObjectID AND CredentialType = pCredentialType;

    INSERT INTO tbl_CredentialAudit (AuditAlias, AuditComponent, UserObjectID, CredentialType)
        VALUES (pAuditAlias, pAuditComponent, pUserObjectID, pCredentialType);
END
$$;

-- ---------------------------------------------------------------------------------------------
-- Views the program reads
-- ---------------------------------------------------------------------------------------------

CREATE VIEW vw_LocalVMS AS
    SELECT ObjectID, DisplayName, SmtpDomain, HostAddress
    FROM tbl_Location WHERE IsLocal = 1;

CREATE VIEW vw_Configuration AS
    SELECT FullName, Value FROM tbl_Configuration;

CREATE VIEW vw_SchemaInformation AS
    SELECT Product, IsCurrent, InstallDate FROM tbl_SchemaInformation;

CREATE VIEW vw_Cos AS
    SELECT ObjectID, DisplayName, LocationObjectID FROM tbl_Cos;

CREATE VIEW vw_MediaSwitch AS
    SELECT ObjectID, DisplayName, LocationObjectID FROM tbl_MediaSwitch;

CREATE VIEW vw_Partition AS
    SELECT ObjectID, Name, Description, LocationObjectID FROM tbl_Partition;

CREATE VIEW vw_MailboxStoreMap AS
    SELECT ObjectID, DisplayName, MailDatabase FROM tbl_MailboxStore;

CREATE VIEW vw_DtmfAccessID AS
    SELECT d.ObjectID, d.DtmfAccessID, d.IDIndex, d.PartitionObjectID,
           d.UserObjectID AS Parent_GlobalUserObjectID,
           CASE WHEN u.MailboxStoreObjectID IS NOT NULL THEN d.UserObjectID END AS Parent_SubscriberObjectID,
           d.DistributionListObjectID AS Parent_DistributionListObjectID,
           CAST(NULL AS char(36)) AS Parent_ContactObjectID
    FROM tbl_DtmfAccessID d LEFT JOIN tbl_User u ON u.ObjectID = d.UserObjectID;

CREATE VIEW vw_GlobalUser AS
    SELECT u.ObjectID, u.Alias, u.FirstName, u.LastName, u.DisplayName, u.EmailAddress,
           u.IsTemplate, u.LocationObjectID, u.PartitionObjectID,
           (SELECT d.DtmfAccessID FROM tbl_DtmfAccessID d
            WHERE d.UserObjectID = u.ObjectID AND d.IDIndex = 0) AS DtmfAccessID
    FROM tbl_User u;

CREATE VIEW vw_Subscriber AS
    SELECT u.ObjectID, u.Alias, u.FirstName, u.LastName, u.DisplayName, u.EmailAddress,
           u.IsTemplate, u.LocationObjectID, u.PartitionObjectID, u.CosObjectID,
           u.MediaSwitchObjectID, u.MailboxStoreObjectID, u.CallHandlerObjectID,
           (SELECT d.DtmfAccessID FROM tbl_DtmfAccessID d
            WHERE d.UserObjectID = u.ObjectID AND d.IDIndex = 0) AS DtmfAccessID
    FROM tbl_User u
    WHERE u.MailboxStoreObjectID IS NOT NULL;

CREATE VIEW vw_Alias AS
    SELECT Alias, ObjectID AS Object_GlobalUserObjectID, CAST(NULL AS char(36)) AS Object_ContactObjectID
    FROM tbl_User;

CREATE VIEW vw_DistributionList AS
    SELECT l.ObjectID, l.Alias, l.DisplayName, l.IsPublic, l.LocationObjectID,
           (SELECT d.DtmfAccessID FROM tbl_DtmfAccessID d
            WHERE d.DistributionListObjectID = l.ObjectID AND d.IDIndex = 0) AS DtmfAccessID
    FROM tbl_DistributionList l;

CREATE VIEW vw_DistributionListMember AS
    SELECT ObjectID, DistributionListObjectID, MemberUserObjectID FROM tbl_DistributionListMember;

CREATE VIEW vw_CredentialPolicy AS
    SELECT ObjectID, DisplayName, MinLength FROM tbl_CredentialPolicy;

CREATE VIEW vw_Credential AS
    SELECT ObjectID, UserObjectID, CredentialType, Credentials, EncryptionType, TimeChanged,
           CredMustChange, CantChange, DoesntExpire
    FROM tbl_Credential;

-- ---------------------------------------------------------------------------------------------
-- Sample data
-- ---------------------------------------------------------------------------------------------

INSERT INTO tbl_Location VALUES
    ('6f1c2a10-0000-4000-8000-000000000001', 'vmsrv01', 'vmsrv01.example.com', 'vmsrv01.example.com', 1),
    ('6f1c2a10-0000-4000-8000-000000000002', 'vmsrv02', 'vmsrv02.example.com', 'vmsrv02.example.com', 0);

INSERT INTO tbl_Configuration VALUES
    ('System.SystemSetup.PlatformConfiguration.deployment', 'standalone'),
    ('System.Messaging.MaxMessageLength', '300');

INSERT INTO tbl_SchemaInformation VALUES
    ('11.5.1.10000ES12-4', 0, '2021-03-02 10:15:00'),
    ('12.5.1.11900ES21-7', 1, '2023-06-20 09:30:00');

INSERT INTO tbl_Cos VALUES
    ('7a2b3c40-0000-4000-8000-000000000001', 'Voice Mail User COS', '6f1c2a10-0000-4000-8000-000000000001'),
    ('7a2b3c40-0000-4000-8000-000000000002', 'Executive COS', '6f1c2a10-0000-4000-8000-000000000001');

INSERT INTO tbl_MediaSwitch VALUES
    ('8b3c4d50-0000-4000-8000-000000000001', 'Main Office Phone System', '6f1c2a10-0000-4000-8000-000000000001'),
    ('8b3c4d50-0000-4000-8000-000000000002', 'Branch Office Phone System', '6f1c2a10-0000-4000-8000-000000000001');

INSERT INTO tbl_Partition VALUES
    ('9c4d5e60-0000-4000-8000-000000000001', 'vmsrv01 Partition', 'Default partition of vmsrv01', '6f1c2a10-0000-4000-8000-000000000001'),
    ('9c4d5e60-0000-4000-8000-000000000002', 'vmsrv02 Partition', 'Default partition of vmsrv02', '6f1c2a10-0000-4000-8000-000000000002');

INSERT INTO tbl_MailboxStore VALUES
    ('ad5e6f70-0000-4000-8000-000000000001', 'Mailbox Store 1', 'MailboxDb1');

-- Columns: ObjectID, Alias, FirstName, LastName, DisplayName, EmailAddress, IsTemplate,
-- LocationObjectID, PartitionObjectID, CosObjectID, MediaSwitchObjectID, MailboxStoreObjectID,
-- CallHandlerObjectID
INSERT INTO tbl_User VALUES
    ('0d1e2f30-0000-4000-8000-000000000001', 'jsmith', 'John', 'Smith', 'John Smith', 'jsmith@example.com', 0,
     '6f1c2a10-0000-4000-8000-000000000001', '9c4d5e60-0000-4000-8000-000000000001', '7a2b3c40-0000-4000-8000-000000000001',
     '8b3c4d50-0000-4000-8000-000000000001', 'ad5e6f70-0000-4000-8000-000000000001', 'c1000000-0000-4000-8000-000000000001'),
    ('0d1e2f30-0000-4000-8000-000000000002', 'mjones', 'Mary', 'Jones', 'Mary Jones', 'mjones@example.com', 0,
     '6f1c2a10-0000-4000-8000-000000000001', '9c4d5e60-0000-4000-8000-000000000001', '7a2b3c40-0000-4000-8000-000000000001',
     '8b3c4d50-0000-4000-8000-000000000001', 'ad5e6f70-0000-4000-8000-000000000001', 'c1000000-0000-4000-8000-000000000002'),
    ('0d1e2f30-0000-4000-8000-000000000003', 'bobrien', 'Brian', 'O''Brien', 'Brian O''Brien', 'bobrien@example.com', 0,
     '6f1c2a10-0000-4000-8000-000000000001', '9c4d5e60-0000-4000-8000-000000000001', '7a2b3c40-0000-4000-8000-000000000002',
     '8b3c4d50-0000-4000-8000-000000000001', 'ad5e6f70-0000-4000-8000-000000000001', 'c1000000-0000-4000-8000-000000000003'),
    ('0d1e2f30-0000-4000-8000-000000000004', 'lchen', 'Li', 'Chen', 'Li Chen', NULL, 0,
     '6f1c2a10-0000-4000-8000-000000000001', '9c4d5e60-0000-4000-8000-000000000001', '7a2b3c40-0000-4000-8000-000000000002',
     '8b3c4d50-0000-4000-8000-000000000002', 'ad5e6f70-0000-4000-8000-000000000001', 'c1000000-0000-4000-8000-000000000004'),
    ('0d1e2f30-0000-4000-8000-000000000005', 'kpatel', 'Kiran', 'Patel', 'Kiran Patel', 'kpatel@example.com', 0,
     '6f1c2a10-0000-4000-8000-000000000001', '9c4d5e60-0000-4000-8000-000000000001', '7a2b3c40-0000-4000-8000-000000000001',
     '8b3c4d50-0000-4000-8000-000000000001', 'ad5e6f70-0000-4000-8000-000000000001', 'c1000000-0000-4000-8000-000000000005'),
    ('0d1e2f30-0000-4000-8000-000000000006', 'agarcia', 'Ana', 'Garcia', 'Ana Garcia', 'agarcia@example.com', 0,
     '6f1c2a10-0000-4000-8000-000000000001', '9c4d5e60-0000-4000-8000-000000000002', '7a2b3c40-0000-4000-8000-000000000001',
     '8b3c4d50-0000-4000-8000-000000000002', 'ad5e6f70-0000-4000-8000-000000000001', 'c1000000-0000-4000-8000-000000000006'),
    ('0d1e2f30-0000-4000-8000-000000000007', 'tnguyen', 'Tuan', 'Nguyen', 'Tuan Nguyen', 'tnguyen@example.com', 0,
     '6f1c2a10-0000-4000-8000-000000000001', '9c4d5e60-0000-4000-8000-000000000001', '7a2b3c40-0000-4000-8000-000000000002',
     '8b3c4d50-0000-4000-8000-000000000002', 'ad5e6f70-0000-4000-8000-000000000001', 'c1000000-0000-4000-8000-000000000007'),
    ('0d1e2f30-0000-4000-8000-000000000008', 'eschmidt', 'Eva', 'Schmidt', 'Eva Schmidt', 'eschmidt@example.com', 0,
     '6f1c2a10-0000-4000-8000-000000000001', '9c4d5e60-0000-4000-8000-000000000002', '7a2b3c40-0000-4000-8000-000000000002',
     '8b3c4d50-0000-4000-8000-000000000002', 'ad5e6f70-0000-4000-8000-000000000001', 'c1000000-0000-4000-8000-000000000008'),
    -- A template: left out wherever the queries ask for IsTemplate = 0.
    ('0d1e2f30-0000-4000-8000-000000000009', 'voicemailusertemplate', NULL, NULL, 'Voice Mail User Template', NULL, 1,
     '6f1c2a10-0000-4000-8000-000000000001', '9c4d5e60-0000-4000-8000-000000000001', '7a2b3c40-0000-4000-8000-000000000001',
     '8b3c4d50-0000-4000-8000-000000000001', 'ad5e6f70-0000-4000-8000-000000000001', 'c1000000-0000-4000-8000-000000000009'),
    -- A user without a partition: left out wherever the queries ask for a partition.
    ('0d1e2f30-0000-4000-8000-000000000010', 'nopartition', 'Nora', 'Quinn', 'Nora Quinn', 'nquinn@example.com', 0,
     '6f1c2a10-0000-4000-8000-000000000001', NULL, '7a2b3c40-0000-4000-8000-000000000001',
     '8b3c4d50-0000-4000-8000-000000000001', 'ad5e6f70-0000-4000-8000-000000000001', 'c1000000-0000-4000-8000-000000000010'),
    -- A user homed on the other server: a global user, no subscriber here.
    ('0d1e2f30-0000-4000-8000-000000000011', 'rwilson', 'Rachel', 'Wilson', 'Rachel Wilson', 'rwilson@example.com', 0,
     '6f1c2a10-0000-4000-8000-000000000002', '9c4d5e60-0000-4000-8000-000000000002', NULL,
     NULL, NULL, NULL);

INSERT INTO tbl_DistributionList VALUES
    ('be6f7080-0000-4000-8000-000000000001', 'allvoicemailusers', 'All Voice Mail Users', 1, '6f1c2a10-0000-4000-8000-000000000001'),
    ('be6f7080-0000-4000-8000-000000000002', 'salesteam', 'Sales Team', 1, '6f1c2a10-0000-4000-8000-000000000001');

INSERT INTO tbl_DistributionListMember VALUES
    ('cf708190-0000-4000-8000-000000000001', 'be6f7080-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000001'),
    ('cf708190-0000-4000-8000-000000000002', 'be6f7080-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000002'),
    ('cf708190-0000-4000-8000-000000000003', 'be6f7080-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000003'),
    ('cf708190-0000-4000-8000-000000000004', 'be6f7080-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000004'),
    ('cf708190-0000-4000-8000-000000000005', 'be6f7080-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000005'),
    ('cf708190-0000-4000-8000-000000000006', 'be6f7080-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000006'),
    ('cf708190-0000-4000-8000-000000000007', 'be6f7080-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000007'),
    ('cf708190-0000-4000-8000-000000000008', 'be6f7080-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000008'),
    ('cf708190-0000-4000-8000-000000000009', 'be6f7080-0000-4000-8000-000000000002', '0d1e2f30-0000-4000-8000-000000000001'),
    ('cf708190-0000-4000-8000-000000000010', 'be6f7080-0000-4000-8000-000000000002', '0d1e2f30-0000-4000-8000-000000000003'),
    ('cf708190-0000-4000-8000-000000000011', 'be6f7080-0000-4000-8000-000000000002', '0d1e2f30-0000-4000-8000-000000000006');

-- Columns: ObjectID, DtmfAccessID, IDIndex, PartitionObjectID, UserObjectID, DistributionListObjectID
-- tnguyen and eschmidt share extension 2003 in different partitions.
INSERT INTO tbl_DtmfAccessID VALUES
    ('d0000000-0000-4000-8000-000000000001', '1001', 0, '9c4d5e60-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000001', NULL),
    ('d0000000-0000-4000-8000-000000000002', '1002', 0, '9c4d5e60-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000002', NULL),
    ('d0000000-0000-4000-8000-000000000003', '1003', 0, '9c4d5e60-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000003', NULL),
    ('d0000000-0000-4000-8000-000000000004', '1004', 0, '9c4d5e60-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000004', NULL),
    ('d0000000-0000-4000-8000-000000000005', '1005', 0, '9c4d5e60-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000005', NULL),
    ('d0000000-0000-4000-8000-000000000006', '2001', 0, '9c4d5e60-0000-4000-8000-000000000002', '0d1e2f30-0000-4000-8000-000000000006', NULL),
    ('d0000000-0000-4000-8000-000000000007', '2003', 0, '9c4d5e60-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000007', NULL),
    ('d0000000-0000-4000-8000-000000000008', '2003', 0, '9c4d5e60-0000-4000-8000-000000000002', '0d1e2f30-0000-4000-8000-000000000008', NULL),
    ('d0000000-0000-4000-8000-000000000009', '1999', 0, '9c4d5e60-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000009', NULL),
    ('d0000000-0000-4000-8000-000000000010', '1006', 0, NULL, '0d1e2f30-0000-4000-8000-000000000010', NULL),
    ('d0000000-0000-4000-8000-000000000011', '3001', 0, '9c4d5e60-0000-4000-8000-000000000002', '0d1e2f30-0000-4000-8000-000000000011', NULL),
    -- An alternate extension of John Smith.
    ('d0000000-0000-4000-8000-000000000012', '5001', 1, '9c4d5e60-0000-4000-8000-000000000001', '0d1e2f30-0000-4000-8000-000000000001', NULL),
    ('d0000000-0000-4000-8000-000000000013', '9000', 0, '9c4d5e60-0000-4000-8000-000000000001', NULL, 'be6f7080-0000-4000-8000-000000000001'),
    ('d0000000-0000-4000-8000-000000000014', '9001', 0, '9c4d5e60-0000-4000-8000-000000000001', NULL, 'be6f7080-0000-4000-8000-000000000002');

INSERT INTO tbl_CredentialPolicy VALUES
    ('e1000000-0000-4000-8000-000000000001', 'Recommended Voice Mail Authentication Rule', 6),
    ('e1000000-0000-4000-8000-000000000002', 'Recommended Web Application Authentication Rule', 8);

-- PINs (type 4): jsmith, mjones, tnguyen and nopartition still have MD5 hashes (EncryptionType 1).
INSERT INTO tbl_Credential (UserObjectID, CredentialType, Credentials, EncryptionType, TimeChanged) VALUES
    ('0d1e2f30-0000-4000-8000-000000000001', 4, md5('135791'), 1, '2019-05-14 08:00:00'),
    ('0d1e2f30-0000-4000-8000-000000000002', 4, md5('246802'), 1, '2019-05-14 08:00:00'),
    ('0d1e2f30-0000-4000-8000-000000000003', 4, fn_hashcredential('314159'), 4, '2024-01-09 11:20:00'),
    ('0d1e2f30-0000-4000-8000-000000000004', 4, fn_hashcredential('271828'), 4, '2024-01-09 11:21:00'),
    ('0d1e2f30-0000-4000-8000-000000000005', 4, fn_hashcredential('161803'), 4, '2024-02-01 16:05:00'),
    ('0d1e2f30-0000-4000-8000-000000000006', 4, fn_hashcredential('141421'), 4, '2024-02-01 16:06:00'),
    ('0d1e2f30-0000-4000-8000-000000000007', 4, md5('173205'), 1, '2018-11-30 09:45:00'),
    ('0d1e2f30-0000-4000-8000-000000000008', 4, fn_hashcredential('223606'), 4, '2024-03-12 10:00:00'),
    ('0d1e2f30-0000-4000-8000-000000000010', 4, md5('112358'), 1, '2019-07-01 12:00:00'),
    ('0d1e2f30-0000-4000-8000-000000000011', 4, fn_hashcredential('998877'), 4, '2024-04-02 13:30:00');

-- Web passwords (type 3).
INSERT INTO tbl_Credential (UserObjectID, CredentialType, Credentials, EncryptionType, TimeChanged)
    SELECT ObjectID, 3, fn_hashcredential('Welcome!' || Alias), 4, '2024-01-02 09:00:00'
    FROM tbl_User WHERE IsTemplate = 0;

-- ---------------------------------------------------------------------------------------------
-- Rights of the program's login role
-- ---------------------------------------------------------------------------------------------

GRANT USAGE ON SCHEMA public TO :"login_role";
GRANT SELECT, INSERT, UPDATE, DELETE ON ALL TABLES IN SCHEMA public TO :"login_role";
GRANT EXECUTE ON ALL FUNCTIONS IN SCHEMA public TO :"login_role";
GRANT USAGE ON DOMAIN lvarchar TO :"login_role";
