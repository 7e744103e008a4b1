// Stand-in for PetaPoco's mapping attributes. They sit in PetaPoco.DataAnnotations only, so files that
// import both NPoco and PetaPoco keep binding TableName/PrimaryKey/Column to NPoco's.
using System;

namespace PetaPoco.DataAnnotations
{
    [AttributeUsage(AttributeTargets.Class)]
    public class TableNameAttribute : Attribute
    {
        public TableNameAttribute(string tableName)
        {
            Value = tableName;
        }

        public string Value { get; private set; }
    }

    [AttributeUsage(AttributeTargets.Class)]
    public class PrimaryKeyAttribute : Attribute
    {
        public PrimaryKeyAttribute(string primaryKey)
        {
            Value = primaryKey;
        }

        public string Value { get; private set; }
    }

    [AttributeUsage(AttributeTargets.Property)]
    public class ColumnAttribute : Attribute
    {
        public ColumnAttribute()
        {
        }

        public ColumnAttribute(string name)
        {
            Name = name;
        }

        public string Name { get; set; }
    }

    /// <summary>Names the connection string a poco's table lives in.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class DatabaseNameAttribute : Attribute
    {
        public DatabaseNameAttribute(string name)
        {
            Name = name;
        }

        public string Name { get; private set; }

        public static string GetDatabaseName<TPoco>()
        {
            return GetDatabaseName(typeof(TPoco));
        }

        public static string GetDatabaseName(Type type)
        {
            var attribute = (DatabaseNameAttribute)GetCustomAttribute(type, typeof(DatabaseNameAttribute));
            return attribute?.Name;
        }
    }
}
