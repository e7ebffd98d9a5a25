/*
 * Contract for an action type: a numeric id, a name and flags marking clearances, ball
 * transmissions and shots.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes {
    public interface IActionType {
        int TypeId { get; }
        bool IsClearance { get; }
        bool IsBallTransmission { get; }
        bool IsShot { get; }
        string Name { get; }
    }
}
