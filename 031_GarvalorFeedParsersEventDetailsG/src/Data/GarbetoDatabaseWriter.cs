/*
 * Turns lists and dictionaries whose runtime type carries DatabaseTableAttribute into INSERT
 * statements, one per row, built by reflection over the row type's DatabaseField-tagged public
 * properties. All statements run on one shared ODBC connection. Open must run first: it creates
 * the connection and reads the home and away team names and ids from DatosGenerales, which the
 * read-only properties expose. Write takes the simple path, which builds every statement before
 * running any. It takes the related path when RelatedTable is set: each parent row is inserted,
 * then the child collection in the property named by RelatedTable is written recursively.
 * UpdateGeneralData runs a free-form SET on DatosGenerales.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.IO;
// Jet is not to be had here: the match database is the MariaDB database named after the .mdb
// file, reached through ODBC under the OleDb names the writer uses.
using OleDbConnection = System.Data.Odbc.OdbcConnection;
using OleDbCommand = System.Data.Odbc.OdbcCommand;
using OleDbDataReader = System.Data.Odbc.OdbcDataReader;
using System.Reflection;
using System.Globalization;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Data.Attributes;
using log4net;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Data
{
    /// <summary>
    /// Writes attribute-tagged collections to the match database; Open must be called before any
    /// write.
    /// </summary>
    public class GarbetoDatabaseWriter
    {
        /// <summary>
        /// Path given to the constructor; only its file name without extension is used, lowercased,
        /// as the database name.
        /// </summary>
        private string _fileName;
        /// <summary>
        /// Shared by every statement and null until Open, so writing before Open throws.
        /// </summary>
        private OleDbConnection _connection;
        private string _homeTeamName = string.Empty;
        private string _awayTeamName = string.Empty;
        /// <summary>
        /// These stay -1, and the names stay empty, when DatosGenerales has no row; a failed parse
        /// leaves 0 instead, since int.TryParse zeroes its out argument.
        /// </summary>
        private int _homeTeamId = -1;
        private int _awayTeamId = -1;
        ILog _logger;

        public GarbetoDatabaseWriter(string fileName)
        {
            _logger = LogManager.GetLogger(this.GetType().Name);
            _fileName = fileName;
        }

        /// <summary>
        /// Backslashes become slashes before Path.GetFileNameWithoutExtension, so a Windows-style
        /// path splits the same way on any platform; for example D:\data\Match01.MDB selects the
        /// database match01.
        /// </summary>
        public void Open()
        {
            // "C:\Drasara\Partidos\00012\X.Mdb" is the database x.
            _connection = new OleDbConnection(string.Format("DRIVER={{MariaDB Unicode}};SERVER=localhost;DATABASE={0};UID=drasara;PWD=drasara",
                Path.GetFileNameWithoutExtension(_fileName.Replace('\\', '/')).ToLowerInvariant()));
            _connection.Open();
            
            // Team details are read only when the connection reports Open; otherwise the ids stay
            // -1 and the names stay empty.
            if(_connection.State == ConnectionState.Open)
            {
                ReadTeamDetails();
            }
        }

        public void Close()
        {
            _connection.Close();
        }
        
        /// <summary>
        /// The list's own runtime type, such as Cards or GarbetoActions, must carry
        /// DatabaseTableAttribute; the element type is not consulted.
        /// </summary>
        public void Write(IList rows)
        {
            WriteCollectionToDatabase(rows.GetType(),rows);
        }

        /// <summary>
        /// The attribute is looked up on the dictionary's runtime type and only its Values become
        /// rows, so keys are never written.
        /// </summary>
        public void Write(IDictionary rows)
        {
            WriteCollectionToDatabase(rows.GetType(),rows.Values);
            
        }

        /// <summary>
        /// updateString is inserted verbatim as the SET clause and there is no WHERE, so it applies
        /// to every row of DatosGenerales; for example "A=1, B='x'" gives UPDATE DatosGenerales SET
        /// A=1, B='x';.
        /// </summary>
        public void UpdateGeneralData(string updateString)
        {
            string updateCommand = string.Format("UPDATE DatosGenerales SET {0};", updateString);
            ExecuteStatement(updateCommand);
        }

        public string HomeTeamName
        {
            get { return _homeTeamName; }
        }

        public string AwayTeamName
        {
            get { return _awayTeamName; }
        }

        public int HomeTeamId
        {
            get { return _homeTeamId; }
        }

        public int AwayTeamId
        {
            get { return _awayTeamId; }
        }

        /// <summary>
        /// Only the first row of DatosGenerales is read. Ids are parsed from their text form, so a
        /// NULL column gives empty text, fails the parse, is logged and leaves 0.
        /// </summary>
        private void ReadTeamDetails()
        {
            string selectStatement= "SELECT EquipoLocal as HomeName, CodLocal as HomeId, " +
                "EquipoVisitante as AwayName, CodVisitante as AwayId FROM DatosGenerales;";
            // The command and the reader are both disposed once the if statement that forms the
            // body of the using blocks finishes.
            using (OleDbCommand command = new OleDbCommand(selectStatement, _connection))
            using (OleDbDataReader reader = command.ExecuteReader())

            if (reader.Read())
            {
                _homeTeamName = reader["HomeName"].ToString();
                if (!int.TryParse(reader["HomeId"].ToString(), out _homeTeamId))
                {
                    _logger.Error("Error retrieving HomeTeam Id from Database");
                }
                
                _awayTeamName = reader["AwayName"].ToString();
                if (!int.TryParse(reader["AwayId"].ToString(), out _awayTeamId))
                {
                    _logger.Error("Error retrieving AwayTeam Id from Database");
                }
            }
        }

        /// <summary>
        /// A non-empty RelatedTable selects the related path. A RelatedTable set to null also
        /// differs from string.Empty and takes that path.
        /// </summary>
        private void WriteCollectionToDatabase(Type tableType, IEnumerable collection)
        {
            DatabaseTableAttribute tableAttribute=null;
            if (Attribute.IsDefined(tableType, typeof(DatabaseTableAttribute)))
            {
                tableAttribute = (DatabaseTableAttribute)(Attribute.GetCustomAttribute(tableType, typeof(DatabaseTableAttribute)));
            }
            
            if (tableAttribute != null)
            {
                if (tableAttribute.RelatedTable != string.Empty)
                {
                    WriteRelatedCollectionsToDatabase(tableType, collection, tableAttribute.RowType, tableAttribute.RelatedTable);
                }
                else
                {
                    WriteSimpleCollectionToDatabase(tableType, collection);
                }
            }
            else
            {
                // Thrown before any statement runs, so a collection type without the attribute
                // writes nothing.
                throw new InvalidOperationException("DatabaseTableAttribute not found, the collection cannot be serialized");
            }
        }

        /// <summary>
        /// relatedTable names a property on rowType, not a table. Each parent row is inserted
        /// before its children, so a failure midway leaves the earlier parents and children in the
        /// database. The property's declared type decides the cast: dictionaries go through
        /// Write(IDictionary) and anything else must be an IList. The value's runtime type needs
        /// its own DatabaseTableAttribute.
        /// </summary>
        private void WriteRelatedCollectionsToDatabase(Type mainTable, IEnumerable rowCollection, Type rowType, string relatedTable)
        {
            // Null when rowType has no public property of that name; the first row is then
            // inserted and the child lookup throws.
            PropertyInfo relatedProperty= rowType.GetProperty(relatedTable);
            DatabaseTableAttribute foulTableAttribute = GetTableAttribute(mainTable);
            var fieldList = GetFieldList(foulTableAttribute.RowType);

            string query;
            foreach(var item in rowCollection)
            {
                // Inserta fila en DB
                query = CreateInsertIntoStatement(fieldList, item, foulTableAttribute.TableName);
                ExecuteStatement(query);

                // Inserta lista asociada
                if(typeof(IDictionary).IsAssignableFrom(relatedProperty.PropertyType))
                {
                    Write((IDictionary)relatedProperty.GetValue(item,null));
                }
                else
                {
                    Write((IList)relatedProperty.GetValue(item, null));
                }
            }
        }

        /// <summary>
        /// All statements are built before the first one runs, so a reflection error on any row,
        /// such as a null property value, stops the collection before anything is inserted.
        /// </summary>
        private void WriteSimpleCollectionToDatabase(Type tableType, IEnumerable collection)
        {
            List<string> sqlStatetement= CreateInsertStatements(tableType, collection);
            ExecuteStatetements(sqlStatetement);
        }

        private void ExecuteStatetements(List<string> sqlStatements)
        {
            foreach (string statement in sqlStatements)
            {
                ExecuteStatement(statement);
            }
        }

        /// <summary>
        /// Runs at once on the shared connection; no transaction is opened here, so each statement
        /// succeeds or fails on its own.
        /// </summary>
        private void ExecuteStatement(string statement)
        {
            OleDbCommand command = new OleDbCommand(statement, _connection);
            command.ExecuteNonQuery();
        }

        private int InsertAndRetrieveID(string statement)
        {
            ExecuteStatement(statement);
            return GetIdentity();
        }

        private int GetIdentity()
        {
            OleDbCommand idCommand = new OleDbCommand("SELECT @@IDENTITY", _connection);
            // The scalar is parsed from its text, so a NULL result (empty text) throws
            // FormatException.
            return int.Parse(idCommand.ExecuteScalar().ToString());
        }

        /// <summary>
        /// Builds one statement per row in enumeration order; an empty collection yields an empty
        /// list and nothing runs.
        /// </summary>
        private List<string> CreateInsertStatements(Type tableType, IEnumerable rowCollection)
        {
            List<string> insertStatements = new List<string>();
            
            DatabaseTableAttribute tableAttribute = GetTableAttribute(tableType);
            var fieldList = GetFieldList(tableAttribute.RowType);
            
            string query;
            foreach (var item in rowCollection)
            {
                query = CreateInsertIntoStatement(fieldList, item, tableAttribute.TableName);
                insertStatements.Add(query);
            }
            return insertStatements;
        }

        /// <summary>
        /// Throws InvalidOperationException when the attribute is missing, the same outcome as the
        /// check in WriteCollectionToDatabase.
        /// </summary>
        private DatabaseTableAttribute GetTableAttribute(Type tableType)
        {
            MemberInfo tableInfo = tableType;
            if (Attribute.IsDefined(tableInfo, typeof(DatabaseTableAttribute)))
            {
                return (DatabaseTableAttribute)(Attribute.GetCustomAttribute(tableInfo, typeof(DatabaseTableAttribute)));
            }
            else
            {
                throw new InvalidOperationException("DatabaseTable attribute not defined");
            }
        }

        /// <summary>
        /// Keeps only public properties that carry DatabaseFieldAttribute, keyed by their
        /// attribute. Two properties with the same field name make an Add throw ArgumentException.
        /// </summary>
        private Dictionary<DatabaseFieldAttribute, MemberInfo> GetFieldList(Type rowType)
        {
            Dictionary<DatabaseFieldAttribute, MemberInfo> fieldList = new Dictionary<DatabaseFieldAttribute,MemberInfo>();
            DatabaseFieldAttribute fieldAttribute;
            foreach (MemberInfo field in rowType.GetProperties())
            {
                if (Attribute.IsDefined(field, typeof(DatabaseFieldAttribute)))
                {
                    fieldAttribute = (DatabaseFieldAttribute)(Attribute.GetCustomAttribute(field, typeof(DatabaseFieldAttribute)));
                    fieldList.Add(fieldAttribute, field);
                }
            }
            return fieldList;
        }

        /// <summary>
        /// Formattable values are written in the invariant culture, so 1.5 stays 1.5 and never
        /// becomes 1,5; a null property value throws on ToString. Example: a Card with Minute 12
        /// and TeamName A'B gives INSERT INTO Tarjeta (MinutoPartido,Equipo,...) VALUES
        /// (12,'A''B',...);.
        /// </summary>
        private string CreateInsertIntoStatement(Dictionary<DatabaseFieldAttribute, MemberInfo> fieldList, object item, string tableName)
        {
            string fieldNames = string.Empty;
            string fieldValues = string.Empty;
            Dictionary<string, string> fields = new Dictionary<string, string>();
            
            DatabaseFieldAttribute fieldAttribute;
            MemberInfo fieldInfo;
            string fieldValue;
            foreach (var pair in fieldList)
            {
                fieldAttribute = pair.Key;
                fieldInfo = pair.Value;
                object rawValue = ((PropertyInfo)fieldInfo).GetValue(item, null);
                fieldValue = rawValue is IFormattable ? ((IFormattable)rawValue).ToString(null, CultureInfo.InvariantCulture) : rawValue.ToString();
                // Only strings are quoted, with single quotes doubled; other types use ToString,
                // with formattable values written in the invariant culture.
                if(((PropertyInfo)fieldInfo).PropertyType.Name == "String")
                {
                    // The test is on the bare type name, so quoting happens only for properties
                    // declared as string.
                    fieldValue = string.Format("'{0}'",fieldValue.Replace("'", "''"));
                }
                    
                fields.Add(fieldAttribute.FieldName, fieldValue);
            }
            
            // Names and values are each read from the same dictionary in the same order, so column
            // i always matches value i.
            fieldNames = string.Join(",",fields.Select(c=>c.Key).ToArray());
            fieldValues = string.Join(",",fields.Select(c=>c.Value).ToArray());

            string query = string.Format("INSERT INTO {0} ({1}) VALUES ({2});", tableName, fieldNames, fieldValues);
            // Checked first so the log text is only concatenated when debug logging is on.
            if (_logger.IsDebugEnabled)
            {
                _logger.Debug("[QUERY] " + query);
            }
            return query;
        }
    }
}
