/*
 * One event qualifier: its id, qualifier type id and text value.
 */
namespace Garvalor.Feed.Parsers.EventDetails
{
    public interface ISoccerQualifier
    {
        int Id { get; }
        int QualifierId { get; }
        string Value { get; }
    }
}
