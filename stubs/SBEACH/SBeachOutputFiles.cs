// Stand-in for the SBEACH simulation engine: the output files of a run, one layout per file suffix of
// BEACHfx's tblOutputControl (plus the run summary .prn). CSV files carry a header row, as the program's
// text-driver queries (frmAnimation's morphology files) read them.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace SBEACH
{
    public sealed partial class SBeachSimulation
    {
        /// <summary>
        /// Writes the file that the output suffix names (for example "_MorphologyTimeLine.csv" or ".evn") to
        /// the path. False for a suffix the engine does not produce.
        /// </summary>
        public bool WriteOutputFile(string fileSuffix, string path)
        {
            if (!m_ran) throw new InvalidOperationException("The simulation has not been run.");
            var lines = Layout((fileSuffix ?? "").Trim().ToLowerInvariant());
            if (lines == null) return false;
            File.WriteAllLines(path, lines, Encoding.ASCII);
            return true;
        }

        IEnumerable<string> Layout(string suffix)
        {
            var nourishCols = "Iteration,Time,Date,Reach,Type,Cycle,Volume,PlacementCost,MobilizationCost,TotalCost,BermWidthBefore,BermWidthAfter,DuneWidthBefore,DuneWidthAfter,DuneHeightBefore,DuneHeightAfter";
            Func<NourishRec, object[]> nourishRow = n => new object[] { n.Iteration, n.Day, On(n.Day), n.Reach.Number, n.Kind, n.Cycle, n.Volume, n.Placement, n.Mobilization, n.Placement + n.Mobilization, n.BermBefore, n.BermAfter, n.DuneWBefore, n.DuneWAfter, n.DuneHBefore, n.DuneHAfter };
            var statCols = "Reach,Quantity,Minimum,Average,Maximum,StandardDeviation";
            Func<string, IEnumerable<object[]>> statRows = q => Statistics(q).Select(s => new object[] { s.ReachNumber, q, s.Minimum, s.Average, s.Maximum, s.StandardDeviation });
            var elements = m_reaches.SelectMany(r => r.Elements).ToList();
            switch (suffix)
            {
                case "_morphologytimeline.csv":
                    return Csv("Iteration,Reach,Time,Date,EventType,UplandWidth,DuneHeight,DuneWidth,DuneSlope,BermWidth,LandLoss,SeaLevelRise",
                        m_morph.OrderBy(m => m.Iteration).ThenBy(m => m.Reach.Number).ThenBy(m => m.Day).Select(m => new object[]
                        { m.Iteration, m.Reach.Number, m.Day, On(m.Day), m.EventType, m.Upland, m.DuneH, m.DuneW, Num(m.Reach.Profile, "DuneSlope"), m.Berm, m.LandLoss, m.Rise }));
                case "_morphologyconstants.csv":
                    return Csv("Reach,Profile,UplandElevation,DuneSlope,BermElevation,ForeshoreSlope", m_reaches.Select(r => new object[]
                        { r.Number, r.ProfileNumber, Num(r.Profile, "UplandElevation"), Num(r.Profile, "DuneSlope"), r.BermHeight, Num(r.Profile, "ForeSlope") }));
                case "_stormresponse.csv":
                    return Csv("Iteration,Time,Date,Reach,Profile,StormID,StormNumber,ResponseFound,LookupDistance,PreBermWidth,PreDuneWidth,PreDuneHeight,PreUplandWidth,PostBermWidth,PostDuneWidth,PostDuneHeight,PostUplandWidth",
                        m_response.Select(x => new object[] { x.Iteration, x.Day, On(x.Day), x.Reach.Number, x.Reach.ProfileNumber, x.Storm.StormID, x.Storm.StormNumber, x.Match != null, x.Distance, x.PreBerm, x.PreDuneW, x.PreDuneH, x.PreUpland, x.PostBerm, x.PostDuneW, x.PostDuneH, x.PostUpland }));
                case "_lookupquality.csv":
                    return Csv("Iteration,Time,Reach,Profile,StormID,LookupDistance,Quality", m_response.Where(x => x.Match == null || x.Distance > 0.25).Select(x => new object[]
                        { x.Iteration, x.Day, x.Reach.Number, x.Reach.ProfileNumber, x.Storm.StormID, x.Distance, x.Match == null ? "NO RESPONSE FOR STORM AND PROFILE" : "PRE-STORM STATE OUTSIDE TOLERANCE" }));
                case "_stormgeneration.csv":
                    return Csv("Iteration,Time,Date,StormID,StormNumber,StormType,Season,Specific,PeakSurgePlusTide,SeaLevelRise", m_stormEvents.Select(s => new object[]
                        { s.Iteration, s.Day, s.Date, s.StormID, s.StormNumber, s.StormType, s.Season, s.Specific, s.Surge, Rise(s.Day) }));
                case "_stormiteration.csv":
                    return Csv("Iteration,Season,StormType,Storms", m_stormEvents.GroupBy(s => (s.Iteration, s.Season, s.StormType)).OrderBy(g => g.Key)
                        .Select(g => new object[] { g.Key.Iteration, g.Key.Season, g.Key.StormType, g.Count() }));
                case "_sealevelchange.csv":
                    return Csv("Iteration,Time,Date,StormID,SeaLevelChangeScenario,SeaLevelRise", m_stormEvents.Select(s => new object[] { s.Iteration, s.Day, s.Date, s.StormID, SeaLevelChangeScenario, Rise(s.Day) }));
                case "_damage.csv":
                    return Csv("Iteration,Time,Date,Reach,LotID,DamageElementID,DamageElementExternalID,DamageElementTypeID,StormID,ErosionFraction,FloodFraction,StructureDamage,ContentsDamage",
                        m_damages.Select(d => new object[] { d.Iteration, d.Day, On(d.Day), d.Element.Reach.Number, d.Element.LotId, d.Element.Id, d.Element.ExternalId, d.Element.TypeId, d.Storm.StormID, d.Erosion, d.Flood, d.Structure, d.Contents }));
                case "_damage2.csv":
                    return Csv("Iteration,Time,Reach,DamageElementID,Component,Damage", m_damages.SelectMany(d => new[]
                        { new object[] { d.Iteration, d.Day, d.Element.Reach.Number, d.Element.Id, "Structure", d.Structure }, new object[] { d.Iteration, d.Day, d.Element.Reach.Number, d.Element.Id, "Contents", d.Contents } }));
                case "_damagevaluehistory.csv":
                    return Csv("Iteration,Time,Date,Reach,DamageElementID,Event,StructureValue,ContentsValue", m_values.Select(v => new object[]
                        { v.Iteration, v.Day, On(v.Day), v.Element.Reach.Number, v.Element.Id, v.Reason, v.Structure, v.Contents }));
                case "_rebuilding.csv":
                    return Csv("Iteration,Time,Date,Reach,DamageElementID,InitialStructureValue,InitialContentsValue,RebuiltStructureValue,RebuiltContentsValue", m_values.Where(v => v.Reason == "Rebuilt").Select(v => new object[]
                        { v.Iteration, v.Day, On(v.Day), v.Element.Reach.Number, v.Element.Id, v.Element.Structure0, v.Element.Contents0, v.Structure, v.Contents }));
                case "_decondemnation.csv":
                    return Csv("Iteration,Time,Date,Reach,LotID,DamageElementID,DamageElementExternalID", m_values.Where(v => v.Reason == "Condemned").Select(v => new object[]
                        { v.Iteration, v.Day, On(v.Day), v.Element.Reach.Number, v.Element.LotId, v.Element.Id, v.Element.ExternalId }));
                case "_lotcondemnation.csv":
                    return Csv("Iteration,Time,Date,Reach,LotID", m_values.Where(v => v.Reason == "Condemned").GroupBy(v => (v.Iteration, v.Element.LotId))
                        .Where(g => g.Count() == elements.Count(e => e.LotId == g.Key.LotId)).Select(g => new object[] { g.Key.Iteration, g.Max(v => v.Day), On(g.Max(v => v.Day)), g.First().Element.Reach.Number, g.Key.LotId }));
                case "_reachyearlydamages.csv":
                    return Csv("Iteration,Year,Reach,StructureDamage,ContentsDamage,TotalDamage", m_years.Select(y => new object[] { y.Iteration, y.Year, y.Reach.Number, y.Structure, y.Contents, y.Structure + y.Contents }));
                case "_reachyearlydamagesbytype.csv":
                    return Csv("Iteration,Year,Reach,DamageElementTypeID,StructureDamage,ContentsDamage", m_damages.GroupBy(d => (d.Iteration, On(d.Day).Year, d.Element.Reach.Number, d.Element.TypeId)).OrderBy(g => g.Key)
                        .Select(g => new object[] { g.Key.Iteration, g.Key.Year, g.Key.Number, g.Key.TypeId, g.Sum(d => d.Structure), g.Sum(d => d.Contents) }));
                case "_reach.csv":
                    return Csv("Iteration,Time,Date,Reach,EventType,BermWidth,DuneWidth,DuneHeight,UplandWidth,LandLoss", m_morph.Select(m => new object[]
                        { m.Iteration, m.Day, On(m.Day), m.Reach.Number, m.EventType, m.Berm, m.DuneW, m.DuneH, m.Upland, m.LandLoss }));
                case "_reach2.csv":
                    return Csv("Iteration,Year,Reach,BermWidth,DuneWidth,DuneHeight,UplandWidth", m_years.Select(y => new object[] { y.Iteration, y.Year, y.Reach.Number, y.Berm, y.DuneW, y.DuneH, y.Upland }));
                case "_landloss.csv":
                    return Csv("Iteration,Year,Reach,UplandWidth,LandLoss,LandLossArea,LandLossValue", m_years.Select(y => new object[]
                        { y.Iteration, y.Year, y.Reach.Number, y.Upland, y.LandLoss, y.LandLoss * y.Reach.Length, y.LandLoss * y.Reach.Length * Num(y.Reach.Row, "LandLossCost") }));
                case "_planformdebug.csv":
                    return Csv("Iteration,Year,Reach,HistoricErosion,SeaLevelChangeRetreat,SeaLevelRise,BermWidth", m_years.Select(y => new object[] { y.Iteration, y.Year, y.Reach.Number, y.Hist, y.Slr, y.Rise, y.Berm }));
                case "_reachchangestatistics.csv":
                    return Csv(statCols, new[] { "BermWidth", "DuneWidth", "DuneHeight", "UplandWidth", "LandLoss" }.SelectMany(statRows));
                case "_reachstatistics.csv":
                    return Csv(statCols, QuantityNames.SelectMany(statRows));
                case "_reachiteration.csv":
                    return Csv("Iteration,Reach," + string.Join(",", QuantityNames), Enumerable.Range(0, m_iterations).SelectMany(i => m_reaches.Select(r =>
                        new object[] { i + 1, r.Number }.Concat(QuantityNames.Select(q => (object)m_totals[q][r.Index, i])).ToArray())));
                case "_nourishment.csv":
                    return Csv(nourishCols, m_nourish.Select(nourishRow));
                case "_plannednourishmentreach.csv":
                    return Csv(nourishCols, m_nourish.Where(n => n.Kind == "Planned").Select(nourishRow));
                case "_emergencynourishment.csv":
                    return Csv(nourishCols + ",BermWidthTrigger,DuneWidthTrigger,DuneHeightTrigger", m_nourish.Where(n => n.Kind == "Emergency").Select(n => nourishRow(n).Concat(new object[]
                        { Num(n.Reach.EN, "BermWidthEmergencyNourishmentTrigger"), Num(n.Reach.EN, "DuneWidthEmergencyNourishmentTrigger"), Num(n.Reach.EN, "DuneHeightEmergencyNourishmentTrigger") }).ToArray()));
                case "_plannednourishment.csv":
                    return Csv("Iteration,Cycle,Time,Date,Reaches,Volume,TotalCost", m_nourish.Where(n => n.Kind == "Planned").GroupBy(n => (n.Iteration, n.Cycle))
                        .Select(g => new object[] { g.Key.Iteration, g.Key.Cycle, g.First().Day, On(g.First().Day), g.Count(), g.Sum(n => n.Volume), g.Sum(n => n.Placement + n.Mobilization) }));
                case "_ensummary.csv":
                    return Csv("Reach,AverageCount,AverageVolume,AverageCost,AverageMobilizationCost,MaximumCount", m_reaches.Select(r => new object[]
                    { r.Number, Avg("EmergencyNourishmentCount", r), Avg("EmergencyNourishmentVolume", r), Avg("EmergencyNourishmentCost", r), Avg("ENMobilizationCost", r), Series(m_totals["EmergencyNourishmentCount"], r.Index).Max() }));
                case "_nourishmentcalendar.csv":
                    return Csv("Iteration,Reach,Type,Start,Finish,DurationDays", m_nourish.Select(n => new object[] { n.Iteration, n.Reach.Number, n.Kind, On(n.Day), On(n.Day + n.Duration), n.Duration }));
                case "_emergencynourishment.dbg":
                    return m_nourish.Where(n => n.Kind == "Emergency").Select(n => string.Format(CultureInfo.InvariantCulture,
                        "Iteration {0} day {1:0.0} reach {2}: berm {3:0.0}->{4:0.0} ft, dune width {5:0.0}->{6:0.0} ft, dune height {7:0.0}->{8:0.0} ft; {9:0} cu yd, placement ${10:0}, mobilization ${11:0}",
                        n.Iteration, n.Day, n.Reach.Number, n.BermBefore, n.BermAfter, n.DuneWBefore, n.DuneWAfter, n.DuneHBefore, n.DuneHAfter, n.Volume, n.Placement, n.Mobilization));
                case "_profileresponse.dbg":
                    return m_response.Select(x => string.Format(CultureInfo.InvariantCulture,
                        "Iteration {0} day {1:0.0} reach {2} profile {3} storm {4}: {5}; berm {6:0.0}->{7:0.0}, dune width {8:0.0}->{9:0.0}, dune height {10:0.0}->{11:0.0}, upland {12:0.0}->{13:0.0}",
                        x.Iteration, x.Day, x.Reach.Number, x.Reach.ProfileNumber, x.Storm.StormID, x.Match == null ? "no response in the storm-response database" : "response " + Str(x.Match, "StormResponseID") + " at distance " + F(x.Distance),
                        x.PreBerm, x.PostBerm, x.PreDuneW, x.PostDuneW, x.PreDuneH, x.PostDuneH, x.PreUpland, x.PostUpland));
                case "_animationsetup.csv":
                    return Csv("Reach,Profile,StartEasting,StartNorthing,EndEasting,EndNorthing,Length,UplandWidth", m_reaches.Select(r => new object[]
                        { r.Number, r.ProfileNumber, Num(r.Row, "ReachStartPointEasting"), Num(r.Row, "ReachStartPointNorthing"), Num(r.Row, "ReachEndPointEasting"), Num(r.Row, "ReachEndPointNorthing"), r.Length, r.Upland0 }));
                case "_coordinatechecks.txt":
                    return m_reaches.SelectMany(r => new[] { $"Reach {r.Number}: {r.Elements.Count} damage elements" }
                        .Concat(r.Elements.Select(e => e.Distance > 0 ? $"  Damage element {e.ExternalId} ({e.Id}) lies {F(e.Distance)} ft from the reach line" : $"  Damage element {e.ExternalId} ({e.Id}) has no coordinates: distance taken as 0")));
                case "_damageelementecho.csv":
                    return Csv("DamageElementID,DamageElementExternalID,LotID,Reach,DamageElementTypeID,StructureValue,ContentsValue,FirstFloorElevation,DistanceFromReachLine", elements.Select(e => new object[]
                        { e.Id, e.ExternalId, e.LotId, e.Reach.Number, e.TypeId, e.Structure0, e.Contents0, Num(e.Row, "DEFirstFloorElevationP2"), e.Distance }));
                case "_damageelementerrors.csv":
                    return Csv("DamageElementID,DamageElementExternalID,Reach,Error", elements.SelectMany(e => new[]
                        { e.Distance == 0 ? "No representative point coordinates" : null, e.Structure0 + e.Contents0 <= 0 ? "No structure or contents value" : null }
                        .Where(m => m != null).Select(m => new object[] { e.Id, e.ExternalId, e.Reach.Number, m })));
                case "_desummary1.csv":
                    return Csv("DamageElementTypeID,Count,StructureValue,ContentsValue", elements.GroupBy(e => e.TypeId).OrderBy(g => g.Key)
                        .Select(g => new object[] { g.Key, g.Count(), g.Sum(e => e.Structure0), g.Sum(e => e.Contents0) }));
                case "_desummary2.csv":
                    return Csv("DamageElementTypeID,Reach,Count,StructureValue,ContentsValue", elements.GroupBy(e => (e.TypeId, e.Reach.Number)).OrderBy(g => g.Key)
                        .Select(g => new object[] { g.Key.TypeId, g.Key.Number, g.Count(), g.Sum(e => e.Structure0), g.Sum(e => e.Contents0) }));
                case "_lotecho.csv":
                    return Csv("LotID,LotExternalID,ReachID,LotTypeID,LotArea,DamageElements", m_lots.Select(l => new object[]
                        { Num(l, "LotID"), Str(l, "LotExternalID"), Num(l, "ReachID"), Num(l, "LotTypeID"), Num(l, "LotArea"), elements.Count(e => e.LotId == (int)Num(l, "LotID")) }));
                case "_loterrors.csv":
                    return Csv("LotID,LotExternalID,ReachID,Error", m_lots.SelectMany(l => new[]
                        { Num(l, "LotArea") <= 0 ? "Lot area is zero" : null, m_reaches.All(r => r.Id != (int)Num(l, "ReachID")) ? "Lot is not in a simulated reach" : null }
                        .Where(m => m != null).Select(m => new object[] { Num(l, "LotID"), Str(l, "LotExternalID"), Num(l, "ReachID"), m })));
                case "_armorstatus.csv":
                    return Csv("LotID,LotExternalID,ReachID,ArmoringStatus,DistanceTriggerForArmorConstruction,ArmorConstructedLength", m_lots.Select(l => new object[]
                        { Num(l, "LotID"), Str(l, "LotExternalID"), Num(l, "ReachID"), Num(l, "ArmoringStatus"), Num(l, "DistanceTriggerForArmorConstruction"), Num(l, "ArmorConstructedLength") }));
                case ".dbg":
                    return new[] { $"SBEACH run of scenario {ScenarioName}, sea level change {SeaLevelChangeScenario}, seed {m_seed}" }.Concat(Messages);
                case ".ech":
                    return Echo();
                case ".evn":
                    return m_stormEvents.Select(s => (s.Iteration, s.Day, Text: $"{s.Date:yyyy-MM-dd} STORM {s.StormNumber} ({(s.Specific ? "specific" : "season " + s.Season)}) surge {F(s.Surge)} ft"))
                        .Concat(m_nourish.Select(n => (n.Iteration, n.Day, Text: $"{On(n.Day):yyyy-MM-dd} {n.Kind.ToUpperInvariant()} NOURISHMENT reach {n.Reach.Number} {F(n.Volume)} cu yd")))
                        .OrderBy(e => e.Iteration).ThenBy(e => e.Day).Select(e => $"{e.Iteration,5} {F(e.Day),10} {e.Text}");
                case ".prn":
                    return Summary();
            }
            return null;
        }

        IEnumerable<string> Echo()
        {
            yield return $"Scenario {ScenarioName}: start {m_start:yyyy-MM}, {(m_end.Year - m_start.Year)} years, {m_iterations} iterations, seed {m_seed}, interest {F(m_interest)}";
            yield return $"Sea level change {SeaLevelChangeScenario}: rate {F(m_slcRate)} ft/yr, acceleration {F(m_slcCurve)} ft/yr2";
            yield return $"Emergency nourishment {(m_emergencyOn ? "on" : "off")}; planned alternative {Str(m_plannedAlt, "PlannedNourishmentAlternativeName")}; emergency alternative {Str(m_emergencyAlt, "EmergencyNourishmentAlternativeName")}";
            foreach (var r in m_reaches)
                yield return $"Reach {r.Number} (profile {r.ProfileNumber}): length {F(r.Length)} ft, berm {F(r.DefBerm)} ft, dune {F(r.DefDuneW)} x {F(r.DefDuneH)} ft, upland {F(r.Upland0)} ft, erosion {F(Num(r.Row, "HistoricErosionRate"))} ft/yr, {r.Elements.Count} damage elements";
            yield return $"{m_storms.Count} storms, {m_specific.Count} specific storms, {m_seasons.Count} storm seasons, {m_responses.Values.Sum(l => l.Count)} storm responses, {m_lots.Count} lots";
        }

        IEnumerable<string> Summary()
        {
            yield return $"BEACHfx run summary: scenario {ScenarioName}, sea level change {SeaLevelChangeScenario}, {m_iterations} iterations";
            yield return "Reach      AvgDamage    PVDamage  AvgENCount  AvgENVolume    AvgENCost  AvgPNVolume    AvgPNCost  AvgLandLoss";
            foreach (var r in m_reaches)
                yield return string.Format(CultureInfo.InvariantCulture, "{0,5} {1,14:0} {2,11:0} {3,11:0.00} {4,12:0} {5,12:0} {6,12:0} {7,12:0} {8,12:0.0}", r.Number,
                    Avg("TotalDamage", r), Avg("PresentValueDamage", r), Avg("EmergencyNourishmentCount", r), Avg("EmergencyNourishmentVolume", r),
                    Avg("TotalEmergencyNourishmentCost", r), Avg("PlannedNourishmentVolume", r), Avg("PlannedNourishmentCost", r), Avg("LandLoss", r));
            yield return string.Format(CultureInfo.InvariantCulture, "Total {0,14:0} {1,11:0}", m_reaches.Sum(r => Avg("TotalDamage", r)), m_reaches.Sum(r => Avg("PresentValueDamage", r)));
        }

        double Avg(string q, Reach r) => Series(m_totals[q], r.Index).Average();
        DateTime On(double day) => m_start.AddDays(day);

        static string F(object v)
        {
            switch (v)
            {
                case double d: return d.ToString("0.####", CultureInfo.InvariantCulture);
                case DateTime t: return t.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
                case bool b: return b ? "1" : "0";
                case string s: return s.IndexOfAny(new[] { ',', '"' }) >= 0 ? "\"" + s.Replace("\"", "\"\"") + "\"" : s;
                default: return Convert.ToString(v, CultureInfo.InvariantCulture);
            }
        }

        static IEnumerable<string> Csv(string header, IEnumerable<object[]> rows) =>
            new[] { header }.Concat(rows.Select(r => string.Join(",", r.Select(F))));
    }
}
