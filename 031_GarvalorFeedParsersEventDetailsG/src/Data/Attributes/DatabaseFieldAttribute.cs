/*
 * Tags a property with the column name that the database writer pairs with the property's value
 * when it builds an INSERT.
 */
using System;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Data.Attributes
{
    [AttributeUsage(AttributeTargets.Property)]
    class DatabaseFieldAttribute : Attribute
    {
        public enum EFieldType { Numeric = 1, Text = 2 };

        public readonly string FieldName;

        public DatabaseFieldAttribute(string fieldName)
        {
            FieldName = fieldName;
        }
    }
}
