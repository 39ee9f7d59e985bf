/*
 * The export part of Log: ToExcelHeader names a record's own columns, and ToLogsDict fills the
 * shared key set in FormLog.LogsDict with the shared job name, so every row has a cell for each
 * shared column; each non-null Extra array adds one column per element, named with its prefix and
 * a 1-based index.
 */
using System.Collections.Generic;
using System.Linq;

namespace LogViewer
{
    partial class Log
    {
        /// <summary>
        /// Example: press of length 2, temps null and volt of length 1 give lavoro, timestamp, lat,
        /// lon, press1, press2 and volt1.
        /// </summary>
        public string[] ToExcelHeader()
        {
            List<string> header = new List<string>();
            header.Add("lavoro");
            header.Add("timestamp");
            header.Add("lat");
            header.Add("lon");

            // An empty array passes the null check but adds no column, because the loop runs from
            // 1 to Length.
            if (extra.press != null) for (int i = 1; i <= extra.press.Length; i++) header.Add("press" + i);
            if (extra.temps != null) for (int i = 1; i <= extra.temps.Length; i++) header.Add("temps" + i);
            if (extra.volt != null) for (int i = 1; i <= extra.volt.Length; i++) header.Add("volt" + i);
            if (extra.inclin != null) for (int i = 1; i <= extra.inclin.Length; i++) header.Add("inclin" + i);
            if (extra.kili != null) for (int i = 1; i <= extra.kili.Length; i++) header.Add("kili" + i);
            if (extra.gasolio != null) for (int i = 1; i <= extra.gasolio.Length; i++) header.Add("gasolio" + i);
            if (extra.ultras != null) for (int i = 1; i <= extra.ultras.Length; i++) header.Add("ultras" + i);
            if (extra.pross != null) for (int i = 1; i <= extra.pross.Length; i++) header.Add("pross" + i);
            if (extra.balle != null) for (int i = 1; i <= extra.balle.Length; i++) header.Add("balle" + i);
            if (extra.piante != null) for (int i = 1; i <= extra.piante.Length; i++) header.Add("piante" + i);
            if (extra.litri != null) for (int i = 1; i <= extra.litri.Length; i++) header.Add("litri" + i);

            return header.ToArray();
        }

        /// <summary>
        /// Every shared key starts as an empty string, so a record missing a series still yields a
        /// blank cell in that column instead of dropping it.
        /// </summary>
        public Dictionary<string, string> ToLogsDict()
        {
            Dictionary<string, string> dict = FormLog.LogsDict.ToDictionary(entry => entry.Key, entry => "");

            // Reads the static job name from FormLog, so every record converted at the same moment
            // gets the same value.
            dict["lavoro"] = FormLog.nomeLavoro;
            dict["timestamp"] = this.timestamp.ToString();
            dict["lat"] = this.lat.ToString();
            dict["lon"] = this.lon.ToString();

            // The indexer overwrites a key from LogsDict and adds any key missing from it instead
            // of throwing, so a longer series than LogsDict knows lengthens the row.
            if (extra.press != null) for (int i = 1; i <= extra.press.Length; i++) dict["press" + i] = extra.press[i - 1].ToString();
            if (extra.temps != null) for (int i = 1; i <= extra.temps.Length; i++) dict["temps" + i] = extra.temps[i - 1].ToString();
            if (extra.volt != null) for (int i = 1; i <= extra.volt.Length; i++) dict["volt" + i] = extra.volt[i - 1].ToString();
            if (extra.inclin != null) for (int i = 1; i <= extra.inclin.Length; i++) dict["inclin" + i] = extra.inclin[i - 1].ToString();
            if (extra.kili != null) for (int i = 1; i <= extra.kili.Length; i++) dict["kili" + i] = extra.kili[i - 1].ToString();
            if (extra.gasolio != null) for (int i = 1; i <= extra.gasolio.Length; i++) dict["gasolio" + i] = extra.gasolio[i - 1].ToString();
            if (extra.ultras != null) for (int i = 1; i <= extra.ultras.Length; i++) dict["ultras" + i] = extra.ultras[i - 1].ToString();
            if (extra.pross != null) for (int i = 1; i <= extra.pross.Length; i++) dict["pross" + i] = extra.pross[i - 1].ToString();
            if (extra.balle != null) for (int i = 1; i <= extra.balle.Length; i++) dict["balle" + i] = extra.balle[i - 1].ToString();
            if (extra.piante != null) for (int i = 1; i <= extra.piante.Length; i++) dict["piante" + i] = extra.piante[i - 1].ToString();
            if (extra.litri != null) for (int i = 1; i <= extra.litri.Length; i++) dict["litri" + i] = extra.litri[i - 1].ToString();


            return dict;
        }
    }
}
