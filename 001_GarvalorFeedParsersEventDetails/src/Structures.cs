/*
 * Names for the feed's numeric ids: qualifier type ids, card and foul reasons, attempt patterns
 * and the direction values EventDetails stores per period. Several enums reuse the same numbers,
 * so a value means something only together with its enum.
 */
namespace Garvalor.Feed.Parsers.EventDetails
{
    #region QUALIFIERS
    /// <summary>
    /// SoccerEvent and EventDetails read DirectionOfPlay (127), EndX/EndY (140/141) and
    /// GoalMouthY/GoalMouthZ (102/103). Member order does not follow the numbers; for example,
    /// LeftFoot 72 sits between 21 and 28.
    /// </summary>
    public enum QualifierIds
    {
        Cross = 2,
        HeadPass = 3,
        ThrougBall = 4,
        FreeKickTaken = 5,
        CornerTaken = 6,
        PlayerCaughtOffside = 7,
        Penalty = 9,
        Hand = 10,
        Head = 15,
        RightFoot = 20,
        OtherBodyPart = 21,
        LeftFoot = 72,
        OwnGoal = 28,
        Involved = 30,
        PlayerInjury = 41,
        PlayerPosition = 44,
        InjuriedPlayerId = 53,
        RelatedEventId = 55,
        JerseyNumber = 59,
        Catch = 92,
        DiveAndCatch = 93,
        DefenderBlock = 94,
        SavedOffLine = 101,
        GoalMouthY = 102,
        GoalMouthZ = 103,
        ThrowIn = 107,
        GKThrow = 123,
        GoalKick = 124,
        /// <summary>
        /// ProcessStartEvent compares its value with "Left to Right"; any other text means
        /// RightToLeft.
        /// </summary>
        DirectionOfPlay = 127,
        TeamFormation = 130,
        TeamPlayerFormation = 131,
        EndX = 140,
        EndY = 141,
        LayOff = 156,
        Launch = 157,
        Caught = 176,
        Collected = 177,
        Hands = 182,
        GKKickFromHands = 199,
        RefereeStop = 200,
        RefereeDelay = 201,
        WeatherProblem = 202,
        CrowdTrouble = 203,
        Fire = 204,
        ObjectThrownOnPitch = 205,
        SpectatorOnPitch = 206,
        AwaitingOfficialDecision = 207,
        RefereeInjury = 208
    }
    #endregion
    public enum ECardTypeQualifierIds
    {
        Yellow = 31,
        SecondYellow = 32,
        Red = 33
    }

    /// <summary>
    /// Shares 10, 12, 13, 132 and 184 with ECardReasonQualifierIds; 132 is Dive here and Simulation
    /// there.
    /// </summary>
    public enum EFoulReasonQualifierIds
    {
        HandBall = 10,
        SixSecondsViolation = 11,
        DangerousPlay = 12,
        Foul = 13,
        RefereeAbuse = 34,
        BackPass = 95,
        Dive = 132,
        Dissent = 184
    }

    public enum ECardReasonQualifierIds
    {
        /// <summary>
        /// Later names in this enum alias these values; where two names share a number,
        /// Enum.ToString and Enum.GetName may return either.
        /// </summary>
        HandBall = 10,
        DangerousPlay = 12,
        Foul = 13,
        Argument = 35,
        Fight = 36,
        TimeWasting = 37,
        ExcessiveCelebration = 38,
        Simulation = 132,
        PersistentInfringement = 158,
        FoulAndAbusiveLanguage = 159,
        Encroachment = 161,
        LeavingField = 162,
        EnteringField = 163,
        Spitting = 164,
        ProfessionalFoul = 165,
        HandlingOnTheLine = 166,
        OffTheBallFoul = 191,
        Dissent = 184,
        // The names the Garbeto card mapping reads: the same ids where the reason is one above.
        // 192 and 242 are the hand and obstruction qualifiers of 008's foul reasons (GetRazonFalta:
        // 192 -> Hand, 242 -> Obstruction). The rest have no id anywhere in the code: ids of their
        // own (900 on), which no feed sends.
        ForFoul = Foul,
        FightViolentConduct = Fight,
        HandBalloFault = HandBall,
        ExcesiveCelebration = ExcessiveCelebration,
        SimulatesFall = Simulation,
        Protest = Dissent,
        InapropiateLanguage = FoulAndAbusiveLanguage,
        HandBallBoneRelated = 192,
        ObsceneGestures = 901,
        FakesFall = 902,
        SimulatesInjury = 903,
        SaysWhistlesToDisrupt = 904,
        UnsportingBehavior = 905,
        Obstruction = 242,
        RemovesOpponentsTradeMark = 907,
        Careless = 908,
        UnsortsmanlikeConductC = 909
    }
    /// <summary>
    /// Penalty uses 9, the same number as QualifierIds.Penalty.
    /// </summary>
    public enum EAttemptPattern
    {
        Penalty = 9,
        RegularPlay = 22,
        FastBreak = 23,
        SetPiece = 24,
        FromCorner = 25,
        FromFreeKick = 26,
        ThrowInSetPiece = 160
    }

    /// <summary>
    /// None is 0, the default of an unset field, so SoccerEvent.Direction reads None until
    /// EventDetails assigns it.
    /// </summary>
    public enum EDirectionOfPlay
    {
        None = 0,
        LeftToRight = 1,
        RightToLeft = 2
    }
}
