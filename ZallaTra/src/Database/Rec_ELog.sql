-- Schema of the desktop database Database\Rec_ELog.S3DB (SQLite 3.15, keyed with the password of
-- RelationalBroker.GetConnection). Tables and columns are the ones the program's SQL reads and
-- writes. Declared types follow what System.Data.SQLite readers expect: DATETIME gives DateTime,
-- BOOLEAN gives Boolean, INTEGER gives Int64, DECIMAL gives Decimal, VARCHAR/TEXT give String.

CREATE TABLE version (
    version_number INTEGER NOT NULL PRIMARY KEY,
    version_label VARCHAR(16) NOT NULL,
    date_updated DATETIME NOT NULL,
    activated BOOLEAN NOT NULL DEFAULT 0);

CREATE TABLE config (
    config_id INTEGER PRIMARY KEY,
    bravetra_email VARCHAR(128),
    head_office_email VARCHAR(128),
    smtp VARCHAR(128),
    export_from VARCHAR(128),
    export_email VARCHAR(128),
    upload_url VARCHAR(256),
    upload_username VARCHAR(64),
    upload_password VARCHAR(256),
    exports_to_head_office VARCHAR(8),
    selected_device VARCHAR(32),
    outbound_ssl BOOLEAN,
    username VARCHAR(128),
    password VARCHAR(128),
    outbound_port INTEGER,
    fishery_manager_email VARCHAR(128),
    use_outlook BOOLEAN,
    use_thunderbird BOOLEAN,
    track_by_guide BOOLEAN,
    track_by_lodge BOOLEAN,
    track_by_room BOOLEAN,
    track_by_client BOOLEAN,
    record_mammals BOOLEAN,
    crest_user_name VARCHAR(128),
    crest_password VARCHAR(128),
    crest_path VARCHAR(256),
    last_sync_date DATETIME,
    crest_program VARCHAR(32));

CREATE TABLE software_update (
    software_update_id INTEGER PRIMARY KEY,
    update_url VARCHAR(256));

CREATE TABLE support_address (
    email_address VARCHAR(128),
    phone_number VARCHAR(256));

CREATE TABLE mobile_config (
    ip_address VARCHAR(64) NOT NULL PRIMARY KEY,
    port VARCHAR(8));

CREATE TABLE map (
    map_id INTEGER NOT NULL PRIMARY KEY,
    min_x VARCHAR(32),
    max_y VARCHAR(32),
    max_x VARCHAR(32),
    min_y VARCHAR(32));

CREATE TABLE programs (
    code VARCHAR(32) NOT NULL PRIMARY KEY,
    program_name VARCHAR(128),
    last_updated DATETIME,
    synced_with_CREST BOOLEAN NOT NULL DEFAULT 0);

CREATE TABLE party (
    code VARCHAR(32) NOT NULL PRIMARY KEY,
    name VARCHAR(128),
    last_update DATETIME);

CREATE TABLE adipose (
    adipose_name VARCHAR(32) NOT NULL PRIMARY KEY,
    adipose_code VARCHAR(16),
    programs TEXT,
    last_updated DATETIME,
    archived BOOLEAN NOT NULL DEFAULT 0);

CREATE TABLE flesh_color (
    flesh_color_id INTEGER NOT NULL PRIMARY KEY,
    display_text VARCHAR(32),
    value VARCHAR(32));

CREATE TABLE lodge (
    lodge_name VARCHAR(128) NOT NULL PRIMARY KEY,
    contact_name VARCHAR(128),
    contact_phone VARCHAR(16),
    unique_key VARCHAR(40),
    comments TEXT,
    party_code VARCHAR(32),
    program_code VARCHAR(32));

CREATE TABLE guide (
    guide_name VARCHAR(64) NOT NULL PRIMARY KEY,
    phone VARCHAR(16),
    comments TEXT);

CREATE TABLE tablet_guide (
    guide_name VARCHAR(64) NOT NULL PRIMARY KEY);

CREATE TABLE client (
    client_id INTEGER PRIMARY KEY,
    first_name VARCHAR(64),
    last_name VARCHAR(64),
    tag_number VARCHAR(32),
    start_date DATETIME,
    end_date DATETIME,
    group_name VARCHAR(64),
    license_number VARCHAR(64),
    trip_name VARCHAR(64));

CREATE TABLE area (
    stat_area INTEGER NOT NULL,
    sub_area VARCHAR(16) NOT NULL,
    crest_code VARCHAR(64),
    synced_with_CREST BOOLEAN NOT NULL DEFAULT 0,
    last_updated DATETIME,
    programs TEXT,
    PRIMARY KEY (stat_area, sub_area));

CREATE TABLE location (
    location_name VARCHAR(64) NOT NULL PRIMARY KEY,
    stat_area INTEGER NOT NULL,
    sub_area VARCHAR(16) NOT NULL);

CREATE TABLE module_location (
    location_name VARCHAR(64) NOT NULL,
    module_name VARCHAR(64) NOT NULL,
    display_order INTEGER,
    PRIMARY KEY (location_name, module_name));

CREATE TABLE species (
    species_name VARCHAR(64) NOT NULL PRIMARY KEY,
    species_code VARCHAR(12),
    species_type VARCHAR(32),
    species_group VARCHAR(128),
    synced_with_CREST BOOLEAN NOT NULL DEFAULT 0,
    last_updated DATETIME,
    programs TEXT,
    original_species BOOLEAN NOT NULL DEFAULT 0,
    mobile_order_by INTEGER);

CREATE TABLE module_species (
    species_name VARCHAR(64) NOT NULL,
    module_name VARCHAR(64) NOT NULL,
    display_order INTEGER,
    alternative_display_name VARCHAR(64),
    PRIMARY KEY (species_name, module_name));

CREATE TABLE tablet_species (
    species_name VARCHAR(64) NOT NULL PRIMARY KEY);

CREATE TABLE tablet_setup_species_weight (
    species_name VARCHAR(64) NOT NULL PRIMARY KEY,
    weigh_type VARCHAR(16),
    is_default BOOLEAN NOT NULL DEFAULT 0,
    marks BOOLEAN NOT NULL DEFAULT 0,
    releases BOOLEAN NOT NULL DEFAULT 0,
    used BOOLEAN NOT NULL DEFAULT 0);

CREATE TABLE setup_weigh (
    species_name VARCHAR(64) NOT NULL PRIMARY KEY);

CREATE TABLE setup_species_other (
    species_name VARCHAR(64) NOT NULL PRIMARY KEY,
    species_code VARCHAR(12),
    species_type VARCHAR(32));

CREATE TABLE setup_species_acronym (
    species_name VARCHAR(64) NOT NULL PRIMARY KEY,
    acronym VARCHAR(16));

CREATE TABLE handheld_settings (
    setting_id INTEGER PRIMARY KEY,
    track_condition VARCHAR(8),
    track_dna VARCHAR(8));

-- Handheld trips, imported from the device (lodge_name, device, trip_start_time identify a trip there).
CREATE TABLE trip (
    trip_id INTEGER PRIMARY KEY,
    lodge_name VARCHAR(128),
    device VARCHAR(64),
    trip_start_time DATETIME,
    guide_name VARCHAR(64),
    total_anglers INTEGER,
    uploaded BOOLEAN NOT NULL DEFAULT 0,
    trip_end_time DATETIME,
    export_id INTEGER,
    name VARCHAR(64),
    location_name VARCHAR(64),
    comments TEXT,
    mammal_encounters TEXT,
    environmental_conditions TEXT,
    ecological_conditions TEXT,
    UNIQUE (lodge_name, device, trip_start_time));

CREATE TABLE fish (
    trip_id INTEGER REFERENCES trip(trip_id) ON DELETE CASCADE ON UPDATE CASCADE,
    fish_id INTEGER,
    latitude DECIMAL(10, 8),
    longitude DECIMAL(11, 8),
    time DATETIME,
    hart_code VARCHAR(12),
    species_name VARCHAR(64),
    released BOOLEAN,
    marked VARCHAR(16),
    weight DECIMAL(10, 2),
    length DECIMAL(10, 2),
    girth DECIMAL(10, 2),
    preditor VARCHAR(64),
    pieces INTEGER,
    pounds DECIMAL(10, 2),
    dna_sample INTEGER,
    condition_of_fish INTEGER,
    traps INTEGER,
    fish_type VARCHAR(32),
    soak INTEGER,
    location_name VARCHAR(64),
    gps_read_time DATETIME,
    horizontal_accuracy INTEGER,
    vertical_accuracy INTEGER,
    stat_area INTEGER,
    sub_area VARCHAR(16),
    sex VARCHAR(16),
    head_tag_number VARCHAR(32),
    dna_number INTEGER,
    scale_book_number INTEGER,
    scale_number INTEGER,
    flesh_color VARCHAR(16),
    otolith VARCHAR(32),
    PRIMARY KEY (trip_id, fish_id));

CREATE TABLE trip_fishery (
    trip_id INTEGER REFERENCES trip(trip_id) ON DELETE CASCADE ON UPDATE CASCADE,
    fishery VARCHAR(32) NOT NULL,
    start_time DATETIME NOT NULL,
    end_time DATETIME,
    start_latitude DECIMAL(10, 8),
    start_longitude DECIMAL(11, 8),
    end_latitude DECIMAL(10, 8),
    end_longitude DECIMAL(11, 8),
    target_species VARCHAR(64),
    start_gps_read_time DATETIME,
    start_horizontal_accuracy INTEGER,
    start_vertical_accuracy INTEGER,
    end_gps_read_time DATETIME,
    end_horizontal_accuracy INTEGER,
    end_vertical_accuracy INTEGER,
    start_stat_area INTEGER,
    start_sub_area VARCHAR(16),
    end_stat_area INTEGER,
    end_sub_area VARCHAR(16),
    PRIMARY KEY (trip_id, fishery, start_time));

CREATE TABLE mammal (
    mammal_id INTEGER PRIMARY KEY,
    trip_id INTEGER REFERENCES trip(trip_id) ON DELETE CASCADE ON UPDATE CASCADE,
    latitude DECIMAL(10, 8),
    longitude DECIMAL(11, 8),
    time DATETIME,
    species_name VARCHAR(64),
    num_seen INTEGER,
    certainty VARCHAR(256),
    behaviour VARCHAR(256),
    type_of_incident VARCHAR(256),
    alive BOOLEAN,
    sub_type VARCHAR(64),
    comments TEXT);

CREATE TABLE shellfish_effort (
    lodge_name VARCHAR(128) NOT NULL,
    device VARCHAR(64) NOT NULL,
    start_time DATETIME NOT NULL,
    end_time DATETIME,
    percent_complete INTEGER,
    PRIMARY KEY (lodge_name, device, start_time));

CREATE TABLE shellfish_effort_location (
    lodge_name VARCHAR(128) NOT NULL,
    device VARCHAR(64) NOT NULL,
    start_time DATETIME NOT NULL,
    time DATETIME NOT NULL,
    species_name VARCHAR(64),
    kind VARCHAR(16),
    latitude VARCHAR(16),
    longitude VARCHAR(16),
    PRIMARY KEY (lodge_name, device, start_time, time));

-- Tablet (dockside) trips and catch.
CREATE TABLE tablet_trip (
    trip_id INTEGER PRIMARY KEY,
    date_entered DATETIME,
    guide_name VARCHAR(64),
    uploaded BOOLEAN NOT NULL DEFAULT 0,
    trip_date DATETIME,
    period VARCHAR(16),
    recorded_by VARCHAR(64),
    comments TEXT,
    area1 VARCHAR(64),
    area2 VARCHAR(64),
    area3 VARCHAR(64),
    lodge_name VARCHAR(128),
    record_by VARCHAR(16),
    total_fishers INTEGER,
    total_guides INTEGER,
    total_boats INTEGER,
    no_catch BOOLEAN,
    start_time DATETIME,
    stop_time DATETIME,
    target_species VARCHAR(64),
    export_id INTEGER);

CREATE TABLE tablet_fish (
    fish_id INTEGER PRIMARY KEY,
    trip_id INTEGER,
    date_entered DATETIME,
    client_id INTEGER,
    species_name VARCHAR(64),
    weight DECIMAL(10, 2),
    kept BOOLEAN,
    marked VARCHAR(16),
    location_name VARCHAR(64),
    side_a INTEGER,
    side_b INTEGER,
    weigh_type VARCHAR(16),
    guide_name VARCHAR(64),
    room_number VARCHAR(32),
    dock_hand INTEGER);

CREATE TABLE tablet_release (
    release_id INTEGER PRIMARY KEY,
    trip_id INTEGER,
    date_entered DATETIME,
    client_id INTEGER,
    species_name VARCHAR(64),
    quantity INTEGER,
    location_name VARCHAR(64),
    guide_name VARCHAR(64),
    room_number VARCHAR(32),
    dock_hand INTEGER,
    marked VARCHAR(16));

CREATE TABLE tablet_bio_data (
    bio_data_id INTEGER PRIMARY KEY,
    trip_id INTEGER,
    species_name VARCHAR(64),
    fork_length DECIMAL(10, 2),
    fork_length_unit VARCHAR(8),
    weight DECIMAL(10, 2),
    weight_unit VARCHAR(8),
    sex VARCHAR(16),
    head_tag_number INTEGER,
    quota_catch BOOLEAN,
    adipose_fin VARCHAR(16),
    dna_number INTEGER,
    scale_book_number INTEGER,
    scale_number INTEGER,
    flesh_color VARCHAR(16),
    otolith VARCHAR(32));

CREATE TABLE tablet_angler_licence_tablet_trip (
    licence_number VARCHAR(64),
    trip_id INTEGER,
    display_order INTEGER);

-- Quota halibut and paper logbook trips.
CREATE TABLE vessel_info (
    vessel_id INTEGER PRIMARY KEY,
    name VARCHAR(128),
    licence_category VARCHAR(8),
    licence_number INTEGER,
    licence_year INTEGER,
    active BOOLEAN NOT NULL DEFAULT 1);

CREATE TABLE halibut_trip_info (
    trip_id INTEGER PRIMARY KEY,
    vessel_id INTEGER,
    operators_name VARCHAR(128),
    date_fished DATETIME,
    interviewed BOOLEAN,
    gear_start DATETIME,
    gear_pulled DATETIME,
    hours_fished DECIMAL(10, 2),
    number_of_anglers INTEGER,
    guided BOOLEAN,
    stat_area INTEGER,
    sub_area VARCHAR(16),
    fishing_location VARCHAR(64),
    stat_area_2 INTEGER,
    sub_area_2 VARCHAR(16),
    fishing_location_2 VARCHAR(64),
    uploaded BOOLEAN NOT NULL DEFAULT 0,
    export_id INTEGER,
    book_number VARCHAR(32),
    page_number VARCHAR(32),
    shellfish_only BOOLEAN,
    target_species VARCHAR(64),
    comments TEXT,
    vessel_lodge_marina VARCHAR(128),
    is_halibut_trip BOOLEAN,
    mammal_encounters TEXT,
    environmental_conditions TEXT,
    ecological_conditions TEXT);

CREATE TABLE halibut_trip_info_time_stamp (
    trip_id INTEGER NOT NULL,
    date_time_stamp DATETIME NOT NULL,
    stamp_type VARCHAR(16));

CREATE TABLE halibut_catch (
    catch_id INTEGER PRIMARY KEY,
    trip_id INTEGER,
    species_name VARCHAR(64),
    kept INTEGER,
    released INTEGER,
    weigh_type VARCHAR(16));

CREATE TABLE halibut_salmon_catch (
    salmon_catch_id INTEGER PRIMARY KEY,
    trip_id INTEGER,
    species_name VARCHAR(64),
    present_kept INTEGER,
    absent_kept INTEGER,
    present_released INTEGER,
    absent_released INTEGER,
    unknown_released INTEGER);

CREATE TABLE halibut_bio_data (
    bio_data_id INTEGER PRIMARY KEY,
    trip_id INTEGER,
    species_name VARCHAR(64),
    fork_length DECIMAL(10, 2),
    fork_length_unit VARCHAR(8),
    weight DECIMAL(10, 2),
    weight_unit VARCHAR(8),
    sex VARCHAR(16),
    head_tag_number VARCHAR(32),
    quota_catch BOOLEAN,
    adipose_fin VARCHAR(16),
    dna_number INTEGER,
    sample_book_number INTEGER,
    scale_number INTEGER,
    released BOOLEAN,
    flesh_color INTEGER,
    otolith VARCHAR(32),
    fishing_location_index INTEGER);

-- Exports sent to head office.
CREATE TABLE transaction_history (
    transaction_id VARCHAR(36),
    transaction_date DATETIME,
    status VARCHAR(32),
    xml_string TEXT);

CREATE TABLE transaction_history_trip (
    trip_id INTEGER,
    transaction_id VARCHAR(36));

CREATE TABLE transaction_history_tablet_trip (
    tablet_trip_id INTEGER,
    transaction_id VARCHAR(36));

CREATE TABLE transaction_history_halibut_trip (
    halibut_trip_id INTEGER,
    transaction_id VARCHAR(36));

-- Rows the program needs: the version that start-up compares with the installed version (the
-- activation check stays in force), and the support address row that the help forms read and the
-- support address form updates.
INSERT INTO version (version_number, version_label, date_updated, activated)
    VALUES (1000058, '1.00.0058', CURRENT_TIMESTAMP, 0);
INSERT INTO support_address (email_address, phone_number) VALUES ('', '');

-- Lookup rows the screens read, as Import Data from KREST (whose menu item is hidden) would leave
-- them: the species and names the code compares against, open to every program ('ALL' for
-- InProgramList) and synced, in both logbook modules; the tablet weights the Dock Side grids list;
-- stat areas with their sub-areas; the adipose codes; the lodge's program.
INSERT INTO programs (code, program_name, synced_with_CREST) VALUES ('RECELOG', 'Lodge logbook', 1);
INSERT INTO species (species_name, species_code, species_type, species_group, synced_with_CREST, programs) VALUES
    ('Chinook', '124', 'Salmon', 'Salmon', 1, 'ALL'),
    ('Coho', '115', 'Salmon', 'Salmon', 1, 'ALL'),
    ('Pink', '108', 'Salmon', 'Salmon', 1, 'ALL'),
    ('Chum', '112', 'Salmon', 'Salmon', 1, 'ALL'),
    ('Sockeye', '118', 'Salmon', 'Salmon', 1, 'ALL'),
    ('Steelhead', NULL, 'Salmon', NULL, 1, 'ALL'),
    ('Chinook Undersized', '124', 'Salmon', NULL, 1, 'ALL'),
    ('Chinook Slot Size', '124', 'Salmon', NULL, 1, 'ALL'),
    ('Chinook > 77cm (over Slot Size)', '124', 'Salmon', NULL, 1, 'ALL'),
    ('Coho undersized (less than 30cm)', '115', 'Salmon', NULL, 1, 'ALL'),
    ('Coho (greater than 30cm)', '115', 'Salmon', NULL, 1, 'ALL'),
    ('Halibut', '614', 'Groundfish', 'Groundfish', 1, 'ALL'),
    ('Halibut (Rec)', '614', 'Groundfish', NULL, 1, 'ALL'),
    ('Halibut (Quota)', '614', 'Groundfish', NULL, 1, 'ALL'),
    ('Lingcod', '467', 'Groundfish', 'Groundfish', 1, 'ALL'),
    ('Yelloweye', '442', 'Rockfish', 'Rockfish', 1, 'ALL'),
    ('Quillback', '424', 'Rockfish', 'Rockfish', 1, 'ALL'),
    ('Black', '426', 'Rockfish', 'Rockfish', 1, 'ALL'),
    ('Dungeness', 'XKG', 'Shellfish', 'Shellfish', 1, 'ALL'),
    ('Rock', 'XKG', 'Shellfish', 'Shellfish', 1, 'ALL'),
    ('Prawn', 'XKG', 'Shellfish', 'Shellfish', 1, 'ALL'),
    ('Shrimp', 'XKG', 'Shellfish', 'Shellfish', 1, 'ALL');
INSERT INTO module_species (species_name, module_name) SELECT species_name, 'PAPERLOGBOOK' FROM species;
INSERT INTO module_species (species_name, module_name) SELECT species_name, 'HALIBUTLOGBOOK' FROM species;
INSERT INTO tablet_setup_species_weight (species_name, weigh_type, used) VALUES
    ('Chinook', 'Pieces', 1), ('Coho', 'Pieces', 1), ('Pink', 'Pieces', 1), ('Chum', 'Pieces', 1),
    ('Sockeye', 'Pieces', 1), ('Steelhead', 'Pieces', 1), ('Halibut', 'Pounds', 1), ('Lingcod', 'Pieces', 1),
    ('Yelloweye', 'Pieces', 1), ('Quillback', 'Pieces', 1), ('Black', 'Pieces', 1), ('Dungeness', 'Pieces', 1),
    ('Rock', 'Pieces', 1), ('Prawn', 'Pieces', 1), ('Shrimp', 'Pieces', 1);
INSERT INTO area (stat_area, sub_area, crest_code, synced_with_CREST, programs) VALUES
    (12, 'All', '12', 1, 'ALL'),
    (12, '12-3', '12-3', 1, 'ALL'),
    (13, 'All', '13', 1, 'ALL');
INSERT INTO adipose (adipose_name, adipose_code) VALUES ('Marked', '2'), ('Unmarked', '1');
