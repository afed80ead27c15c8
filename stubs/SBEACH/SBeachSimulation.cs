// Stand-in for the SBEACH simulation engine that BEACHfx's clsSimulationThread runs (the engine itself is
// not in the repository). It is a plain Monte Carlo life-cycle model built from the scenario's own inputs:
// storms drawn from the storm seasons (plus the specific storms), each storm's morphology change looked up in
// the storm-response table by profile and nearest pre-storm state, chronic erosion and sea-level-change
// retreat between events, berm recovery, damages to damage elements from erosion and flooding, emergency and
// planned nourishment with their volumes and costs. The same inputs and seed give the same results.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;

namespace SBEACH
{
    /// <summary>The run was refused: the inputs cannot be simulated.</summary>
    public sealed class SBeachException : Exception
    {
        public SBeachException(string message) : base(message) { }
    }

    /// <summary>Minimum, average, maximum and standard deviation over the iterations, for one reach.</summary>
    public sealed class SBeachReachStatistic
    {
        public int ReachID, ReachNumber;
        public double Minimum, Average, Maximum, StandardDeviation;
    }

    /// <summary>One bin of a quantity's distribution over the iterations, for one reach.</summary>
    public sealed class SBeachHistogramBin
    {
        public int Bin, Count;
        public double Lower, Upper;
    }

    /// <summary>
    /// One run of a scenario for one sea-level-change case. The inputs are the tables of the project, named as
    /// in the input database (tblScenario with the case's SeaLevelChangeScenario name joined in, tblProfile,
    /// tblReach, tblLotInventory, tblDamageElementInventory, tblStorm, tblSpecificStorms, tblStormSeason,
    /// tblStormResponse and the scenario's nourishment alternatives and their reach rows).
    /// </summary>
    public sealed partial class SBeachSimulation
    {
        public static readonly string[] QuantityNames =
        {
            "TotalStructure", "TotalContents", "TotalDamage", "PresentValueDamage", "StormCount",
            "EmergencyNourishmentCount", "EmergencyNourishmentVolume", "EmergencyNourishmentCost",
            "ENMobilizationCost", "TotalEmergencyNourishmentCost", "PlannedNourishmentCount",
            "PlannedNourishmentVolume", "PlannedNourishmentCost", "BermWidth", "DuneWidth", "DuneHeight",
            "UplandWidth", "LandLoss", "LandLossCost"
        };

        readonly DataSet m_inputs;
        readonly DataRow m_scenario;
        readonly List<Reach> m_reaches = new List<Reach>();
        readonly List<DataRow> m_storms, m_seasons, m_lots;
        readonly List<(DateTime Date, DataRow Storm)> m_specific = new List<(DateTime, DataRow)>();
        readonly Dictionary<(int, int), List<DataRow>> m_responses = new Dictionary<(int, int), List<DataRow>>();
        readonly DataRow m_plannedAlt, m_emergencyAlt;
        readonly int m_iterations, m_seed;
        readonly DateTime m_start, m_end;
        readonly double m_slcRate, m_slcCurve, m_interest;
        readonly bool m_emergencyOn;
        public string SeaLevelChangeScenario { get; }
        public double SeaLevelChangeRate => m_slcRate;
        public string ScenarioName { get; }
        public List<string> Messages { get; } = new List<string>();

        // [quantity][reach index, iteration]
        readonly Dictionary<string, double[,]> m_totals = new Dictionary<string, double[,]>();
        readonly List<StormEvent> m_stormEvents = new List<StormEvent>();
        readonly List<Morph> m_morph = new List<Morph>();
        readonly List<DamageRec> m_damages = new List<DamageRec>();
        readonly List<NourishRec> m_nourish = new List<NourishRec>();
        readonly List<ResponseRec> m_response = new List<ResponseRec>();
        readonly List<ValueRec> m_values = new List<ValueRec>();
        readonly List<YearRec> m_years = new List<YearRec>();
        bool m_ran;

        public SBeachSimulation(DataSet inputs)
        {
            m_inputs = inputs;
            m_scenario = Rows("tblScenario").FirstOrDefault() ?? throw new SBeachException("The scenario was not found.");
            ScenarioName = Str(m_scenario, "ScenarioName");
            m_iterations = (int)Num(m_scenario, "Iterations");
            int duration = (int)Num(m_scenario, "Duration");
            if (m_iterations < 1) throw new SBeachException("The scenario must have at least one iteration.");
            if (duration < 1) throw new SBeachException("The scenario's duration must be at least one year.");
            int month = (int)Num(m_scenario, "StartMonth", 1), year = (int)Num(m_scenario, "StartYear");
            if (year < 1 || year > 9000 || month < 1 || month > 12) throw new SBeachException("The scenario's start year and month are not a valid date.");
            m_start = new DateTime(year, month, 1);
            m_end = m_start.AddYears(duration);
            m_seed = (int)Num(m_scenario, "Seed");
            m_interest = Num(m_scenario, "Interest");
            if (m_interest > 1) m_interest /= 100;
            m_emergencyOn = Num(m_scenario, "EmergencyNourishmentFlag") != 0;
            m_slcRate = Num(m_scenario, "SeaLevelChangeRate");
            SeaLevelChangeScenario = Str(m_scenario, "SeaLevelChangeScenario");
            // Acceleration of the rise (ft/yr^2) by case: Low keeps the given rate; Intermediate and High
            // add the accelerations of the modified NRC curves I and III.
            switch (SeaLevelChangeScenario.ToLowerInvariant())
            {
                case "intermediate": m_slcCurve = 2.71e-5 * 3.2808; break;
                case "high": m_slcCurve = 1.13e-4 * 3.2808; break;
            }

            var profiles = Rows("tblProfile").ToDictionary(r => (int)Num(r, "ProfileID"));
            m_lots = Rows("tblLotInventory").ToList();
            var lotReach = m_lots.ToDictionary(r => (int)Num(r, "LotID"), r => (int)Num(r, "ReachID"));
            var planned = Rows("tblReachPlannedNourishmentAlternative").ToList();
            var emergency = Rows("tblReachEmergencyNourishmentAlternative").ToList();
            m_plannedAlt = Rows("tblPlannedNourishmentAlternative").FirstOrDefault();
            m_emergencyAlt = Rows("tblEmergencyNourishmentAlternative").FirstOrDefault();
            foreach (var r in Rows("tblReach").OrderBy(r => Num(r, "ReachNumber")))
            {
                if (!profiles.TryGetValue((int)Num(r, "ProfileID"), out var p)) continue;
                int id = (int)Num(r, "ReachID");
                var reach = new Reach(r, p, m_reaches.Count)
                {
                    PN = planned.FirstOrDefault(x => (int)Num(x, "ReachID") == id),
                    EN = emergency.FirstOrDefault(x => (int)Num(x, "ReachID") == id)
                };
                foreach (var d in Rows("tblDamageElementInventory"))
                    if (lotReach.TryGetValue((int)Num(d, "LotID"), out int rid) && rid == id) reach.Elements.Add(new Element(d, reach));
                m_reaches.Add(reach);
            }
            if (m_reaches.Count == 0) throw new SBeachException("No active reach with an active profile: there is nothing to simulate.");

            m_storms = Rows("tblStorm").ToList();
            m_seasons = Rows("tblStormSeason").ToList();
            var stormById = m_storms.ToDictionary(s => (int)Num(s, "StormID"));
            foreach (var s in Rows("tblSpecificStorms"))
                if (Date(s, "DateOfStorm") is DateTime d && stormById.TryGetValue((int)Num(s, "StormID"), out var st)) m_specific.Add((d.Date, st));
            var twice = m_specific.GroupBy(s => s.Date).FirstOrDefault(g => g.Count() > 1);
            if (twice != null) throw new SBeachException("Active specific storms must have unique dates: two fall on " + twice.Key.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) + ".");
            foreach (var r in Rows("tblStormResponse"))
            {
                var key = ((int)Num(r, "StormID"), (int)Num(r, "ProfileID"));
                if (!m_responses.TryGetValue(key, out var list)) m_responses[key] = list = new List<DataRow>();
                list.Add(r);
            }
            if (m_storms.Count == 0) Messages.Add("WARNING: the project has no storms; only chronic erosion is simulated.");
            foreach (var q in QuantityNames) m_totals[q] = new double[m_reaches.Count, m_iterations];
        }

        /// <summary>Runs every iteration.</summary>
        public void Run()
        {
            for (int i = 0; i < m_iterations; i++) RunIteration(i);
            m_ran = true;
            Messages.Add($"Run complete: {m_iterations} iterations, {m_reaches.Count} reaches, {m_stormEvents.Count} storms, {m_nourish.Count} nourishments.");
        }

        /// <summary>The quantity's statistics over the iterations for each reach; empty for an unknown name.</summary>
        public IList<SBeachReachStatistic> Statistics(string quantity)
        {
            var result = new List<SBeachReachStatistic>();
            if (!m_ran || quantity == null || !m_totals.TryGetValue(quantity, out var t)) return result;
            foreach (var r in m_reaches)
            {
                var v = Series(t, r.Index);
                double avg = v.Average();
                result.Add(new SBeachReachStatistic
                {
                    ReachID = r.Id, ReachNumber = r.Number, Minimum = v.Min(), Average = avg, Maximum = v.Max(),
                    StandardDeviation = Math.Sqrt(v.Sum(x => (x - avg) * (x - avg)) / v.Length)
                });
            }
            return result;
        }

        /// <summary>The distribution of the quantity over the iterations for one reach, in equal bins.</summary>
        public IList<SBeachHistogramBin> Histogram(string quantity, int reachNumber, int bins)
        {
            var result = new List<SBeachHistogramBin>();
            var r = m_reaches.FirstOrDefault(x => x.Number == reachNumber);
            if (!m_ran || r == null || bins < 1 || !m_totals.TryGetValue(quantity, out var t)) return result;
            var v = Series(t, r.Index);
            double lo = v.Min(), width = (v.Max() - lo) / bins;
            for (int b = 0; b < bins; b++)
                result.Add(new SBeachHistogramBin { Bin = b + 1, Lower = lo + b * width, Upper = lo + (b + 1) * width });
            foreach (var x in v) result[width > 0 ? Math.Min(bins - 1, (int)((x - lo) / width)) : 0].Count++;
            return result;
        }

        static double[] Series(double[,] t, int reach) => Enumerable.Range(0, t.GetLength(1)).Select(i => t[reach, i]).ToArray();

        // ---------------------------------------------------------------- the model
        double Days => (m_end - m_start).TotalDays;
        double Rise(double day)
        {
            double t = day / 365.25, t0 = Math.Max(0, m_start.Year - 1992);
            return m_slcRate * t + m_slcCurve * ((t + t0) * (t + t0) - t0 * t0);
        }

        void Add(string q, Reach r, int it, double v) => m_totals[q][r.Index, it] += v;

        void RunIteration(int it)
        {
            var rng = new Random(unchecked(m_seed * 7919 + it * 104729));
            foreach (var r in m_reaches) r.Reset();
            var events = new List<(double Day, int Kind, object Item)>(); // kinds: 0 storm, 1 planned, 2 year end
            foreach (var s in GenerateStorms(rng, it)) events.Add((s.Day, 0, s));
            if (m_plannedAlt != null && m_reaches.Any(r => r.PN != null && r.PlannedFlag))
            {
                var first = Date(m_plannedAlt, "PlannedNourishmentStartDate") ?? m_start;
                double step = Num(m_plannedAlt, "NourishmentTimeIncrement");
                for (int c = 0; c < 1000; c++)
                {
                    var d = step > 0 ? first.AddDays(c * step * 365.25) : first;
                    if (d >= m_end || (c > 0 && step <= 0)) break;
                    if (d >= m_start) events.Add(((d - m_start).TotalDays, 1, c + 1));
                }
            }
            for (int y = 1; m_start.AddYears(y) <= m_end; y++) events.Add(((m_start.AddYears(y) - m_start).TotalDays, 2, y));
            events.Sort((a, b) => a.Day != b.Day ? a.Day.CompareTo(b.Day) : a.Kind.CompareTo(b.Kind));

            foreach (var r in m_reaches) Record(it, r, 0, "INIT");
            double now = 0;
            foreach (var e in events)
            {
                Advance(now, e.Day);
                now = e.Day;
                Rebuild(it, now);
                if (e.Kind == 0) Storm(it, (StormEvent)e.Item);
                else if (e.Kind == 1) Planned(it, now, (int)e.Item);
                else YearEnd(it, now, (int)e.Item);
            }
            foreach (var r in m_reaches)
            {
                Add("BermWidth", r, it, r.Berm); Add("DuneWidth", r, it, r.DuneW); Add("DuneHeight", r, it, r.DuneH);
                Add("UplandWidth", r, it, r.Upland); Add("LandLoss", r, it, r.LandLoss);
                Add("LandLossCost", r, it, r.LandLoss * r.Length * Num(r.Row, "LandLossCost"));
            }
        }

        IEnumerable<StormEvent> GenerateStorms(Random rng, int it)
        {
            var list = new List<StormEvent>();
            int years = m_end.Year - m_start.Year + 1;
            for (int y = 0; y < years; y++)
            {
                int year = m_start.Year + y;
                if (m_seasons.Count == 0)
                {
                    // No seasons: each storm occurs in a year with its relative probability.
                    foreach (var s in m_storms)
                        if (rng.NextDouble() < Num(s, "RelativeProbability"))
                            list.Add(NewStorm(it, new DateTime(year, 1, 1).AddDays(rng.NextDouble() * 365), s, 0, false));
                    continue;
                }
                foreach (var season in m_seasons)
                {
                    var from = SafeDate(year, Num(season, "StormSeasonStartMonth", 1), Num(season, "StormSeasonStartDay", 1));
                    var to = SafeDate(year, Num(season, "StormSeasonEndMonth", 12), Num(season, "StormSeasonEndDay", 31));
                    if (to < from) to = to.AddYears(1);
                    var drawn = new List<StormEvent>();
                    for (int type = 1; type <= 2; type++)
                    {
                        string name = type == 1 ? "ExtraTropical" : "Tropical";
                        double p = Num(season, "ProbabilityOf" + name + "Storm");
                        int max = Math.Max(1, (int)Num(season, "MaximumNumberOf" + name + "StormsInSeason", 1));
                        for (int k = 0; k < max; k++)
                            if (rng.NextDouble() < p)
                            {
                                var storm = PickStorm(rng, type);
                                if (storm != null) drawn.Add(NewStorm(it, from.AddDays(rng.NextDouble() * (to - from).TotalDays), storm, (int)Num(season, "StormSeasonNumber"), false));
                            }
                    }
                    double gap = Num(season, "MinimumStormInterArrivalTime");
                    double last = double.MinValue;
                    foreach (var s in drawn.OrderBy(s => s.Day))
                        if (s.Day - last >= gap) { list.Add(s); last = s.Day; }
                }
            }
            foreach (var (date, storm) in m_specific) list.Add(NewStorm(it, date, storm, 0, true));
            var kept = list.Where(s => s.Day >= 0 && s.Day < Days).OrderBy(s => s.Day).ToList();
            m_stormEvents.AddRange(kept);
            return kept;
        }

        static DateTime SafeDate(int year, double month, double day)
        {
            int m = Math.Min(12, Math.Max(1, (int)month));
            return new DateTime(year, m, Math.Min(DateTime.DaysInMonth(year, m), Math.Max(1, (int)day)));
        }

        StormEvent NewStorm(int it, DateTime date, DataRow s, int season, bool specific) => new StormEvent
        {
            Iteration = it + 1, Day = (date - m_start).TotalDays, Date = date, Storm = s, StormID = (int)Num(s, "StormID"),
            StormNumber = (int)Num(s, "StormNumber"), StormType = (int)Num(s, "StormType", 1), Season = season, Specific = specific,
            Surge = Num(s, "PeakSurgePlusTide")
        };

        DataRow PickStorm(Random rng, int type)
        {
            var pool = m_storms.Where(s => (int)Num(s, "StormType", 1) == type).ToList();
            if (pool.Count == 0) pool = m_storms;
            if (pool.Count == 0) return null;
            double total = pool.Sum(s => Math.Max(0, Num(s, "RelativeProbability")));
            if (total <= 0) return pool[rng.Next(pool.Count)];
            double x = rng.NextDouble() * total;
            foreach (var s in pool) if ((x -= Math.Max(0, Num(s, "RelativeProbability"))) < 0) return s;
            return pool[pool.Count - 1];
        }

        /// <summary>Berm recovery, historic erosion and sea-level-change retreat from one time to the next.</summary>
        void Advance(double from, double to)
        {
            if (to <= from) return;
            double years = (to - from) / 365.25, rise = Rise(to) - Rise(from);
            foreach (var r in m_reaches)
            {
                if (r.Berm < r.DefBerm) r.Berm += (r.DefBerm - r.Berm) * (1 - Math.Exp(-Math.Max(0, Num(r.Row, "BermWidthRecoveryFactor")) * years));
                double hist = Num(r.Row, "HistoricErosionRate") * years, slr = rise / r.Slope;
                r.YearHist += hist; r.YearSlr += slr;
                r.Berm -= hist + slr;
                r.Normalize();
            }
        }

        void Record(int it, Reach r, double day, string type) => m_morph.Add(new Morph
        {
            Iteration = it + 1, Reach = r, Day = day, EventType = type, Berm = r.Berm, DuneW = r.DuneW,
            DuneH = r.DuneH, Upland = r.Upland, LandLoss = r.LandLoss, Rise = Rise(day)
        });

        void Storm(int it, StormEvent s)
        {
            double surge = s.Surge + Rise(s.Day), mobilization = Num(m_emergencyAlt, "EmergencyNourishmentAlternativeMobilizationCost");
            var nourished = new List<NourishRec>();
            foreach (var r in m_reaches)
            {
                Add("StormCount", r, it, 1);
                var rec = new ResponseRec { Iteration = it + 1, Day = s.Day, Reach = r, Storm = s, PreBerm = r.Berm, PreDuneW = r.DuneW, PreDuneH = r.DuneH, PreUpland = r.Upland };
                m_response.Add(rec);
                if (m_responses.TryGetValue((s.StormID, r.ProfileId), out var rows))
                {
                    var best = rows.OrderBy(x => Distance(x, r)).First();
                    rec.Match = best; rec.Distance = Distance(best, r);
                    r.Berm += Num(best, "PostStormBermWidthChange");
                    r.DuneW = Math.Max(0, r.DuneW + Num(best, "PostStormDuneWidthChange"));
                    r.DuneH = Math.Max(0, r.DuneH + Num(best, "PostStormDuneHeightChange"));
                    double du = Num(best, "PostStormUplandWidthChange");
                    r.Upland = Math.Max(0, r.Upland + du);
                    if (du < 0) r.LandLoss -= du;
                }
                rec.PostBerm = r.Berm; rec.PostDuneW = r.DuneW; rec.PostDuneH = r.DuneH; rec.PostUpland = r.Upland;
                Record(it, r, s.Day, "STRM");
                Damage(it, r, s, surge);
                if (m_emergencyOn && r.EmergencyFlag && r.EN != null &&
                    (r.Berm < Num(r.EN, "BermWidthEmergencyNourishmentTrigger") || r.DuneW < Num(r.EN, "DuneWidthEmergencyNourishmentTrigger") || r.DuneH < Num(r.EN, "DuneHeightEmergencyNourishmentTrigger")))
                {
                    var n = Nourish(it, r, s.Day + Num(r.EN, "EmergencyMobilizationTime"), "Emergency", 0, r.EN, "EmergencyTemplate");
                    n.Mobilization = Num(r.EN, "ReachEmergencyMobilizationCost");
                    nourished.Add(n);
                    Record(it, r, s.Day, "ENOR");
                }
            }
            foreach (var n in nourished)
            {
                n.Mobilization += mobilization / nourished.Count;
                Add("EmergencyNourishmentCount", n.Reach, it, 1); Add("EmergencyNourishmentVolume", n.Reach, it, n.Volume);
                Add("EmergencyNourishmentCost", n.Reach, it, n.Placement); Add("ENMobilizationCost", n.Reach, it, n.Mobilization);
                Add("TotalEmergencyNourishmentCost", n.Reach, it, n.Placement + n.Mobilization);
            }
        }

        double Distance(DataRow x, Reach r)
        {
            double b = (Num(x, "PreStormBermWidth") - r.Berm) / Math.Max(1, r.DefBerm);
            double w = (Num(x, "PreStormDuneWidth") - r.DuneW) / Math.Max(1, r.DefDuneW);
            double h = (Num(x, "PreStormDuneHeight") - r.DuneH) / Math.Max(1, r.DefDuneH);
            return Math.Sqrt(b * b + w * w + h * h);
        }

        /// <summary>
        /// Erosion damage grows as the land lost reaches the element (its distance landward of the reach line);
        /// flood damage grows with the surge above the first floor, unless the dune still stands above the surge.
        /// </summary>
        void Damage(int it, Reach r, StormEvent s, double surge)
        {
            double discount = Math.Pow(1 + m_interest, -s.Day / 365.25);
            foreach (var e in r.Elements.Where(x => !x.Condemned))
            {
                double ef = Clamp((r.LandLoss - e.Distance) / Math.Max(10, Num(e.Row, "DEWidth"))), ff = 0;
                if (surge > r.DuneH || r.DuneW <= 0) ff = Clamp((surge - Num(e.Row, "DEFirstFloorElevationP2")) / 4.0);
                double sd = e.Structure * Math.Max(ef, 0.25 * ff), cd = e.Contents * Math.Max(ef, 0.5 * ff);
                if (sd <= 0 && cd <= 0) continue;
                e.Structure -= sd; e.Contents -= cd;
                m_damages.Add(new DamageRec { Iteration = it + 1, Day = s.Day, Storm = s, Element = e, Structure = sd, Contents = cd, Erosion = ef, Flood = ff });
                m_values.Add(new ValueRec { Iteration = it + 1, Day = s.Day, Element = e, Structure = e.Structure, Contents = e.Contents, Reason = "Damage" });
                Add("TotalStructure", r, it, sd); Add("TotalContents", r, it, cd); Add("TotalDamage", r, it, sd + cd);
                Add("PresentValueDamage", r, it, (sd + cd) * discount);
                r.YearStructure += sd; r.YearContents += cd;
                if (ef >= 1 && e.Rebuilds >= (int)Num(e.Row, "NumberOfTimesRebuildingAllowed"))
                {
                    e.Condemned = true;
                    m_values.Add(new ValueRec { Iteration = it + 1, Day = s.Day, Element = e, Structure = 0, Contents = 0, Reason = "Condemned" });
                }
                else
                {
                    double days = Num(e.Row, "TimeToRebuildP2");
                    e.RebuildAt = s.Day + (days > 0 ? days : 365);
                }
            }
        }

        void Rebuild(int it, double day)
        {
            foreach (var e in m_reaches.SelectMany(r => r.Elements).Where(e => !e.Condemned && e.RebuildAt >= 0 && e.RebuildAt <= day))
            {
                if (e.Structure <= 0) e.Rebuilds++;
                e.Structure = e.Structure0; e.Contents = e.Contents0; e.RebuildAt = -1;
                m_values.Add(new ValueRec { Iteration = it + 1, Day = day, Element = e, Structure = e.Structure, Contents = e.Contents, Reason = "Rebuilt" });
            }
        }

        /// <summary>Planned nourishment cycle: type 2 (forced) places every reach; the others only reaches under a trigger.</summary>
        void Planned(int it, double day, int cycle)
        {
            int type = (int)Num(m_plannedAlt, "PlannedNourishmentAlternativeType");
            var due = m_reaches.Where(r => r.PN != null && r.PlannedFlag && (type == 2 ||
                r.Berm < Num(r.PN, "BermWidthPlannedNourishmentTrigger") || r.DuneW < Num(r.PN, "DuneWidthPlannedNourishmentTrigger") ||
                r.DuneH < Num(r.PN, "DuneHeightPlannedNourishmentTrigger"))).OrderBy(r => Num(r.PN, "ProcessingOrder")).ToList();
            double volume = due.Sum(r => Volume(r, r.PN, "Template").Volume);
            if (due.Count == 0 || volume <= 0 || volume < Num(m_plannedAlt, "NourishmentMobilizationThreshold")) return;
            foreach (var r in due)
            {
                var n = Nourish(it, r, day, "Planned", cycle, r.PN, "Template");
                n.Mobilization = Num(r.PN, "ReachPlannedNourishmentMobilizationCost") + Num(m_plannedAlt, "MobilizationCost") / due.Count;
                Add("PlannedNourishmentCount", r, it, 1); Add("PlannedNourishmentVolume", r, it, n.Volume);
                Add("PlannedNourishmentCost", r, it, n.Placement + n.Mobilization);
                Record(it, r, day, "PNOR");
            }
        }

        (double Volume, double Berm, double DuneW, double DuneH) Volume(Reach r, DataRow alt, string prefix)
        {
            double tb = Math.Max(r.Berm, Num(alt, prefix + "BermWidth")), tw = Math.Max(r.DuneW, Num(alt, prefix + "DuneWidth"));
            double th = Math.Max(r.DuneH, Num(alt, prefix + "DuneHeight"));
            double area = (tb - r.Berm) * (r.BermHeight + r.Closure) + (tw - r.DuneW) * Math.Max(0, th - r.BermHeight) + (th - r.DuneH) * tw;
            double ratio = Num(alt, "BorrowToPlacementRatio");
            return (area * r.Length / 27.0 * (ratio > 0 ? ratio : 1), tb, tw, th);
        }

        NourishRec Nourish(int it, Reach r, double day, string kind, int cycle, DataRow alt, string prefix)
        {
            var v = Volume(r, alt, prefix);
            double rate = Num(alt, "ProductionRate");
            var n = new NourishRec
            {
                Iteration = it + 1, Day = day, Reach = r, Kind = kind, Cycle = cycle, Volume = v.Volume, Placement = v.Volume * Num(alt, "UnitPlacementCost"),
                BermBefore = r.Berm, DuneWBefore = r.DuneW, DuneHBefore = r.DuneH, BermAfter = v.Berm, DuneWAfter = v.DuneW, DuneHAfter = v.DuneH,
                Duration = rate > 0 ? v.Volume / rate : 0
            };
            r.Berm = v.Berm; r.DuneW = v.DuneW; r.DuneH = v.DuneH;
            m_nourish.Add(n);
            return n;
        }

        void YearEnd(int it, double day, int year)
        {
            foreach (var r in m_reaches)
            {
                Record(it, r, day, "YEAR");
                m_years.Add(new YearRec
                {
                    Iteration = it + 1, Year = m_start.Year + year - 1, Reach = r, Berm = r.Berm, DuneW = r.DuneW, DuneH = r.DuneH, Upland = r.Upland,
                    LandLoss = r.LandLoss, Structure = r.YearStructure, Contents = r.YearContents, Hist = r.YearHist, Slr = r.YearSlr, Rise = Rise(day)
                });
                r.YearStructure = r.YearContents = r.YearHist = r.YearSlr = 0;
            }
        }

        static double Clamp(double x) => x < 0 ? 0 : x > 1 ? 1 : x;

        // ---------------------------------------------------------------- input access
        IEnumerable<DataRow> Rows(string table) =>
            m_inputs.Tables.Contains(table) ? m_inputs.Tables[table].Rows.Cast<DataRow>() : Enumerable.Empty<DataRow>();

        internal static double Num(DataRow r, string c, double d = 0)
        {
            if (r == null || !r.Table.Columns.Contains(c) || r[c] is DBNull) return d;
            object v = r[c];
            if (v is bool b || bool.TryParse(v as string, out b)) return b ? 1 : 0;
            try { return Convert.ToDouble(v, CultureInfo.InvariantCulture); } catch (Exception) { return d; }
        }

        internal static string Str(DataRow r, string c) =>
            r == null || !r.Table.Columns.Contains(c) || r[c] is DBNull ? "" : Convert.ToString(r[c], CultureInfo.InvariantCulture);

        static DateTime? Date(DataRow r, string c)
        {
            if (r == null || !r.Table.Columns.Contains(c) || r[c] is DBNull) return null;
            if (r[c] is DateTime d) return d;
            return DateTime.TryParse(Convert.ToString(r[c], CultureInfo.InvariantCulture), CultureInfo.InvariantCulture, DateTimeStyles.None, out d) ? d : (DateTime?)null;
        }

        // ---------------------------------------------------------------- state and records
        sealed class Reach
        {
            public readonly DataRow Row, Profile;
            public readonly int Id, Number, ProfileId, ProfileNumber, Index;
            public readonly double Length, BermHeight, Closure, DefBerm, DefDuneW, DefDuneH, Upland0, Slope;
            public readonly bool EmergencyFlag, PlannedFlag;
            public DataRow PN, EN;
            public readonly List<Element> Elements = new List<Element>();
            public double Berm, DuneW, DuneH, Upland, LandLoss, YearStructure, YearContents, YearHist, YearSlr;

            public Reach(DataRow row, DataRow profile, int index)
            {
                Row = row; Profile = profile; Index = index;
                Id = (int)Num(row, "ReachID"); Number = (int)Num(row, "ReachNumber"); ProfileId = (int)Num(row, "ProfileID");
                ProfileNumber = (int)Num(profile, "ProfileNumber");
                Length = Num(row, "Length"); Upland0 = Num(row, "UplandWidth");
                BermHeight = Num(profile, "DefaultBermHeight"); Closure = Math.Abs(Num(profile, "DepthOfClosure"));
                DefBerm = Num(profile, "DefaultBermWidth"); DefDuneW = Num(profile, "DefaultDuneWidth"); DefDuneH = Num(profile, "DefaultDuneHeight");
                // The foreshore slope as rise over run; a value above 1 is read as run over rise.
                double f = Num(profile, "ForeSlope");
                Slope = f > 1 ? 1 / f : f > 0 ? f : 0.02;
                EmergencyFlag = Num(row, "EmergencyNourishmentFlag", 1) != 0;
                PlannedFlag = Num(row, "PlannedNourishmentFlag", 1) != 0;
            }

            public void Reset()
            {
                Berm = DefBerm; DuneW = DefDuneW; DuneH = DefDuneH; Upland = Upland0; LandLoss = 0;
                YearStructure = YearContents = YearHist = YearSlr = 0;
                foreach (var e in Elements) e.Reset();
            }

            /// <summary>A berm eroded past zero eats the dune, then the upland.</summary>
            public void Normalize()
            {
                if (Berm >= 0) return;
                DuneW += Berm; Berm = 0;
                if (DuneW >= 0) return;
                LandLoss -= DuneW; Upland = Math.Max(0, Upland + DuneW); DuneW = 0;
            }
        }

        sealed class Element
        {
            public readonly DataRow Row;
            public readonly Reach Reach;
            public readonly double Structure0, Contents0, Distance;
            public readonly int Id, LotId, TypeId;
            public readonly string ExternalId;
            public double Structure, Contents, RebuildAt;
            public int Rebuilds;
            public bool Condemned;

            public Element(DataRow row, Reach reach)
            {
                Row = row; Reach = reach;
                Id = (int)Num(row, "DamageElementID"); LotId = (int)Num(row, "LotID"); TypeId = (int)Num(row, "DamageElementTypeID");
                ExternalId = Str(row, "DamageElementExternalID");
                Structure0 = Num(row, "StructureValueP2"); Contents0 = Num(row, "ContentsValueP2");
                Distance = LandwardDistance(reach.Row, Num(row, "RepresentativePointEasting"), Num(row, "RepresentativePointNorthing"));
            }

            public void Reset() { Structure = Structure0; Contents = Contents0; RebuildAt = -1; Rebuilds = 0; Condemned = false; }
        }

        /// <summary>Distance of a point from the reach line (start to end point); 0 where coordinates are missing.</summary>
        internal static double LandwardDistance(DataRow reach, double x, double y)
        {
            double x1 = Num(reach, "ReachStartPointEasting"), y1 = Num(reach, "ReachStartPointNorthing");
            double x2 = Num(reach, "ReachEndPointEasting"), y2 = Num(reach, "ReachEndPointNorthing");
            if (x == 0 || y == 0 || (x1 == x2 && y1 == y2)) return 0;
            double dx = x2 - x1, dy = y2 - y1, t = Math.Max(0, Math.Min(1, ((x - x1) * dx + (y - y1) * dy) / (dx * dx + dy * dy)));
            double px = x1 + t * dx - x, py = y1 + t * dy - y;
            return Math.Sqrt(px * px + py * py);
        }

        sealed class StormEvent { public int Iteration, StormID, StormNumber, StormType, Season; public double Day, Surge; public DateTime Date; public DataRow Storm; public bool Specific; }
        sealed class Morph { public int Iteration; public Reach Reach; public double Day, Berm, DuneW, DuneH, Upland, LandLoss, Rise; public string EventType; }
        sealed class DamageRec { public int Iteration; public double Day, Structure, Contents, Erosion, Flood; public StormEvent Storm; public Element Element; }
        sealed class NourishRec
        {
            public int Iteration, Cycle; public double Day, Volume, Placement, Mobilization, Duration, BermBefore, DuneWBefore, DuneHBefore, BermAfter, DuneWAfter, DuneHAfter;
            public Reach Reach; public string Kind;
        }
        sealed class ResponseRec
        {
            public int Iteration; public double Day, Distance, PreBerm, PreDuneW, PreDuneH, PreUpland, PostBerm, PostDuneW, PostDuneH, PostUpland;
            public Reach Reach; public StormEvent Storm; public DataRow Match;
        }
        sealed class ValueRec { public int Iteration; public double Day, Structure, Contents; public Element Element; public string Reason; }
        sealed class YearRec { public int Iteration, Year; public Reach Reach; public double Berm, DuneW, DuneH, Upland, LandLoss, Structure, Contents, Hist, Slr, Rise; }
    }
}
