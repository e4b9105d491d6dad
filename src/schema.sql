-- The recipe database shortcut.mdb, as the program's queries read it. Each id numbers itself;
-- deleting a book removes its sections and fillers, and deleting a section removes its recipes
-- and their parts.
PRAGMA journal_mode=WAL;

CREATE TABLE OPPINQ (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    ProNum TEXT,
    Category TEXT,
    RecipeNotes TEXT,
    TextFiller TEXT,
    Coupon TEXT,
    Price TEXT,
    SH TEXT,
    Name TEXT,
    Address1 TEXT,
    Address2 TEXT,
    CS TEXT,
    Typist TEXT,
    ProofReader TEXT,
    Uploaded TEXT
);

CREATE TABLE CusCategory (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    BookID INTEGER REFERENCES OPPINQ(id) ON DELETE CASCADE,
    CategoryID TEXT,
    Category TEXT
);

CREATE TABLE CusRecipes (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    Category INTEGER REFERENCES CusCategory(id) ON DELETE CASCADE,
    Title TEXT,
    Subtitle TEXT,
    Subheading TEXT,
    Ingredients TEXT,
    Method TEXT,
    Submitter TEXT,
    RecipeNotes TEXT,
    Symbol TEXT,
    MultiPart TEXT,
    Sequency INTEGER
);

CREATE TABLE CusRecipeTemp (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    RecipeID INTEGER REFERENCES CusRecipes(id) ON DELETE CASCADE,
    Subheading TEXT,
    Ingredients TEXT,
    Method TEXT
);

CREATE TABLE TextFiller (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    BookID INTEGER REFERENCES OPPINQ(id) ON DELETE CASCADE,
    Title TEXT,
    Filler TEXT,
    Author TEXT
);

CREATE TABLE Init (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    Init TEXT
);

INSERT INTO Init (id, Init) VALUES (1, '');
