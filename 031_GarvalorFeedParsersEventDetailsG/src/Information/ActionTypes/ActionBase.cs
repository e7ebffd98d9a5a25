/*
 * Default action type that the action classes override: type id -1, name BASE, and not a
 * clearance, ball transmission or shot.
 */
namespace Garvalor.Feed.Parsers.EventDetails.Garbeto.Information.ActionTypes
{
    public class ActionBase : IActionType
    {
        public virtual int TypeId {get{return -1;}}

        public virtual bool IsClearance{get{return false;}}

        public virtual bool IsBallTransmission { get { return false; } }

        public virtual bool IsShot { get { return false; } }

        public virtual string Name { get { return "BASE"; } }
    }
}
