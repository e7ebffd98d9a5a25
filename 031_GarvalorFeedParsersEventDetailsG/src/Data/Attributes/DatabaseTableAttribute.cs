/*
 * Tags a collection class with its target table and its row type. A non-empty RelatedTable names a
 * row property whose child collection is written after each row.
 */
using System;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Data.Attributes
{
    [AttributeUsage(AttributeTargets.Class)]
    class DatabaseTableAttribute : Attribute
    {
        public readonly string TableName;
        public readonly Type RowType;
        private string _relatedTable = string.Empty;

        public DatabaseTableAttribute(string tableName, Type rowType)
        {
            TableName = tableName;
            RowType = rowType;
        }

        public string RelatedTable
        {
            get { return _relatedTable; }
            set { _relatedTable = value; }
        }
    }
}
