using System;
using Microsoft.Data.Sqlite;
using PetaPoco.DataAnnotations;
using Xunit;

namespace PetaPoco.Repositories.Tests
{
    public class PetaPocoRepositoryTests
    {
        [TableName("note")]
        [PrimaryKey("id")]
        public class Note
        {
            public int Id { get; set; }

            [Column("body")]
            public string Body { get; set; }
        }

        private class NoteRepository : PetaPocoRepository
        {
            public NoteRepository()
            {
                ConnectionStringName = "notes";
            }

            public Note Save(Note note) => SavePoco(note);

            public Note Get(int id) => Execute(db => db.SingleOrDefault<Note>(id));

            public bool Delete(int id) => DeletePoco<Note>(id);
        }

        [Fact]
        public void NoteIsInsertedUpdatedReadAndDeleted()
        {
            // The named in-memory database lives while one connection to it stays open.
            using (var keeper = new SqliteConnection(PetapocoRepositoryBase.GetConnectionString("notes")))
            {
                keeper.Open();
                using (var cmd = keeper.CreateCommand())
                {
                    cmd.CommandText = "CREATE TABLE note (id INTEGER PRIMARY KEY AUTOINCREMENT, body TEXT)";
                    cmd.ExecuteNonQuery();
                }

                var repository = new NoteRepository();
                var note = repository.Save(new Note { Body = "first" });
                Assert.Equal(1, note.Id);

                note.Body = "second";
                repository.Save(note);
                using (var cmd = keeper.CreateCommand())
                {
                    cmd.CommandText = "SELECT COUNT(*) FROM note";
                    Assert.Equal(1L, cmd.ExecuteScalar());
                }
                Assert.Equal("second", repository.Get(1).Body);

                Assert.True(repository.Delete(1));
                Assert.Null(repository.Get(1));
                Assert.False(repository.Delete(1));
            }
        }

        [Fact]
        public void UnknownConnectionNameIsReported()
        {
            var ex = Assert.Throws<ApplicationException>(() => PetapocoRepositoryBase.GetConnectionString("missing"));
            Assert.Contains("missing", ex.Message);
        }
    }
}
