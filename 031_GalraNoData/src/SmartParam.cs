using System.Data;

namespace GalraNo.Data
{
    /// <summary>
    /// One command parameter. An output parameter is given its type; its Value holds what the
    /// database returned after the call.
    /// </summary>
    public class SmartParam
    {
        public SmartParam(string name, object value) : this(name, value, ParameterDirection.Input)
        {
        }

        public SmartParam(string name, object value, ParameterDirection direction)
        {
            Name = name;
            Value = new SmartValue(value);
            Direction = direction;
        }

        public SmartParam(string name, DBCommand.DbDataTypes dataType, ParameterDirection direction)
        {
            Name = name;
            DataType = dataType;
            Value = new SmartValue(null);
            Direction = direction;
        }

        public string Name { get; }

        public SmartValue Value { get; set; }

        public ParameterDirection Direction { get; }

        public DBCommand.DbDataTypes? DataType { get; }
    }
}
