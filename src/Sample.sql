CREATE TABLE movies (
    mv_pk INTEGER PRIMARY KEY AUTOINCREMENT,
    mv_title VARCHAR(254),
    mv_year INTEGER
);
INSERT INTO movies (mv_title, mv_year) VALUES ('Casablanca', 1942);
INSERT INTO movies (mv_title, mv_year) VALUES ('Vertigo', 1958);
INSERT INTO movies (mv_title, mv_year) VALUES ('Metropolis', 1927);
