-- SQL Server stand-in: tables and stored procedures for the database tests of parts 001 and 004,
-- loaded into PostgreSQL by start.sh. A stored procedure is a function of the same name: its IN
-- arguments take the parameters of the same name, its OUT arguments fill the output parameters,
-- "retval" is the return value, and each refcursor is a result set.

-- Part 001
CREATE TABLE qn_item (id int PRIMARY KEY, name varchar(50) NOT NULL);
INSERT INTO qn_item VALUES (1, 'Alpha'), (2, 'Beta'), (3, 'Gamma');

CREATE FUNCTION qn_get_items(minid int, OUT errormessage varchar, OUT errornumber smallint, OUT retval int,
	OUT items refcursor, OUT total refcursor) AS $$
BEGIN
	OPEN items FOR SELECT id, name FROM qn_item WHERE id >= minid ORDER BY id;
	OPEN total FOR SELECT count(*)::int AS total FROM qn_item;
	retval := 1;
END $$ LANGUAGE plpgsql;

CREATE FUNCTION qn_add_item(itemid int, itemname varchar, OUT itemcount int, OUT errormessage varchar,
	OUT errornumber smallint, OUT retval int) AS $$
BEGIN
	INSERT INTO qn_item VALUES (itemid, itemname);
	SELECT count(*) INTO itemcount FROM qn_item;
	retval := 1;
END $$ LANGUAGE plpgsql;

CREATE FUNCTION qn_rename_item(itemid int, itemname varchar, OUT errormessage varchar, OUT errornumber smallint,
	OUT retval int) AS $$
BEGIN
	UPDATE qn_item SET name = itemname WHERE id = itemid;
	IF FOUND THEN
		retval := 1;
	ELSE
		errornumber := 1;
		errormessage := 'Item ' || itemid || ' does not exist.';
		retval := 0;
	END IF;
END $$ LANGUAGE plpgsql;

CREATE TABLE qn_tree (node_id int PRIMARY KEY, tag varchar(20) NOT NULL, title varchar(50) NOT NULL,
	parent_id int, sort smallint NOT NULL);
INSERT INTO qn_tree VALUES (1, 'N1', 'Root entry', NULL, 1), (2, 'N2', 'First child', 1, 2),
	(3, 'N3', 'Second child', 1, 3), (4, 'N4', 'Grandchild', 2, 4);

-- Part 004
CREATE TABLE pdf_item (id int PRIMARY KEY, name varchar(50) NOT NULL, price float NOT NULL,
	added timestamp NOT NULL, active boolean NOT NULL);
INSERT INTO pdf_item VALUES (1, 'Pen', 1.5, '2020-01-02 03:04:05', true), (2, 'Ink', 7.25, '2021-06-07 08:09:10', false);

CREATE FUNCTION pdf_read_items(OUT errornumber int, OUT errormessage varchar, OUT retval int,
	OUT items refcursor, OUT total refcursor) AS $$
BEGIN
	OPEN items FOR SELECT id, name, price, added, active FROM pdf_item ORDER BY id;
	OPEN total FOR SELECT count(*)::int AS total FROM pdf_item;
	retval := 1;
END $$ LANGUAGE plpgsql;

CREATE FUNCTION pdf_insert_item(itemid int, itemname varchar, OUT errornumber int, OUT errormessage varchar,
	OUT retval int) AS $$
BEGIN
	IF EXISTS (SELECT 1 FROM pdf_item WHERE id = itemid) THEN
		errornumber := 2;
		errormessage := 'Item ' || itemid || ' exists.';
		retval := 0;
	ELSE
		INSERT INTO pdf_item VALUES (itemid, itemname, 0, now(), true);
		retval := 1;
	END IF;
END $$ LANGUAGE plpgsql;

-- Fails with the error number it is given, as a business rule of a real procedure would.
CREATE FUNCTION pdf_fail(code int, OUT errornumber int, OUT errormessage varchar, OUT retval int) AS $$
BEGIN
	errornumber := code;
	errormessage := 'Failure ' || code;
	retval := 0;
END $$ LANGUAGE plpgsql;
