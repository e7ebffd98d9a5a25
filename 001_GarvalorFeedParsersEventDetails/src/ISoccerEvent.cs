/*
 * Contract EventDetails needs from each event: ParseXML fills it from a node, getters expose
 * attributes and qualifiers, and Direction alone is settable, for the parser.
 */
using System.Xml;
using System;
using System.Collections.Generic;

namespace Garvalor.Feed.Parsers.EventDetails
{
    public interface ISoccerEvent
    {
        void ParseXML(XmlNode eventXML);
        bool HasQualifier(int qualifiertype_id);
        string GetQualifierValue(int qualifiertype_id);

        int Id { get; }
        int EventId { get; }
        int TypeId { get; }
        int PeriodId { get; }
        int PeriodMinute { get; }
        int PeriodSecond { get; }
        int PlayerId { get; }
        int TeamId { get; }
        bool Outcome { get; }
        float X { get; }
        float Y { get; }
        DateTime Timestamp { get; }
        DateTime LastModified { get; }
        bool IsKeypass { get; }
        bool IsAssist { get; }
        SortedDictionary<int, ISoccerQualifier> Qualifiers { get; }
        EDirectionOfPlay Direction { get; set; }

        bool HasEndCoordinates { get; }
        bool HasGoalMouthCoordinates { get; }

        /// <summary>
        /// In SoccerEvent these four throw InvalidOperationException unless the matching Has flag
        /// is true.
        /// </summary>
        float EndX { get; }
        float EndY { get; }
        float GoalMouthY { get; }
        float GoalMouthZ { get; }

    }
}
