-- Schema of the handheld database Synch\RecELog.sdf (SQL Server Compact on the device; here a SQLite
-- file keyed with the password of RelationalBroker.GetHandheldConnection). A trip is identified by
-- lodge_name, device and trip_start_time; the desktop maps these to its own trip_id on import.

CREATE TABLE lodge (
    lodge_name VARCHAR(128) NOT NULL PRIMARY KEY,
    contact_name VARCHAR(128),
    contact_phone VARCHAR(16),
    unique_key VARCHAR(40),
    comments TEXT);

CREATE TABLE guide (
    guide_name VARCHAR(64) NOT NULL PRIMARY KEY,
    phone VARCHAR(16),
    comments TEXT);

CREATE TABLE setup_species_other (
    species_name VARCHAR(64) NOT NULL PRIMARY KEY,
    species_code VARCHAR(12),
    species_type VARCHAR(32));

CREATE TABLE setup_species_acronym (
    species_name VARCHAR(64) NOT NULL PRIMARY KEY,
    acronym VARCHAR(16));

CREATE TABLE setup_weigh (
    species_name VARCHAR(64) NOT NULL PRIMARY KEY);

CREATE TABLE handheld_settings (
    setting_id INTEGER PRIMARY KEY,
    track_condition VARCHAR(8),
    track_dna VARCHAR(8));

CREATE TABLE trip (
    lodge_name VARCHAR(128) NOT NULL,
    device VARCHAR(64) NOT NULL,
    trip_start_time DATETIME NOT NULL,
    guide_name VARCHAR(64),
    total_anglers INTEGER,
    uploaded BOOLEAN NOT NULL DEFAULT 0,
    trip_end_time DATETIME,
    PRIMARY KEY (lodge_name, device, trip_start_time));

CREATE TABLE fish (
    lodge_name VARCHAR(128) NOT NULL,
    device VARCHAR(64) NOT NULL,
    trip_start_time DATETIME NOT NULL,
    fish_id INTEGER NOT NULL,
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
    PRIMARY KEY (lodge_name, device, trip_start_time, fish_id));

CREATE TABLE trip_fishery (
    lodge_name VARCHAR(128) NOT NULL,
    device VARCHAR(64) NOT NULL,
    trip_start_time DATETIME NOT NULL,
    fishery VARCHAR(32) NOT NULL,
    start_time DATETIME NOT NULL,
    end_time DATETIME,
    start_latitude DECIMAL(10, 8),
    start_longitude DECIMAL(11, 8),
    end_latitude DECIMAL(10, 8),
    end_longitude DECIMAL(11, 8),
    PRIMARY KEY (lodge_name, device, trip_start_time, fishery, start_time));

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
