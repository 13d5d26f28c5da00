-- The program's database: its tables, the version Database.intCurrentDatabaseVersion expects (and the oldest
-- program version that may use it), and the title functions the queries use. Flags ("bit") are smallint 0/1.

CREATE TABLE tblDatabaseVersion (intVersion integer NOT NULL, intRequiredClientVersion integer NOT NULL DEFAULT 1);
INSERT INTO tblDatabaseVersion (intVersion) VALUES (1);

CREATE TABLE tblTypes (intId serial PRIMARY KEY, nvcName text NOT NULL);
CREATE TABLE tblCountries (intId serial PRIMARY KEY, nvcName text NOT NULL);

CREATE TABLE tblTitles (
    intId serial PRIMARY KEY,
    guidMovie text,
    nvcLocalTitle text NOT NULL,
    nvcSortTitle text,
    nvcOriginalTitle text,
    nvcEdition text,
    ntxDescription text,
    intType integer REFERENCES tblTypes,
    intProductionYear integer NOT NULL DEFAULT 0,
    intRating integer NOT NULL DEFAULT 0,
    -- The parental rating, 1 to 8; 0 or -1 is unrated. TV titles (bitTV) are rated on the TV scale.
    intCertification integer NOT NULL DEFAULT 0,
    bitTV smallint NOT NULL DEFAULT 0,
    nvcCertificationCause text,
    intCountry integer REFERENCES tblCountries,
    intRuntime integer NOT NULL DEFAULT 0,
    datDVDRelease timestamp,
    bitAdult smallint NOT NULL DEFAULT 0,
    nvcIMDB text,
    nvcCover text,
    datDataChanged timestamp,
    datCoverChanged timestamp,
    datUpdateCheck timestamp,
    bitLockData smallint NOT NULL DEFAULT 0,
    bitLockCovers smallint NOT NULL DEFAULT 0,
    nvcWebServiceId text,
    bit3D smallint NOT NULL DEFAULT 0,
    intAddType integer NOT NULL DEFAULT 0
);

CREATE TABLE tblTitlePersonal (
    intTitle integer PRIMARY KEY REFERENCES tblTitles ON DELETE CASCADE,
    nvcTitle text,
    nvcSortTitle text,
    intRating integer,
    intCollectionNumber integer NOT NULL DEFAULT -1,
    datAdded timestamp NOT NULL DEFAULT now(),
    nvcLentTo text,
    bitWatched smallint NOT NULL DEFAULT 0,
    nvcLocalTrailer text
);

CREATE TABLE tblDiscs (
    intId serial PRIMARY KEY,
    intTitle integer NOT NULL REFERENCES tblTitles ON DELETE CASCADE,
    intLocation integer NOT NULL DEFAULT 3,
    nvcLocation text NOT NULL DEFAULT '',
    bitHideSideA smallint NOT NULL DEFAULT 0,
    bitDoubleSided smallint NOT NULL DEFAULT 0,
    intLocationSideB integer NOT NULL DEFAULT 3,
    nvcLocationSideB text NOT NULL DEFAULT '',
    bitHideSideB smallint NOT NULL DEFAULT 0,
    nvcSlot text,
    nvcDiscIdSideA text,
    nvcDiscIdSideB text,
    nvcDiscIdStored text
);

-- A series or box set: the holder title and its member titles.
CREATE TABLE tblTitleSeries (
    intTitle integer NOT NULL REFERENCES tblTitles ON DELETE CASCADE,
    intTitleSerie integer NOT NULL REFERENCES tblTitles ON DELETE CASCADE,
    bitExcludeHolder smallint NOT NULL DEFAULT 0
);

CREATE TABLE tblCategories (intId serial PRIMARY KEY, nvcName text NOT NULL);
CREATE TABLE tblTitleCategory (intTitle integer NOT NULL REFERENCES tblTitles ON DELETE CASCADE, intCategory integer NOT NULL REFERENCES tblCategories);
CREATE TABLE tblGenres (intId serial PRIMARY KEY, nvcName text NOT NULL, nvcLocalizedName text);
CREATE TABLE tblTitleGenre (intTitle integer NOT NULL REFERENCES tblTitles ON DELETE CASCADE, intGenre integer NOT NULL REFERENCES tblGenres);
-- A saved filter: the titles of a genre and/or a category.
CREATE TABLE tblFilters (intId serial PRIMARY KEY, nvcName text NOT NULL, intGenre integer REFERENCES tblGenres, intCategory integer REFERENCES tblCategories);

CREATE TABLE tblPersons (
    intId serial PRIMARY KEY,
    nvcName text NOT NULL,
    nvcImage text,
    ntxBiography text,
    datDataChanged timestamp,
    datPhotoChanged timestamp,
    datUpdateCheck timestamp,
    bitLockData smallint NOT NULL DEFAULT 0,
    bitLockPhoto smallint NOT NULL DEFAULT 0
);

-- intType: 1 actor, 2 director, 3 writer, 4 producer, 5 cinematography, 6 editor, 7 music, 8 sound, 9 art.
CREATE TABLE tblTitlePerson (
    intTitle integer NOT NULL REFERENCES tblTitles ON DELETE CASCADE,
    intPerson integer NOT NULL REFERENCES tblPersons,
    intType integer NOT NULL,
    intSort integer NOT NULL DEFAULT 0,
    nvcCharacter text
);

-- Changes to upload to the online collection; intType 2 is a changed watched state, 3 a removed title.
CREATE TABLE tblCollectionChanges (guid text PRIMARY KEY, guidTitle text NOT NULL, intType integer NOT NULL);

-- The titles a viewer may see:
--   p_owned 1: only titles in the collection (with a tblTitlePersonal row);
--   a rated title (intCertification > 0) above the parental level, or above the TV level for TV
--   titles, is left out, unless it is in the include category; unrated titles only with p_unrated 1;
--   p_restrict, p_exclude, p_include are category ids (0 for none): only titles in the restrict
--   category, none in the exclude category, and include-category titles whatever their rating;
--   p_hideseries 1: members of a series or box set are left out (their holder stays).
CREATE FUNCTION fnGetTitles(p_owned integer, p_level integer, p_tvlevel integer, p_unrated integer,
    p_restrict integer, p_exclude integer, p_include integer, p_hideseries integer)
RETURNS TABLE (intTitle integer) LANGUAGE sql STABLE AS $$
    SELECT t.intId FROM tblTitles t
    WHERE (p_owned = 0 OR EXISTS (SELECT 1 FROM tblTitlePersonal p WHERE p.intTitle = t.intId))
      AND (CASE WHEN t.intCertification <= 0 THEN p_unrated = 1
                ELSE t.intCertification <= CASE WHEN t.bitTV = 1 THEN p_tvlevel ELSE p_level END
                     OR (p_include <> 0 AND EXISTS (SELECT 1 FROM tblTitleCategory c WHERE c.intTitle = t.intId AND c.intCategory = p_include)) END)
      AND (p_restrict = 0 OR EXISTS (SELECT 1 FROM tblTitleCategory c WHERE c.intTitle = t.intId AND c.intCategory = p_restrict))
      AND (p_exclude = 0 OR NOT EXISTS (SELECT 1 FROM tblTitleCategory c WHERE c.intTitle = t.intId AND c.intCategory = p_exclude))
      AND (p_hideseries = 0 OR NOT EXISTS (SELECT 1 FROM tblTitleSeries s WHERE s.intTitleSerie = t.intId))
$$;

-- The titles of a saved filter that fnGetTitles allows.
CREATE FUNCTION fnGetFilteredTitles(p_filter integer, p_owned integer, p_level integer, p_tvlevel integer, p_unrated integer,
    p_restrict integer, p_exclude integer, p_include integer, p_hideseries integer)
RETURNS TABLE (intTitle integer) LANGUAGE sql STABLE AS $$
    SELECT g.intTitle FROM fnGetTitles(p_owned, p_level, p_tvlevel, p_unrated, p_restrict, p_exclude, p_include, p_hideseries) g, tblFilters f
    WHERE f.intId = p_filter
      AND (f.intGenre IS NULL OR EXISTS (SELECT 1 FROM tblTitleGenre tg WHERE tg.intTitle = g.intTitle AND tg.intGenre = f.intGenre))
      AND (f.intCategory IS NULL OR EXISTS (SELECT 1 FROM tblTitleCategory tc WHERE tc.intTitle = g.intTitle AND tc.intCategory = f.intCategory))
$$;

-- The titles fnGetTitles allows, other than p_title, scored in intPoints: one point for each genre and
-- each person (actor, director, writer, ...) they share with p_title.
CREATE FUNCTION fnGetSimilarTitles(p_title integer, p_owned integer, p_level integer, p_tvlevel integer, p_unrated integer,
    p_restrict integer, p_exclude integer, p_include integer, p_hideseries integer)
RETURNS TABLE (intTitle integer, intPoints integer) LANGUAGE sql STABLE AS $$
    SELECT g.intTitle,
        (SELECT COUNT(*) FROM tblTitleGenre a, tblTitleGenre b WHERE a.intTitle = g.intTitle AND b.intTitle = p_title AND a.intGenre = b.intGenre)::integer
        + (SELECT COUNT(DISTINCT a.intPerson) FROM tblTitlePerson a, tblTitlePerson b WHERE a.intTitle = g.intTitle AND b.intTitle = p_title AND a.intPerson = b.intPerson)::integer
    FROM fnGetTitles(p_owned, p_level, p_tvlevel, p_unrated, p_restrict, p_exclude, p_include, p_hideseries) g
    WHERE g.intTitle <> p_title
$$;

-- A title's media information (of its video file or disc), its audio tracks and its subtitles.
CREATE TABLE tblTitleMediaInfo (
    intTitle integer PRIMARY KEY REFERENCES tblTitles ON DELETE CASCADE,
    nvcFileType text, nvcVideoFormat text, nvcFormat text, nvcAspectRatio text, nvcFPS text, intDimention integer
);
CREATE TABLE tblTitleAudioTracks (intTitle integer NOT NULL REFERENCES tblTitles ON DELETE CASCADE, intSort integer NOT NULL DEFAULT 0,
    nvcType text, nvcCodec text, nvcFormat text, nvcLanguage text, nvcChannels text);
CREATE TABLE tblTitleSubtitles (intTitle integer NOT NULL REFERENCES tblTitles ON DELETE CASCADE, intSort integer NOT NULL DEFAULT 0, nvcLanguage text);

-- The events of the titles (CreateTitleEvent): intEvent what happened (1 added), intType of which kind (3 owned,
-- 4 a changer's disc), with a value, details and the time.
CREATE TABLE tblTitleEvents (
    intId serial PRIMARY KEY,
    intTitle integer NOT NULL REFERENCES tblTitles ON DELETE CASCADE,
    intEvent integer NOT NULL,
    intType integer NOT NULL,
    intValue integer NOT NULL DEFAULT 0,
    nvcDetails text NOT NULL DEFAULT '',
    datEvent timestamp NOT NULL DEFAULT now()
);
