// Inserts, updates, reads and deletes a record through a PetaPocoRepository on the SQLite database named
// "notes" in App.config (in memory, kept alive by one open connection).
using System;
using Microsoft.Data.Sqlite;
using PetaPoco.DataAnnotations;
using PetaPoco.Repositories;

[TableName("note")]
[PrimaryKey("id")]
public class Note
{
    public int Id { get; set; }

    [Column("body")]
    public string Body { get; set; }
}

public class NoteRepository : PetaPocoRepository
{
    public NoteRepository()
    {
        ConnectionStringName = "notes";
    }

    public Note Save(Note note) => SavePoco(note);

    public Note Get(int id) => Execute(db => db.SingleOrDefault<Note>(id));

    public bool Delete(int id) => DeletePoco<Note>(id);
}

internal static class Example
{
    private static void Main()
    {
        using (var keeper = new SqliteConnection(PetapocoRepositoryBase.GetConnectionString("notes")))
        {
            keeper.Open();
            using (var cmd = keeper.CreateCommand())
            {
                cmd.CommandText = "CREATE TABLE note (id INTEGER PRIMARY KEY AUTOINCREMENT, body TEXT)";
                cmd.ExecuteNonQuery();
            }

            var repository = new NoteRepository();
            var note = repository.Save(new Note { Body = "first draft" });
            Console.WriteLine("inserted {0}: {1}", note.Id, repository.Get(note.Id).Body);

            note.Body = "final text";
            repository.Save(note);
            Console.WriteLine("updated  {0}: {1}", note.Id, repository.Get(note.Id).Body);

            Console.WriteLine("deleted  {0}: {1}, now {2}", note.Id, repository.Delete(note.Id), repository.Get(note.Id) == null ? "gone" : "still there");
        }
    }
}
