-- Sample rows for the Rozliczenia database in local runs and tests (PostgreSQL; after
-- src/Rozliczenia.sql): more kinds of issue, local products and the two sample drivers as bot users.
INSERT INTO Wydanie (nazwa) VALUES ('Paragon'), ('Przesunięcie');
INSERT INTO Towar (nazwa) VALUES ('Olej napędowy'), ('Olej opałowy'), ('Benzyna 95');
INSERT INTO TelegramUsers (name, telegramChatId) VALUES ('Jan Kowalski', '1001'), ('Piotr Nowak', '1002');
