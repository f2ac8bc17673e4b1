-- The portal's database (PostgreSQL). Each sp... procedure that the portal calls is a function of
-- the same name and parameters; the SQL Server stand-in turns "EXEC sp @a" into a call of it.

CREATE TABLE global_option (
    business_unit_guid uuid NULL,
    option_code text NOT NULL,
    option_value text NOT NULL
);

CREATE TABLE mt_admin_user (
    user_guid uuid PRIMARY KEY,
    username text NOT NULL UNIQUE,
    pwd_hash text NOT NULL,
    pwd_salt text NOT NULL,
    pwd_format integer NOT NULL,
    change_password boolean NOT NULL DEFAULT false,
    disabled boolean NOT NULL DEFAULT false
);

CREATE TABLE logged_out_session (
    auth_cookie text PRIMARY KEY,
    logged_out_utc timestamp NOT NULL DEFAULT (now() AT TIME ZONE 'utc')
);

CREATE TABLE audit_log (
    audit_id serial PRIMARY KEY,
    date_created_utc timestamp NOT NULL,
    ip_address text,
    user_guid uuid,
    user_name text,
    message text,
    extra_details text
);

CREATE TABLE business_unit (
    business_unit_guid uuid PRIMARY KEY,
    name text NOT NULL,
    tenant_type integer NOT NULL DEFAULT 0,
    tenant_key text NOT NULL,
    disabled boolean NOT NULL DEFAULT false,
    tenancy_key text NOT NULL DEFAULT upper(replace(gen_random_uuid()::text, '-', '')),
    tenancy_key_date_utc timestamp NOT NULL DEFAULT (now() AT TIME ZONE 'utc'),
    tracker integer NOT NULL DEFAULT 0
);

CREATE TABLE app_user (
    user_id serial PRIMARY KEY,
    user_guid uuid NOT NULL UNIQUE,
    business_unit_guid uuid NOT NULL REFERENCES business_unit,
    username text NOT NULL,
    pwd_hash text NOT NULL,
    pwd_salt text NOT NULL,
    pwd_format integer NOT NULL,
    change_password boolean NOT NULL DEFAULT false,
    disabled boolean NOT NULL DEFAULT false,
    is_admin boolean NOT NULL DEFAULT false,
    first_name text NOT NULL DEFAULT '',
    last_name text NOT NULL DEFAULT '',
    email text NOT NULL DEFAULT '',
    phone text NOT NULL DEFAULT '',
    country text NOT NULL DEFAULT ''
);

CREATE TABLE password_history (
    history_id serial PRIMARY KEY,
    user_guid uuid NOT NULL,
    pwd_hash text NOT NULL,
    pwd_salt text NOT NULL,
    pwd_format integer NOT NULL
);

CREATE TABLE user_group (
    group_guid uuid PRIMARY KEY,
    business_unit_guid uuid NOT NULL REFERENCES business_unit,
    name text NOT NULL,
    is_system_group boolean NOT NULL DEFAULT false
);

CREATE TABLE user_group_member (
    group_guid uuid NOT NULL REFERENCES user_group,
    user_guid uuid NOT NULL,
    PRIMARY KEY (group_guid, user_guid)
);

CREATE TABLE license (
    license_id serial PRIMARY KEY,
    business_unit_guid uuid NOT NULL REFERENCES business_unit,
    license_json text NOT NULL
);

CREATE TABLE skin (
    business_unit_guid uuid PRIMARY KEY REFERENCES business_unit,
    site_title text NOT NULL
);

CREATE TABLE folder (
    folder_guid uuid PRIMARY KEY,
    business_unit_guid uuid NOT NULL REFERENCES business_unit,
    name text NOT NULL
);

CREATE TABLE folder_group (
    folder_guid uuid NOT NULL REFERENCES folder,
    group_guid uuid NOT NULL REFERENCES user_group,
    PRIMARY KEY (folder_guid, group_guid)
);

CREATE TABLE template (
    template_guid uuid PRIMARY KEY,
    business_unit_guid uuid NOT NULL REFERENCES business_unit,
    name text NOT NULL,
    definition text NOT NULL,
    translation text
);

-- A project published into a folder.
CREATE TABLE template_group (
    template_group_guid uuid PRIMARY KEY,
    template_guid uuid NOT NULL REFERENCES template,
    folder_guid uuid NOT NULL REFERENCES folder,
    name text NOT NULL,
    allow_anonymous boolean NOT NULL DEFAULT false
);

CREATE TABLE template_group_output (
    template_group_guid uuid NOT NULL REFERENCES template_group,
    output_name text NOT NULL,
    format text NOT NULL
);

-- Portal administrators.

CREATE FUNCTION spMultiTenantAdmin_UserByUsername(text)
RETURNS TABLE ("UserGuid" uuid, "Username" text, "PwdHash" text, "PwdSalt" text, "PwdFormat" integer, "ChangePassword" boolean, "Disabled" boolean)
LANGUAGE sql AS $$
    SELECT user_guid, username, pwd_hash, pwd_salt, pwd_format, change_password, disabled FROM mt_admin_user WHERE lower(username) = lower($1)
$$;

CREATE FUNCTION spMultiTenantAdmin_UserByUserGuid(uuid)
RETURNS TABLE ("UserGuid" uuid, "Username" text)
LANGUAGE sql AS $$
    SELECT user_guid, username FROM mt_admin_user WHERE user_guid = $1
$$;

CREATE FUNCTION spMultiTenantAdmin_UpdateUser(text, text, text, integer, boolean)
RETURNS void
LANGUAGE sql AS $$
    UPDATE mt_admin_user SET pwd_hash = $2, pwd_salt = $3, pwd_format = $4, change_password = $5 WHERE lower(username) = lower($1)
$$;

-- Tenants.

CREATE FUNCTION spTenant_ProvisionTenant(uuid, uuid, text, text, text, text, text, text, integer, text, text, integer, text)
RETURNS void
LANGUAGE sql AS $$
    INSERT INTO business_unit (business_unit_guid, name, tenant_type, tenant_key) VALUES ($1, $3, $12, $11);
    INSERT INTO app_user (user_guid, business_unit_guid, username, pwd_hash, pwd_salt, pwd_format, change_password, is_admin, first_name, last_name, email)
        VALUES ($2, $1, $6, $7, $8, $9, true, true, $4, $5, $10);
    INSERT INTO password_history (user_guid, pwd_hash, pwd_salt, pwd_format) VALUES ($2, $7, $8, $9);
    INSERT INTO user_group (group_guid, business_unit_guid, name, is_system_group) VALUES
        (gen_random_uuid(), $1, 'All Users', true),
        (gen_random_uuid(), $1, 'Mobile App Users', true);
    INSERT INTO user_group_member (group_guid, user_guid) SELECT group_guid, $2 FROM user_group WHERE business_unit_guid = $1 AND name = 'All Users';
    INSERT INTO global_option (business_unit_guid, option_code, option_value) VALUES ($1, 'LicenseHolder', $13);
$$;

CREATE FUNCTION spTenant_CreateAdminUser(uuid, uuid, text, text, text, text, text, integer, text)
RETURNS void
LANGUAGE sql AS $$
    INSERT INTO app_user (user_guid, business_unit_guid, username, pwd_hash, pwd_salt, pwd_format, change_password, is_admin, first_name, last_name, email)
        VALUES ($2, $1, $5, $6, $7, $8, true, true, $3, $4, $9);
    INSERT INTO password_history (user_guid, pwd_hash, pwd_salt, pwd_format) VALUES ($2, $6, $7, $8);
    INSERT INTO user_group_member (group_guid, user_guid) SELECT group_guid, $2 FROM user_group WHERE business_unit_guid = $1 AND name = 'All Users';
$$;

CREATE FUNCTION spTenant_UpdateTenant(uuid, text, integer)
RETURNS void
LANGUAGE sql AS $$
    UPDATE business_unit SET name = $2, tenant_type = $3 WHERE business_unit_guid = $1
$$;

CREATE FUNCTION spTenant_ChangeStatus(uuid, boolean)
RETURNS void
LANGUAGE sql AS $$
    UPDATE business_unit SET disabled = $2 WHERE business_unit_guid = $1
$$;

-- The enabled administrators of one tenant, or of all when the tenant is NULL.
CREATE FUNCTION spTenant_GetEmails(uuid)
RETURNS TABLE ("Email_Address" text)
LANGUAGE sql AS $$
    SELECT email FROM app_user WHERE is_admin AND NOT disabled AND email <> '' AND ($1 IS NULL OR business_unit_guid = $1) ORDER BY email
$$;

-- Projects.

CREATE FUNCTION spTenant_GetExistingProjectListByBu(uuid)
RETURNS TABLE ("Template_Guid" uuid, "Template_Name" text)
LANGUAGE sql AS $$
    SELECT template_guid, name FROM template WHERE business_unit_guid = $1 ORDER BY name
$$;

-- The default tenant's published projects, one row per group output, grouped by project.
CREATE FUNCTION spTenant_GetDefaultPublishedProjectList(uuid)
RETURNS TABLE ("Template_Guid" uuid, "Template_Name" text, "Template_Group_Guid" uuid, "Output_Name" text)
LANGUAGE sql AS $$
    SELECT t.template_guid, t.name, g.template_group_guid, o.output_name
    FROM template t
    JOIN template_group g ON g.template_guid = t.template_guid
    LEFT JOIN template_group_output o ON o.template_group_guid = g.template_group_guid
    WHERE t.business_unit_guid = (SELECT option_value::uuid FROM global_option WHERE business_unit_guid IS NULL AND option_code = 'DefaultTenant')
    ORDER BY t.name, t.template_guid, o.output_name
$$;

CREATE FUNCTION spTenant_CopyGroupOutputs(uuid, uuid)
RETURNS void
LANGUAGE sql AS $$
    INSERT INTO template_group_output (template_group_guid, output_name, format)
        SELECT $2, output_name, format FROM template_group_output WHERE template_group_guid = $1
$$;

-- Seed: the global options, the default tenant with its sample projects, and the first portal
-- administrator (admin / Welcome-2026, to be changed at first sign-in).

INSERT INTO business_unit (business_unit_guid, name, tenant_type, tenant_key)
    VALUES ('7d3c1a52-2f0e-4c1b-9a51-0d5e8f6b1c01', 'Default', 0, 'default');

INSERT INTO global_option (business_unit_guid, option_code, option_value) VALUES
    (NULL, 'EnableAuditing', 'True'),
    (NULL, 'DefaultTenant', '7d3c1a52-2f0e-4c1b-9a51-0d5e8f6b1c01'),
    (NULL, 'MinimumPasswordLength', '8'),
    (NULL, 'PasswordHistoryCount', '3'),
    (NULL, 'PasswordComplexity', 'True'),
    (NULL, 'DisallowCommonPasswords', 'True'),
    (NULL, 'ProduceUrl', 'http://localhost/Produce/'),
    (NULL, 'ManageUrl', 'http://localhost/Manage/'),
    ('7d3c1a52-2f0e-4c1b-9a51-0d5e8f6b1c01', 'LicenseHolder', 'Default');

INSERT INTO user_group (group_guid, business_unit_guid, name, is_system_group)
    VALUES ('7d3c1a52-2f0e-4c1b-9a51-0d5e8f6b1c02', '7d3c1a52-2f0e-4c1b-9a51-0d5e8f6b1c01', 'All Users', true);

INSERT INTO folder (folder_guid, business_unit_guid, name)
    VALUES ('7d3c1a52-2f0e-4c1b-9a51-0d5e8f6b1c03', '7d3c1a52-2f0e-4c1b-9a51-0d5e8f6b1c01', 'Samples');

INSERT INTO template (template_guid, business_unit_guid, name, definition) VALUES
    ('5a0c7e10-0001-4c1b-9a51-0d5e8f6b1c01', '7d3c1a52-2f0e-4c1b-9a51-0d5e8f6b1c01', 'Leave Request', '<project name="Leave Request"><page><question type="date">First day</question><question type="date">Last day</question></page></project>'),
    ('5a0c7e10-0002-4c1b-9a51-0d5e8f6b1c01', '7d3c1a52-2f0e-4c1b-9a51-0d5e8f6b1c01', 'Incident Report', '<project name="Incident Report"><page><question type="text">What happened?</question></page></project>'),
    ('5a0c7e10-0003-4c1b-9a51-0d5e8f6b1c01', '7d3c1a52-2f0e-4c1b-9a51-0d5e8f6b1c01', 'Customer Feedback', '<project name="Customer Feedback"><page><question type="rating">Your rating</question></page></project>');

INSERT INTO template_group (template_group_guid, template_guid, folder_guid, name) VALUES
    ('6b0c7e10-0001-4c1b-9a51-0d5e8f6b1c01', '5a0c7e10-0001-4c1b-9a51-0d5e8f6b1c01', '7d3c1a52-2f0e-4c1b-9a51-0d5e8f6b1c03', 'Leave Request'),
    ('6b0c7e10-0002-4c1b-9a51-0d5e8f6b1c01', '5a0c7e10-0002-4c1b-9a51-0d5e8f6b1c01', '7d3c1a52-2f0e-4c1b-9a51-0d5e8f6b1c03', 'Incident Report'),
    ('6b0c7e10-0003-4c1b-9a51-0d5e8f6b1c01', '5a0c7e10-0003-4c1b-9a51-0d5e8f6b1c01', '7d3c1a52-2f0e-4c1b-9a51-0d5e8f6b1c03', 'Customer Feedback');

INSERT INTO template_group_output (template_group_guid, output_name, format) VALUES
    ('6b0c7e10-0001-4c1b-9a51-0d5e8f6b1c01', 'Leave Request', 'pdf'),
    ('6b0c7e10-0001-4c1b-9a51-0d5e8f6b1c01', 'Leave Request', 'docx'),
    ('6b0c7e10-0002-4c1b-9a51-0d5e8f6b1c01', 'Incident Report', 'pdf'),
    ('6b0c7e10-0003-4c1b-9a51-0d5e8f6b1c01', 'Customer Feedback', 'pdf');

INSERT INTO mt_admin_user (user_guid, username, pwd_hash, pwd_salt, pwd_format, change_password)
    VALUES ('2e4f6a80-1b3d-4c5e-8f70-9a1b2c3d4e5f', 'admin', 'HAdGMQ94622122XbqX+lmqQffpNddpWPZNfelKmzNts=', 'c2VlZC1zYWx0LWFkbWlu', 4, true);
