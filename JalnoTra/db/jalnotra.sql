-- JalnoTra's media organizer database for PostgreSQL: the tables and the procedures that
-- JalnoTra/src/Data.cs calls, each a function of the same name. Served to SqlClient by
-- stubs/SqlServerStandIn: OUTPUT parameters are INOUT parameters, result sets are refcursors
-- or the rows of a table function. A root playlist has ParentID 0.

CREATE TABLE versions (version_type text PRIMARY KEY, version_id text NOT NULL);
INSERT INTO versions VALUES ('Database', '20100714');

CREATE TABLE errorcodes (errorcodeid int PRIMARY KEY, errordescription text NOT NULL, source text NOT NULL);
INSERT INTO errorcodes VALUES
	(1, 'The media item was not found.', 'p_MediaItem'),
	(2, 'A playlist cannot be moved or copied into itself or one of its own playlists.', 'p_MoveMediaItem'),
	(3, 'A system playlist cannot be deleted.', 'p_DeleteMediaItem'),
	(4, 'A user or group with this name already exists.', 'p_SaveUser'),
	(5, 'The user was not found.', 'p_GetUserInfo');

CREATE TABLE usergroups (
	usergroupid serial PRIMARY KEY, name text NOT NULL UNIQUE, description text,
	isgroup boolean NOT NULL DEFAULT false, isactive boolean NOT NULL DEFAULT true,
	isadministrator boolean NOT NULL DEFAULT false, rootmediaitemid int);

CREATE TABLE userassignments (
	userassignmentid serial PRIMARY KEY, userid int NOT NULL, groupid int NOT NULL,
	createdby int, createddate timestamp NOT NULL DEFAULT now());

CREATE TABLE leagues (leagueid int PRIMARY KEY, leaguename text NOT NULL);

CREATE TABLE mediaitems (
	mediaitemid serial PRIMARY KEY, mediatypeid int NOT NULL, name text NOT NULL, description text,
	sequenceid float8 NOT NULL DEFAULT 1, parentid int NOT NULL, createdby int, changedby int,
	createddate timestamp NOT NULL DEFAULT now(), changeddate timestamp, deleteddate timestamp,
	originalparentid int, inheritpermissions boolean NOT NULL DEFAULT true, issystem boolean NOT NULL DEFAULT false,
	relativepath text, markin int, markout int, framerate float8, orientationid int, videosourceid int,
	leagueid int, gamekey int, playid int);

CREATE VIEW v_mediaitems AS
	SELECT m.*, EXISTS (SELECT 1 FROM mediaitems c WHERE c.parentid = m.mediaitemid) AS haschildren FROM mediaitems m;

CREATE TABLE userannotations (
	userannotationid serial PRIMARY KEY, mediaitemid int NOT NULL REFERENCES mediaitems ON DELETE CASCADE,
	annotationname text NOT NULL, value text NOT NULL);

CREATE TABLE overlays (
	overlayid serial PRIMARY KEY, mediaitemid int NOT NULL REFERENCES mediaitems ON DELETE CASCADE,
	frame int NOT NULL, duration int NOT NULL, image bytea);

CREATE TABLE playrates (
	playrateid serial PRIMARY KEY, mediaitemid int NOT NULL REFERENCES mediaitems ON DELETE CASCADE,
	rate numeric(9,3) NOT NULL, markin int NOT NULL, markout int NOT NULL, duration int NOT NULL);

CREATE TABLE permissions (
	permissionid serial PRIMARY KEY, mediaitemid int NOT NULL REFERENCES mediaitems ON DELETE CASCADE,
	usergroupid int NOT NULL, readrightsid int NOT NULL, editrightsid int NOT NULL, createrightsid int NOT NULL,
	deleterightsid int NOT NULL, modifypermissionsrightsid int NOT NULL);

CREATE TABLE userannotationdefinitions (
	userannotationdefinitionid serial PRIMARY KEY, annotationname text NOT NULL, size int NOT NULL);

CREATE TABLE mediaitemuserannotationdefinitions (
	id serial PRIMARY KEY, mediaitemid int NOT NULL REFERENCES mediaitems ON DELETE CASCADE,
	userannotationdefinitionid int NOT NULL REFERENCES userannotationdefinitions, annotationorder int NOT NULL DEFAULT 0);

-- Versions and error codes

CREATE FUNCTION p_getversion(version_type text) RETURNS TABLE ("Version_ID" text) LANGUAGE sql AS
$$ SELECT v.version_id FROM versions v WHERE v.version_type = p_getversion.version_type $$;

CREATE FUNCTION p_geterrorcodes() RETURNS TABLE (errorcodeid int, errordescription text, source text) LANGUAGE sql AS
$$ SELECT e.errorcodeid, e.errordescription, e.source FROM errorcodes e ORDER BY 1 $$;

-- Users, groups and assignments

CREATE FUNCTION p_getusers() RETURNS SETOF usergroups LANGUAGE sql AS
$$ SELECT u.usergroupid, u.name, u.description, u.isgroup, u.isactive, u.isadministrator, coalesce(u.rootmediaitemid, 0)
   FROM usergroups u ORDER BY u.name $$;

CREATE FUNCTION p_getusersingroup(groupid int) RETURNS SETOF usergroups LANGUAGE sql AS
$$ SELECT u.usergroupid, u.name, u.description, u.isgroup, u.isactive, u.isadministrator, coalesce(u.rootmediaitemid, 0)
   FROM usergroups u JOIN userassignments a ON a.userid = u.usergroupid WHERE a.groupid = p_getusersingroup.groupid ORDER BY u.name $$;

CREATE FUNCTION p_getusersforgroup(groupid int) RETURNS SETOF usergroups LANGUAGE sql AS
$$ SELECT * FROM p_getusersingroup(groupid) $$;

CREATE FUNCTION p_getgroupsforuser(usergroupid int) RETURNS SETOF usergroups LANGUAGE sql AS
$$ SELECT g.usergroupid, g.name, g.description, g.isgroup, g.isactive, g.isadministrator, coalesce(g.rootmediaitemid, 0)
   FROM usergroups g JOIN userassignments a ON a.groupid = g.usergroupid WHERE a.userid = p_getgroupsforuser.usergroupid ORDER BY g.name $$;

CREATE FUNCTION p_getuserinfo(userid int DEFAULT NULL, username text DEFAULT NULL, INOUT errorcode int DEFAULT NULL, OUT userinfo refcursor)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
BEGIN
	errorcode := CASE WHEN EXISTS (SELECT 1 FROM usergroups u WHERE u.usergroupid = userid OR u.name = username) THEN 0 ELSE 5 END;
	OPEN userinfo FOR SELECT u.usergroupid, u.name, coalesce(u.description, '') AS description, u.isactive, u.isadministrator,
		u.isgroup, coalesce(u.rootmediaitemid, 0) AS rootmediaitemid FROM usergroups u WHERE u.usergroupid = userid OR u.name = username;
END $$;

-- A new user gets its Root playlist, with every right allowed to itself, and a Recycle Bin, a
-- My Clipboard (where CalmeTia takes playlists offline and receives what is sent) and a My Playlists
-- (where cloud playlists are downloaded to) in it.
CREATE FUNCTION p_saveuser(INOUT userid int, name text, description text, isgroup boolean, isactive boolean, changeduserid int, INOUT errorcode int)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
DECLARE root int;
BEGIN
	IF EXISTS (SELECT 1 FROM usergroups u WHERE u.name = name AND u.usergroupid IS DISTINCT FROM userid) THEN
		errorcode := 4;
		RETURN;
	END IF;
	errorcode := 0;
	IF userid IS NOT NULL THEN
		UPDATE usergroups u SET name = name, description = description, isgroup = isgroup, isactive = isactive WHERE u.usergroupid = userid;
		RETURN;
	END IF;
	INSERT INTO usergroups (name, description, isgroup, isactive) VALUES (name, description, isgroup, isactive) RETURNING usergroupid INTO userid;
	IF NOT isgroup THEN
		INSERT INTO mediaitems (mediatypeid, name, parentid, createdby, inheritpermissions, issystem)
			VALUES (1, 'Root', 0, userid, false, true) RETURNING mediaitemid INTO root;
		INSERT INTO permissions (mediaitemid, usergroupid, readrightsid, editrightsid, createrightsid, deleterightsid, modifypermissionsrightsid)
			VALUES (root, userid, 1, 1, 1, 1, 1);
		INSERT INTO mediaitems (mediatypeid, name, parentid, createdby, issystem) VALUES (1, 'Recycle Bin', root, userid, true);
		INSERT INTO mediaitems (mediatypeid, name, parentid, createdby, issystem) VALUES (1, 'My Clipboard', root, userid, true);
		INSERT INTO mediaitems (mediatypeid, name, parentid, createdby) VALUES (1, 'My Playlists', root, userid);
		UPDATE usergroups u SET rootmediaitemid = root WHERE u.usergroupid = userid;
	END IF;
END $$;

CREATE FUNCTION p_insertuserassignment(INOUT userassignmentid int, userid int, groupid int, createdby int, INOUT errorcode int)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
BEGIN
	INSERT INTO userassignments (userid, groupid, createdby) VALUES (userid, groupid, createdby) RETURNING userassignments.userassignmentid INTO userassignmentid;
	errorcode := 0;
END $$;

CREATE FUNCTION p_deleteuserassignment(userassignmentid int) RETURNS void LANGUAGE sql AS
$$ DELETE FROM userassignments a WHERE a.userassignmentid = p_deleteuserassignment.userassignmentid $$;

CREATE FUNCTION p_getuserassignments() RETURNS TABLE (userassignmentid int, usergroupid int, groupid int,
	username text, userdescription text, userisgroup boolean, userisactive boolean, userisadministrator boolean, userrootmediaitemid int,
	groupname text, groupdescription text, groupisgroup boolean, groupisactive boolean, groupisadministrator boolean, grouprootmediaitemid int)
LANGUAGE sql AS $$
	SELECT a.userassignmentid, u.usergroupid, g.usergroupid,
		u.name, coalesce(u.description, ''), u.isgroup, u.isactive, u.isadministrator, coalesce(u.rootmediaitemid, 0),
		g.name, coalesce(g.description, ''), g.isgroup, g.isactive, g.isadministrator, coalesce(g.rootmediaitemid, 0)
	FROM userassignments a JOIN usergroups u ON u.usergroupid = a.userid JOIN usergroups g ON g.usergroupid = a.groupid ORDER BY 1 $$;

-- Media items

-- Three result sets: the items (the user's root when no parent is given), their annotations and
-- their overlays, both in the items' order.
CREATE FUNCTION p_getmediaitems(parentmediaitemid int, usergroupid int) RETURNS SETOF refcursor
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
DECLARE items refcursor; annotations refcursor; overlays refcursor; ids int[];
BEGIN
	IF parentmediaitemid IS NULL THEN
		SELECT array_agg(u.rootmediaitemid) INTO ids FROM usergroups u WHERE u.usergroupid = usergroupid;
	ELSE
		SELECT array_agg(m.mediaitemid ORDER BY m.sequenceid, m.mediaitemid) INTO ids FROM mediaitems m WHERE m.parentid = parentmediaitemid;
	END IF;
	OPEN items FOR SELECT v.* FROM v_mediaitems v WHERE v.mediaitemid = ANY (ids) ORDER BY array_position(ids, v.mediaitemid);
	RETURN NEXT items;
	OPEN annotations FOR SELECT a.mediaitemid, a.userannotationid, a.annotationname, a.value FROM userannotations a
		WHERE a.mediaitemid = ANY (ids) ORDER BY array_position(ids, a.mediaitemid), a.userannotationid;
	RETURN NEXT annotations;
	OPEN overlays FOR SELECT o.mediaitemid, o.overlayid, o.frame, o.duration, o.image FROM overlays o
		WHERE o.mediaitemid = ANY (ids) ORDER BY array_position(ids, o.mediaitemid), o.overlayid;
	RETURN NEXT overlays;
END $$;

CREATE FUNCTION p_getmediaitem(mediaitemid int, usergroupid int) RETURNS SETOF v_mediaitems LANGUAGE sql AS
$$ SELECT * FROM v_mediaitems v WHERE v.mediaitemid = p_getmediaitem.mediaitemid $$;

-- The sequence number that puts an item before nextitemid, or last when that is NULL.
CREATE FUNCTION sequence_before(parentid int, nextitemid int) RETURNS float8 LANGUAGE sql AS $$
	SELECT CASE WHEN n.sequenceid IS NULL
		THEN (SELECT coalesce(max(m.sequenceid), 0) + 1 FROM mediaitems m WHERE m.parentid = sequence_before.parentid)
		ELSE ((SELECT coalesce(max(m.sequenceid), n.sequenceid - 1) FROM mediaitems m
			WHERE m.parentid = sequence_before.parentid AND m.sequenceid < n.sequenceid) + n.sequenceid) / 2 END
	FROM (SELECT (SELECT m.sequenceid FROM mediaitems m WHERE m.mediaitemid = nextitemid AND m.parentid = sequence_before.parentid) AS sequenceid) n $$;

CREATE FUNCTION p_insertmediaitem(userid int, name text, description text, mediatypeid int, parentid int, inheritpermissions boolean,
	relativepath text, markin int, markout int, videosourceid int, orientationid int, framerate float8, leagueid int, gamekey int,
	playid int, nextitemid int, issystem boolean, INOUT newid int, INOUT sequenceid float8, INOUT errorcode int)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
BEGIN
	IF NOT EXISTS (SELECT 1 FROM mediaitems m WHERE m.mediaitemid = parentid) THEN
		errorcode := 1;
		RETURN;
	END IF;
	sequenceid := sequence_before(parentid, nextitemid);
	INSERT INTO mediaitems (mediatypeid, name, description, sequenceid, parentid, createdby, changedby, inheritpermissions, issystem,
		relativepath, markin, markout, framerate, orientationid, videosourceid, leagueid, gamekey, playid)
	VALUES (mediatypeid, name, description, sequenceid, parentid, userid, userid, coalesce(inheritpermissions, true), issystem,
		relativepath, markin, markout, framerate, orientationid, videosourceid, leagueid, gamekey, playid)
	RETURNING mediaitems.mediaitemid INTO newid;
	errorcode := 0;
END $$;

CREATE FUNCTION p_updatemediaitem(mediaitemid int, userid int, name text, description text, relativepath text, inheritpermissions boolean,
	markin int, markout int, videosourceid int, orientationid int, framerate float8, leagueid int, gamekey int, playid int,
	deleteddate timestamp, originalparentid int, INOUT errorcode int)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
BEGIN
	UPDATE mediaitems m SET name = name, description = description, relativepath = relativepath,
		inheritpermissions = coalesce(inheritpermissions, m.inheritpermissions), markin = markin, markout = markout,
		videosourceid = videosourceid, orientationid = orientationid, framerate = framerate, leagueid = leagueid, gamekey = gamekey,
		playid = playid, deleteddate = deleteddate, originalparentid = originalparentid, changedby = userid, changeddate = now()
	WHERE m.mediaitemid = mediaitemid;
	errorcode := CASE WHEN FOUND THEN 0 ELSE 1 END;
END $$;

CREATE FUNCTION is_within(itemid int, ancestorid int) RETURNS boolean LANGUAGE sql AS $$
	WITH RECURSIVE up(id) AS (SELECT itemid UNION SELECT m.parentid FROM mediaitems m JOIN up ON m.mediaitemid = up.id)
	SELECT EXISTS (SELECT 1 FROM up WHERE up.id = ancestorid) $$;

-- Copies an item with its children (and, when asked, their annotations and overlays) to the end of parentid.
CREATE FUNCTION copy_item(sourceid int, parentid int, userid int, copyannotations boolean) RETURNS int
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
DECLARE newid int; child int;
BEGIN
	INSERT INTO mediaitems (mediatypeid, name, description, sequenceid, parentid, createdby, changedby, inheritpermissions,
		relativepath, markin, markout, framerate, orientationid, videosourceid, leagueid, gamekey, playid)
	SELECT m.mediatypeid, m.name, m.description, sequence_before(parentid, NULL), parentid, userid, userid, m.inheritpermissions,
		m.relativepath, m.markin, m.markout, m.framerate, m.orientationid, m.videosourceid, m.leagueid, m.gamekey, m.playid
	FROM mediaitems m WHERE m.mediaitemid = sourceid RETURNING mediaitems.mediaitemid INTO newid;
	INSERT INTO playrates (mediaitemid, rate, markin, markout, duration) SELECT newid, r.rate, r.markin, r.markout, r.duration FROM playrates r WHERE r.mediaitemid = sourceid;
	INSERT INTO mediaitemuserannotationdefinitions (mediaitemid, userannotationdefinitionid, annotationorder)
		SELECT newid, d.userannotationdefinitionid, d.annotationorder FROM mediaitemuserannotationdefinitions d WHERE d.mediaitemid = sourceid;
	IF copyannotations THEN
		INSERT INTO userannotations (mediaitemid, annotationname, value) SELECT newid, a.annotationname, a.value FROM userannotations a WHERE a.mediaitemid = sourceid;
		INSERT INTO overlays (mediaitemid, frame, duration, image) SELECT newid, o.frame, o.duration, o.image FROM overlays o WHERE o.mediaitemid = sourceid;
	END IF;
	FOR child IN SELECT m.mediaitemid FROM mediaitems m WHERE m.parentid = sourceid ORDER BY m.sequenceid LOOP
		PERFORM copy_item(child, newid, userid, copyannotations);
	END LOOP;
	RETURN newid;
END $$;

CREATE FUNCTION p_copymediaitem(sourcemediaitemid int, parentid int, userid int, copyannotations boolean, INOUT errorcode int)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
BEGIN
	IF is_within(parentid, sourcemediaitemid) THEN
		errorcode := 2;
	ELSE
		PERFORM copy_item(sourcemediaitemid, parentid, userid, copyannotations);
		errorcode := 0;
	END IF;
END $$;

CREATE FUNCTION p_movemediaitem(sourcemediaitemid int, sourceparentitemid int, targetparentitemid int, adjacentitemid int,
	movebefore boolean, userid int, INOUT errorcode int)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
DECLARE nextid int;
BEGIN
	IF is_within(targetparentitemid, sourcemediaitemid) THEN
		errorcode := 2;
		RETURN;
	END IF;
	nextid := CASE WHEN adjacentitemid = -1 THEN NULL WHEN movebefore THEN adjacentitemid ELSE
		(SELECT n.mediaitemid FROM mediaitems a JOIN mediaitems n ON n.parentid = a.parentid AND n.sequenceid > a.sequenceid
		 WHERE a.mediaitemid = adjacentitemid ORDER BY n.sequenceid LIMIT 1) END;
	UPDATE mediaitems m SET parentid = targetparentitemid, sequenceid = sequence_before(targetparentitemid, nextid), changedby = userid, changeddate = now()
	WHERE m.mediaitemid = sourcemediaitemid;
	errorcode := CASE WHEN FOUND THEN 0 ELSE 1 END;
END $$;

CREATE FUNCTION p_restoremediaitem(sourcemediaitemid int, sourceparentitemid int, targetparentitemid int, userid int, INOUT errorcode int)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
BEGIN
	UPDATE mediaitems m SET parentid = targetparentitemid, sequenceid = sequence_before(targetparentitemid, NULL),
		deleteddate = NULL, originalparentid = NULL, changedby = userid, changeddate = now()
	WHERE m.mediaitemid = sourcemediaitemid;
	errorcode := CASE WHEN FOUND THEN 0 ELSE 1 END;
END $$;

-- With a recycle bin the item moves there, keeping its old parent in OriginalParentID; with -1 it is gone.
CREATE FUNCTION p_deletemediaitem(mediaitemid int, userid int, recyclebinmediaitemid int, INOUT errorcode int)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
BEGIN
	IF EXISTS (SELECT 1 FROM mediaitems m WHERE m.mediaitemid = mediaitemid AND m.issystem) THEN
		errorcode := 3;
	ELSIF recyclebinmediaitemid = -1 THEN
		DELETE FROM mediaitems m WHERE is_within(m.mediaitemid, mediaitemid);
		errorcode := 0;
	ELSE
		UPDATE mediaitems m SET originalparentid = m.parentid, parentid = recyclebinmediaitemid, deleteddate = now(),
			sequenceid = sequence_before(recyclebinmediaitemid, NULL), changedby = userid, changeddate = now()
		WHERE m.mediaitemid = mediaitemid;
		errorcode := CASE WHEN FOUND THEN 0 ELSE 1 END;
	END IF;
END $$;

CREATE FUNCTION p_deletemediaitems(mediaitemids text, userid int, recyclebinmediaitemid int, INOUT errorcode int)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
DECLARE id text;
BEGIN
	errorcode := 0;
	FOREACH id IN ARRAY string_to_array(mediaitemids, ',') LOOP
		errorcode := p_deletemediaitem(id::int, userid, recyclebinmediaitemid, NULL);
		EXIT WHEN errorcode <> 0;
	END LOOP;
END $$;

CREATE FUNCTION p_sendmediaitemtouser(mediaitemid int, sourceuserid int, targetuserid int, sendannotations boolean, INOUT errorcode int)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
DECLARE root int;
BEGIN
	SELECT u.rootmediaitemid INTO root FROM usergroups u WHERE u.usergroupid = targetuserid;
	IF root IS NULL THEN
		errorcode := 5;
	ELSE
		PERFORM copy_item(mediaitemid, root, sourceuserid, sendannotations);
		errorcode := 0;
	END IF;
END $$;

CREATE FUNCTION p_resequencemediaitems(parentid int) RETURNS void LANGUAGE sql AS $$
	UPDATE mediaitems m SET sequenceid = s.n FROM
		(SELECT c.mediaitemid, row_number() OVER (ORDER BY c.sequenceid, c.mediaitemid) AS n FROM mediaitems c WHERE c.parentid = p_resequencemediaitems.parentid) s
	WHERE m.mediaitemid = s.mediaitemid $$;

-- Child playlists first, in name order, then the other items as they were.
CREATE FUNCTION p_sortchildplaylists(parentid int) RETURNS void LANGUAGE sql AS $$
	UPDATE mediaitems m SET sequenceid = s.n FROM
		(SELECT c.mediaitemid, row_number() OVER (ORDER BY c.mediatypeid <> 1, CASE WHEN c.mediatypeid = 1 THEN c.name END, c.sequenceid) AS n
		 FROM mediaitems c WHERE c.parentid = p_sortchildplaylists.parentid) s
	WHERE m.mediaitemid = s.mediaitemid $$;

-- Annotations and overlays

CREATE FUNCTION p_getuserannotations(mediaitemid int) RETURNS TABLE (userannotationid int, annotationname text, value text) LANGUAGE sql AS
$$ SELECT a.userannotationid, a.annotationname, a.value FROM userannotations a WHERE a.mediaitemid = p_getuserannotations.mediaitemid ORDER BY 1 $$;

CREATE FUNCTION p_saveuserannotation(INOUT userannotationid int, mediaitemid int, name text, value text, userid int, INOUT errorcode int)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
BEGIN
	errorcode := 0;
	IF coalesce(userannotationid, 0) = 0
		OR EXISTS (SELECT 1 FROM userannotations a WHERE a.userannotationid = userannotationid AND a.mediaitemid <> mediaitemid) THEN
		INSERT INTO userannotations (mediaitemid, annotationname, value) VALUES (mediaitemid, name, value)
			RETURNING userannotations.userannotationid INTO userannotationid;
	ELSE
		UPDATE userannotations a SET annotationname = name, value = value WHERE a.userannotationid = userannotationid;
	END IF;
END $$;

CREATE FUNCTION p_deleteuserannotation(userannotationid int) RETURNS void LANGUAGE sql AS
$$ DELETE FROM userannotations a WHERE a.userannotationid = p_deleteuserannotation.userannotationid $$;

CREATE FUNCTION p_getoverlays(mediaitemid int) RETURNS TABLE (overlayid int, frame int, duration int, image bytea) LANGUAGE sql AS
$$ SELECT o.overlayid, o.frame, o.duration, o.image FROM overlays o WHERE o.mediaitemid = p_getoverlays.mediaitemid ORDER BY 1 $$;

CREATE FUNCTION p_saveoverlay(INOUT overlayid int, mediaitemid int, frame int, duration int, image bytea, userid int, INOUT errorcode int)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
BEGIN
	errorcode := 0;
	IF coalesce(overlayid, 0) = 0
		OR EXISTS (SELECT 1 FROM overlays o WHERE o.overlayid = overlayid AND o.mediaitemid <> mediaitemid) THEN
		INSERT INTO overlays (mediaitemid, frame, duration, image) VALUES (mediaitemid, frame, duration, image) RETURNING overlays.overlayid INTO overlayid;
	ELSE
		UPDATE overlays o SET frame = frame, duration = duration, image = image WHERE o.overlayid = overlayid;
	END IF;
END $$;

CREATE FUNCTION p_deleteoverlay(overlayid int) RETURNS void LANGUAGE sql AS
$$ DELETE FROM overlays o WHERE o.overlayid = p_deleteoverlay.overlayid $$;

CREATE FUNCTION p_getuserannotationdefinitions() RETURNS TABLE (userannotationdefinitionid int, annotationname text, size int) LANGUAGE sql AS
$$ SELECT d.userannotationdefinitionid, d.annotationname, d.size FROM userannotationdefinitions d ORDER BY 1 $$;

CREATE FUNCTION p_getmediaitemuserannotationdefinitions(mediaitemid int)
RETURNS TABLE ("ID" int, "MediaItemID" int, "UserAnnotationDefinitionID" int, "Annotationname" text, "Size" int, "AnnotationOrder" int)
LANGUAGE sql AS $$
	SELECT m.id, m.mediaitemid, d.userannotationdefinitionid, d.annotationname, d.size, m.annotationorder
	FROM mediaitemuserannotationdefinitions m JOIN userannotationdefinitions d USING (userannotationdefinitionid)
	WHERE m.mediaitemid = p_getmediaitemuserannotationdefinitions.mediaitemid ORDER BY m.annotationorder, m.id $$;

CREATE FUNCTION p_insertmediaitemuserannotationdefinition(INOUT id int, mediaitemid int, userannotationdefinitionid int, userid int,
	INOUT errorcode int, annotationorder int DEFAULT NULL)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
BEGIN
	errorcode := 0;
	IF id IS NULL THEN
		INSERT INTO mediaitemuserannotationdefinitions (mediaitemid, userannotationdefinitionid, annotationorder)
		VALUES (mediaitemid, userannotationdefinitionid, coalesce(annotationorder,
			(SELECT count(*) FROM mediaitemuserannotationdefinitions m WHERE m.mediaitemid = mediaitemid)))
		RETURNING mediaitemuserannotationdefinitions.id INTO id;
	ELSE
		UPDATE mediaitemuserannotationdefinitions m SET userannotationdefinitionid = userannotationdefinitionid,
			annotationorder = coalesce(annotationorder, m.annotationorder) WHERE m.id = id;
	END IF;
END $$;

CREATE FUNCTION p_deletemediaitemuserannotationdefinition(userid int, INOUT errorcode int, id int)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
BEGIN
	DELETE FROM mediaitemuserannotationdefinitions m WHERE m.id = id;
	errorcode := 0;
END $$;

CREATE FUNCTION p_updatemediaitemuserannotationdefinitionorder(id int, annotationorder int) RETURNS void LANGUAGE sql AS
$$ UPDATE mediaitemuserannotationdefinitions m SET annotationorder = p_updatemediaitemuserannotationdefinitionorder.annotationorder
   WHERE m.id = p_updatemediaitemuserannotationdefinitionorder.id $$;

-- Permissions: an item's own rows, then, while InheritPermissions holds, those of its parents (inherited = 1).

CREATE FUNCTION p_getpermissions(mediaitemid int) RETURNS TABLE (permissionid int, usergroupid int, readrightsid int, editrightsid int,
	createrightsid int, deleterightsid int, modifypermissionsrightsid int, inherited int)
LANGUAGE sql AS $$
	WITH RECURSIVE chain(id, inherits, depth) AS (
		SELECT m.mediaitemid, m.inheritpermissions, 0 FROM mediaitems m WHERE m.mediaitemid = p_getpermissions.mediaitemid
		UNION ALL
		SELECT m.mediaitemid, m.inheritpermissions, chain.depth + 1 FROM chain JOIN mediaitems c ON c.mediaitemid = chain.id
			JOIN mediaitems m ON m.mediaitemid = c.parentid WHERE chain.inherits)
	SELECT p.permissionid, p.usergroupid, p.readrightsid, p.editrightsid, p.createrightsid, p.deleterightsid, p.modifypermissionsrightsid,
		CASE WHEN chain.depth > 0 THEN 1 ELSE 0 END
	FROM chain JOIN permissions p ON p.mediaitemid = chain.id ORDER BY chain.depth, p.permissionid $$;

-- Makes the inherited rows the item's own and stops inheriting; returns the item's permissions.
CREATE FUNCTION p_copyinheritedpermissions(mediaitemid int) RETURNS SETOF refcursor
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
DECLARE c refcursor;
BEGIN
	INSERT INTO permissions (mediaitemid, usergroupid, readrightsid, editrightsid, createrightsid, deleterightsid, modifypermissionsrightsid)
	SELECT mediaitemid, p.usergroupid, p.readrightsid, p.editrightsid, p.createrightsid, p.deleterightsid, p.modifypermissionsrightsid
	FROM p_getpermissions(mediaitemid) p WHERE p.inherited = 1;
	UPDATE mediaitems m SET inheritpermissions = false WHERE m.mediaitemid = mediaitemid;
	OPEN c FOR SELECT * FROM p_getpermissions(mediaitemid);
	RETURN NEXT c;
END $$;

CREATE FUNCTION p_savepermission(INOUT permissionid int, mediaitemid int, userid int, read int, edit int, "create" int, delete int,
	modifypermissions int, INOUT errorcode int)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
BEGIN
	errorcode := 0;
	IF permissionid IS NULL THEN
		INSERT INTO permissions (mediaitemid, usergroupid, readrightsid, editrightsid, createrightsid, deleterightsid, modifypermissionsrightsid)
		VALUES (mediaitemid, userid, read, edit, "create", delete, modifypermissions) RETURNING permissions.permissionid INTO permissionid;
	ELSE
		UPDATE permissions p SET usergroupid = userid, readrightsid = read, editrightsid = edit, createrightsid = "create",
			deleterightsid = delete, modifypermissionsrightsid = modifypermissions WHERE p.permissionid = permissionid;
	END IF;
END $$;

CREATE FUNCTION p_deletepermission(permissionid int) RETURNS void LANGUAGE sql AS
$$ DELETE FROM permissions p WHERE p.permissionid = p_deletepermission.permissionid $$;

-- Play rates and leagues

CREATE FUNCTION p_getplayrates(mediaitemid int) RETURNS TABLE (playrateid int, rate numeric, markin int, markout int, duration int) LANGUAGE sql AS
$$ SELECT r.playrateid, r.rate, r.markin, r.markout, r.duration FROM playrates r WHERE r.mediaitemid = p_getplayrates.mediaitemid ORDER BY r.markin, 1 $$;

CREATE FUNCTION p_insertplayrate(mediaitemid int, rate numeric, markin int, markout int, duration int, INOUT playrateid int, INOUT errorcode int)
LANGUAGE plpgsql AS $$
#variable_conflict use_variable
BEGIN
	INSERT INTO playrates (mediaitemid, rate, markin, markout, duration) VALUES (mediaitemid, rate, markin, markout, duration)
		RETURNING playrates.playrateid INTO playrateid;
	errorcode := 0;
END $$;

CREATE FUNCTION p_deleteplayrate(playrateid int) RETURNS void LANGUAGE sql AS
$$ DELETE FROM playrates r WHERE r.playrateid = p_deleteplayrate.playrateid $$;

CREATE FUNCTION p_getleagues() RETURNS TABLE (leagueid int, leaguename text) LANGUAGE sql AS
$$ SELECT l.leagueid, l.leaguename FROM leagues l ORDER BY 1 $$;
