-- The FEAST contacts database (FEAST_contacts_db): the table and column the program reads, in
-- SQLite with the Access type names the DAO stand-in reads back.

CREATE TABLE [Contacts] (
    [Email] TEXT(255)
);
