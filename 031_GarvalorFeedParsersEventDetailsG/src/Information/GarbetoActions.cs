using System.Collections.Generic;
using Garvalor.Feed.Parsers.EventDetails.Garbeto.Data.Attributes;

namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information
{
    /// <summary>
    /// Written to table Acciones, one row per GarbetoAction.
    /// </summary>
    [DatabaseTable("Acciones", typeof(GarbetoAction))]
    public class GarbetoActions : List<GarbetoAction>
    {
    }
}
