-- The league database that the service's league queries read. The connection string stands in
-- the settings file that configureWebservice writes.

CREATE TABLE nation (id integer PRIMARY KEY, name text);
CREATE TABLE club (id integer PRIMARY KEY, name text);
CREATE TABLE location (id integer PRIMARY KEY, name text);
CREATE TABLE division (id integer PRIMARY KEY, leagueid integer, name text);

CREATE TABLE team (id integer PRIMARY KEY, leagueid integer, divisionid integer, clubid integer, nationid integer, name text);

CREATE TABLE encounter (id integer PRIMARY KEY, leagueid integer, divisionid integer, encounterphase text, longname text, shortname text,
    posx integer, posy integer, bestof integer, isdecided boolean, teamaid integer, teambid integer, power boolean,
    gameswonteama integer, gameswonteamb integer);

-- goalshome and goalsaway stay NULL until the game is played; overtime is true when overtime or
-- game winning shots decided it.
CREATE TABLE game (id integer PRIMARY KEY, leagueid integer, divisionid integer, gameday integer, gamedate date,
    hometeamid integer, awayteamid integer, locationid integer, encounterid integer,
    goalshome integer, goalsaway integer, overtime boolean DEFAULT false);

CREATE TABLE person (id integer PRIMARY KEY, firstname text, lastname text, nationid integer);

-- One row for a person's season in one team of one league.
CREATE TABLE player (personid integer, teamid integer, leagueid integer, seasonid integer, jerseynr integer,
    games integer, goals integer, assists integer, pim integer);
