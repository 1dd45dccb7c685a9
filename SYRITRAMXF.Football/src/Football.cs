/*
 * Builds a list of football plays from the packs an MXF parser has already read. Parse sorts the
 * packs into sports events, play frameworks and the first game-info pack. It then pairs events
 * with frameworks by PlayUID and wraps each framework whose only child is a PlayInfo in a
 * FootballPlay. FootballPlay and its nested Angle class are read-only views that pass property
 * reads through to those packs, with Angle taking its timing from the event's parent DMSegment.
 */
using System.Collections.Generic;


namespace SYRITRA.MXF
{
    public class Football
    {
        public static List<FootballPlay> Parse(MXF.MxfParser parser)
        {

            var plays = new List<FootballPlay>();
            var sportsevents = new List<MXF.SportsEvent>();
            var frameworks = new List<MXF.PlayFramework>();

            MXF.GameInfo gameinfo = null;

            foreach (var p in parser.AllPacks)
            {
                // The checks compare exact runtime types, so a subclass of SportsEvent,
                // PlayFramework or GameInfo is not picked up by them.
                var itype = p.GetType();

                if (typeof(MXF.SportsEvent) == itype)
                {
                    sportsevents.Add(p as MXF.SportsEvent);
                }
                else if (typeof(MXF.PlayFramework) == itype)
                {
                    frameworks.Add(p as MXF.PlayFramework);
                }
                else if (null == gameinfo)
                {
                    if (typeof(MXF.GameInfo) == itype)
                        gameinfo = p as MXF.GameInfo;
                }
            }

            foreach (var f in frameworks)
            {
                var events = new List<MXF.SportsEvent>();
                foreach (var e in sportsevents)
                {
                    if (e.PlayUID == f.PlayUID)
                        events.Add(e);
                }
                // Matched events leave the pool so later frameworks scan fewer of them. A later
                // framework with the same PlayUID finds none. Events matched to a framework
                // rejected below are dropped as well.
                foreach (var e in events)
                {
                    sportsevents.Remove(e);
                }

                // Only a framework with exactly one child that is a PlayInfo becomes a play; the
                // FootballPlay constructor relies on this when it reads child 0.
                if (1 == f._SYRITRA_Children.Count && f._SYRITRA_Children[0] is MXF.PlayInfo)
                {
                    plays.Add(new FootballPlay(gameinfo, f, events));
                }
            }

            return plays;
        }
    }

    public class FootballPlay
    {
        protected MXF.GameInfo _gameinfo;
        protected MXF.PlayFramework _playframework;
        protected MXF.PlayInfo _playinfo;
        protected List<Angle> _angles = new List<Angle>();

        /// <summary>
        /// One camera view of a play: the event supplies the view name and its parent segment
        /// supplies the timing.
        /// </summary>
        public class Angle
        {
            private MXF.SportsEvent _sportsevent;
            private MXF.DMSegment _dmsegment;

            public Angle(MXF.SportsEvent sportsevent)
            {
                _sportsevent = sportsevent;
                // The `as` cast leaves _dmsegment null when the event's parent is not a DMSegment,
                // and the timing properties then dereference null.
                _dmsegment = sportsevent._SYRITRA_Parent as MXF.DMSegment;
            }

            public string View
            {
                get { return _sportsevent.View; }
            }
            public ulong MarkIn
            {
                get { return _dmsegment.EventStartPosition; }
            }
            /// <summary>
            /// The end position is start plus length; a segment starting at 1000 with Duration 250
            /// gives MarkOut 1250.
            /// </summary>
            public ulong MarkOut
            {
                get { return _dmsegment.EventStartPosition + _dmsegment.Duration; }
            }
            public ulong Duration
            {
                get { return _dmsegment.Duration; }
            }
        }

        public FootballPlay(MXF.GameInfo gameinfo, MXF.PlayFramework framework, List<MXF.SportsEvent> sportsevents)
        {
            _gameinfo = gameinfo;
            _playframework = framework;
            // Parse checked the child type already, so this cast yields a PlayInfo for plays built
            // there.
            _playinfo = framework._SYRITRA_Children[0] as MXF.PlayInfo;

            // Angles keep the order the events had in the parser's pack list.
            foreach (var e in sportsevents)
            {
                _angles.Add(new Angle(e));
            }
        }

        /// <summary>
        /// Gives, for example, "HOME Down 3 YTG 7 YardLine -20"; YardLine is signed and can print
        /// negative.
        /// </summary>
        public override string ToString()
        {
            return PossessionTeam + " Down " + Down + " YTG " + YardsToGo + " YardLine " + YardLine;
        }

        /// <summary>
        /// The game properties all read from the shared game-info pack, so every play from one
        /// Parse call reports the same values here.
        /// </summary>
        public string Game
        {
            get { return _gameinfo.Game; }
        }
        public string GameDate
        {
            get { return _gameinfo.Date; }
        }
        public uint GameUID
        {
            get { return _gameinfo.GameUniqueID; }
        }
        public string HomeTeam
        {
            get { return _gameinfo.HomeTeamID; }
        }
        public string VisitingTeam
        {
            get { return _gameinfo.VisitingTeamID; }
        }
        public string OriginatingTeam
        {
            get { return _gameinfo.OriginatingTeamID; }
        }
        public uint NumberPlays
        {
            get { return _gameinfo.NumberPlays; }
        }
        public string Sport
        {
            get { return _gameinfo.Sport; }
        }
        public string Time
        {
            get { return _gameinfo.Time; }
        }
        public string PossessionTeam
        {
            get { return _playframework.PossessionTeam; }
        }
        public uint PlaySequenceNumber
        {
            get { return _playframework.PlaySequenceNumber; }
        }

        public byte Down
        {
            get { return _playinfo.Down; }
        }
        public byte YardsToGo
        {
            get { return _playinfo.YardsToGo; }
        }
        public sbyte YardLine
        {
            get { return _playinfo.YardLine; }
        }
        public byte Quarter
        {
            get { return _playinfo.Quarter; }
        }
        public uint PlaySeries
        {
            get { return _playinfo.PlaySeries; }
        }
        public uint SeriesPlayNumber
        {
            get { return _playinfo.SeriesPlayNumber; }
        }
        public string SeriesEnd
        {
            get { return _playinfo.SeriesEnd; }
        }
        public int YardsGained
        {
            get { return _playinfo.YardsGained; }
        }
        public string PlayKind
        {
            get { return _playinfo.PlayKind; }
        }
        public string BallCarrierJersey
        {
            get { return _playinfo.BallCarrierJersey; }
        }
        public string PassResult
        {
            get { return _playinfo.PassResult; }
        }
        public string PenaltyKind
        {
            get { return _playinfo.PenaltyKind; }
        }
        public short PenaltyYards
        {
            get { return _playinfo.PenaltyYards; }
        }
        public string PenaltyJersey
        {
            get { return _playinfo.PenaltyJersey; }
        }
        public string TacklerJersey
        {
            get { return _playinfo.TacklerJersey; }
        }

        public int NumberAngles
        {
            get { return _angles.Count; }
        }

        /// <summary>
        /// Returns the internal list itself, so a caller adding or removing angles changes this
        /// play and NumberAngles.
        /// </summary>
        public List<Angle> Angles
        {
            get { return _angles; }
        }
    }
}
