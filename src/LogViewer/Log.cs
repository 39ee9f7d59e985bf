/*
 * Turns one downloaded log entry into flat string key/value maps for the spreadsheet export. Log
 * holds the time, the position and an Extra block of sensor arrays. Log.ToDict puts lat and lon
 * first and then copies 52 named values from Extra.ToDict. ToExcelRow orders those values by the
 * keys of FormLog.LogsDict, which the export sets from Log.ToDict, so each value stands under its
 * own header.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace LogViewer
{
    /// <summary>
    /// OptIn means Json.NET reads and writes only the members marked with JsonProperty; any other
    /// member added here is ignored by serialization.
    /// </summary>
    [JsonObject(MemberSerialization.OptIn)]
    partial class Log
    {
        /// <summary>
        /// ScaricaLog sets this from the log folder name instead of from JSON, and ToDict leaves it
        /// out, so exported rows carry no time value.
        /// </summary>
        [JsonProperty(PropertyName = "timestamp")]
        public DateTime timestamp { get; set; }
        /// <summary>
        /// ScaricaLog stores degrees rounded to six decimals here; MostraTragitto treats exactly 0
        /// in lat or lon as a log with no position.
        /// </summary>
        [JsonProperty(PropertyName = "lat")]
        public double lat { get; set; }
        [JsonProperty(PropertyName = "lon")]
        public double lon { get; set; }
        /// <summary>
        /// Null when the JSON has no "extra" key; ToDict then replaces the null with a new Extra
        /// and keeps that on the log.
        /// </summary>
        [JsonProperty(PropertyName = "extra")]
        public Extra extra { get; set; }


        /// <summary>
        /// Builds a 54-key map: "lat" and "lon" from this log, then the 52 keys produced by
        /// Extra.ToDict. Each extraDict lookup below needs its key to exist, or
        /// KeyNotFoundException is thrown. The final loop copies entries in valueList order, so
        /// valueList decides which keys the result holds.
        /// </summary>
        public Dictionary<string, string> ToDict()
        {
            // Fixed output key set and copy order; a key listed here without an allDict entry
            // throws in the copy loop, and an allDict entry not listed here is dropped.
            List<string> valueList = new List<string> {
                "lat",
                "lon",
                "BARRA_ESTENSIONE",
                "BARRA_ROTAZIONE",
                "JOY_X",
                "JOY_Y",
                "CABINA",
                "BENNA",
                "BRACCIO",
                "FORCA_ESTENSIONE",
                "FORZATURA_BARRA",
                "FORZATURE_OPERATORE",
                "MAG_FT_LOCK",
                "MAG_LT_LOCK",
                "MAG_SX_LOCK",
                "OLIO_MOTORE_DPF",
                "OLIO_MOTORE_SFIATO",
                "OLIO_RAFFREDDATORE",
                "OLIO_TRANSMISSION",
                "PEDALE_BRAKEPEDAL",
                "PEDALE_RETROMARCIA",
                "RADIATOR",
                "SBLOCCO_MAG_POST",
                "SBLOCCO_MAG_SX",
                "SBLOCCO_MAX_ANT",
                "SBLOCCO_MAX_DX",
                "ZAPPA_FLOAT_POST",
                "W_BACK_LIGHT",
                "W_FRONT_LIGHT",
                "W_JOYSTIC",
                "B_BEEP",
                "W_HAMMER",
                "B_CAB_MOTOR",
                "B_CAB_SW",
                "B_CHARGE",
                "B_ESCAV",
                "B_ESTRA",
                "B_FILTER",
                "W_GATE_LIGHT",
                "B_HIGH_BEAM",
                "W_HYDRAULIC_RADIATOR",
                "B_LIFT",
                "B_LIGHT",
                "B_PLUG",
                "B_SECURITY",
                "B_TELECAMERA",
                "B_TILT_UP",
                "B_TILTER",
                "B_TRACTION",
                "B_TRASLO_LEFT",
                "B_TRASLO_RIGHT",
                "B_WORK_LIGHT",
                "W_SUCTION_FORCE",
                "W_SUCTION_TLT",
            };
            var valueDictionary = new Dictionary<string, string> { };
            // The replacement is stored on the log itself, so calling ToDict changes this object's
            // extra property.
            if (extra == null)
                extra = new Extra();
            var extraDict = extra.ToDict();
            var allDict = new Dictionary<string, string> { };
            // String concatenation formats the double with the current culture, so 45.5 becomes
            // "45,5" under a culture that uses a decimal comma.
            allDict["lat"] = "" + this.lat;
            allDict["lon"] = "" + this.lon;
            allDict["BARRA_ESTENSIONE"] = extraDict["BARRA_ESTENSIONE"];
            allDict["BARRA_ROTAZIONE"] = extraDict["BARRA_ROTAZIONE"];
            allDict["JOY_X"] = extraDict["JOY_X"];
            allDict["JOY_Y"] = extraDict["JOY_Y"];
            allDict["CABINA"] = extraDict["CABINA"];
            allDict["BENNA"] = extraDict["BENNA"];
            allDict["BRACCIO"] = extraDict["BRACCIO"];
            allDict["FORCA_ESTENSIONE"] = extraDict["FORCA_ESTENSIONE"];
            allDict["FORZATURA_BARRA"] = extraDict["FORZATURA_BARRA"];
            allDict["FORZATURE_OPERATORE"] = extraDict["FORZATURE_OPERATORE"];
            allDict["MAG_FT_LOCK"] = extraDict["MAG_FT_LOCK"];
            allDict["MAG_LT_LOCK"] = extraDict["MAG_LT_LOCK"];
            allDict["MAG_SX_LOCK"] = extraDict["MAG_SX_LOCK"];
            allDict["OLIO_MOTORE_DPF"] = extraDict["OLIO_MOTORE_DPF"];
            allDict["OLIO_MOTORE_SFIATO"] = extraDict["OLIO_MOTORE_SFIATO"];
            allDict["OLIO_RAFFREDDATORE"] = extraDict["OLIO_RAFFREDDATORE"];
            allDict["OLIO_TRANSMISSION"] = extraDict["OLIO_TRANSMISSION"];
            allDict["PEDALE_BRAKEPEDAL"] = extraDict["PEDALE_BRAKEPEDAL"];
            allDict["PEDALE_RETROMARCIA"] = extraDict["PEDALE_RETROMARCIA"];
            allDict["RADIATOR"] = extraDict["RADIATOR"];
            allDict["SBLOCCO_MAG_POST"] = extraDict["SBLOCCO_MAG_POST"];
            allDict["SBLOCCO_MAG_SX"] = extraDict["SBLOCCO_MAG_SX"];
            allDict["SBLOCCO_MAX_ANT"] = extraDict["SBLOCCO_MAX_ANT"];
            allDict["SBLOCCO_MAX_DX"] = extraDict["SBLOCCO_MAX_DX"];
            allDict["ZAPPA_FLOAT_POST"] = extraDict["ZAPPA_FLOAT_POST"];
            allDict["W_BACK_LIGHT"] = extraDict["W_BACK_LIGHT"];
            allDict["W_FRONT_LIGHT"] = extraDict["W_FRONT_LIGHT"];
            allDict["W_JOYSTIC"] = extraDict["W_JOYSTIC"];
            allDict["B_BEEP"] = extraDict["B_BEEP"];
            allDict["W_HAMMER"] = extraDict["W_HAMMER"];
            allDict["B_CAB_MOTOR"] = extraDict["B_CAB_MOTOR"];
            allDict["B_CAB_SW"] = extraDict["B_CAB_SW"];
            allDict["B_CHARGE"] = extraDict["B_CHARGE"];
            allDict["B_ESCAV"] = extraDict["B_ESCAV"];
            allDict["B_ESTRA"] = extraDict["B_ESTRA"];
            allDict["B_FILTER"] = extraDict["B_FILTER"];
            allDict["W_GATE_LIGHT"] = extraDict["W_GATE_LIGHT"];
            allDict["B_HIGH_BEAM"] = extraDict["B_HIGH_BEAM"];
            allDict["W_HYDRAULIC_RADIATOR"] = extraDict["W_HYDRAULIC_RADIATOR"];
            allDict["B_LIFT"] = extraDict["B_LIFT"];
            allDict["B_LIGHT"] = extraDict["B_LIGHT"];
            allDict["B_PLUG"] = extraDict["B_PLUG"];
            allDict["B_SECURITY"] = extraDict["B_SECURITY"];
            allDict["B_TELECAMERA"] = extraDict["B_TELECAMERA"];
            allDict["B_TILT_UP"] = extraDict["B_TILT_UP"];
            allDict["B_TILTER"] = extraDict["B_TILTER"];
            allDict["B_TRACTION"] = extraDict["B_TRACTION"];
            allDict["B_TRASLO_LEFT"] = extraDict["B_TRASLO_LEFT"];
            allDict["B_TRASLO_RIGHT"] = extraDict["B_TRASLO_RIGHT"];
            allDict["B_WORK_LIGHT"] = extraDict["B_WORK_LIGHT"];
            allDict["W_SUCTION_FORCE"] = extraDict["W_SUCTION_FORCE"];
            allDict["W_SUCTION_TLT"] = extraDict["W_SUCTION_TLT"];

            // allDict is only a staging map; the returned dictionary is a fresh one filled in
            // valueList order.
            foreach (var valueKey in valueList)
            {
                valueDictionary[valueKey] = allDict[valueKey];
            }
            return valueDictionary;
        }

        /// <summary>
        /// Returns one spreadsheet row whose cell i holds this log's value for the i-th key of
        /// FormLog.LogsDict.
        /// </summary>
        public object[] ToExcelRow()
        {
            // The row length comes from LogsDict as it stands when the method is entered, before
            // ToDict runs.
            var rowValues = new object[FormLog.LogsDict.Count];
            // Every key read from LogsDict below must also be in this map, or the lookup throws
            // KeyNotFoundException.
            var valueDictionary = this.ToDict();
            var index = 0;
            foreach (var valueKey in FormLog.LogsDict.Keys)
            {
                rowValues[index] = valueDictionary[valueKey];
                index++;
            }
            return rowValues;
        }

     }

    /// <summary>
    /// Sensor arrays read from extra.json; each stays null when its key is absent from the JSON.
    /// </summary>
    [JsonObject(MemberSerialization.OptIn)]
    class Extra
    {
        /// <summary>
        /// ToDict reads only element 0 of this and most other arrays, while FormLog.MostraGrafico
        /// charts every element as its own line series.
        /// </summary>
        [JsonProperty(PropertyName = "press")]
        public double[] press { get; set; }
        [JsonProperty(PropertyName = "temps")]
        public double[] temps { get; set; }
        [JsonProperty(PropertyName = "volt")]
        public double[] volt { get; set; }
        [JsonProperty(PropertyName = "inclin")]
        public double[] inclin { get; set; }
        [JsonProperty(PropertyName = "kili")]
        public double[] kili { get; set; }
        [JsonProperty(PropertyName = "gasolio")]
        public double[] gasolio { get; set; }
        [JsonProperty(PropertyName = "ultras")]
        public double[] ultras { get; set; }
        [JsonProperty(PropertyName = "pross")]
        public double[] pross { get; set; }
        [JsonProperty(PropertyName = "balle")]
        public double[] balle { get; set; }
        [JsonProperty(PropertyName = "piante")]
        public double[] piante { get; set; }
        [JsonProperty(PropertyName = "litri")]
        public double[] litri { get; set; }



        /// <summary>
        /// Maps the sensor arrays to 52 named string values. The first 12 keys each come from
        /// element 0 of one array, except that inclin feeds three of them; a missing array leaves
        /// its keys empty. The other 40 keys are always empty strings.
        /// </summary>
        public Dictionary<string, string> ToDict()
        {
            // Fixes the key set and order of the result; the copy loop looks up each of these keys
            // in allDict.
            List<string> valueList = new List<string> {
                "BARRA_ESTENSIONE",
                "BARRA_ROTAZIONE",
                "JOY_X",
                "JOY_Y",
                "CABINA",
                "BENNA",
                "BRACCIO",
                "FORCA_ESTENSIONE",
                "FORZATURA_BARRA",
                "FORZATURE_OPERATORE",
                "MAG_FT_LOCK",
                "MAG_LT_LOCK",
                "MAG_SX_LOCK",
                "OLIO_MOTORE_DPF",
                "OLIO_MOTORE_SFIATO",
                "OLIO_RAFFREDDATORE",
                "OLIO_TRANSMISSION",
                "PEDALE_BRAKEPEDAL",
                "PEDALE_RETROMARCIA",
                "RADIATOR",
                "SBLOCCO_MAG_POST",
                "SBLOCCO_MAG_SX",
                "SBLOCCO_MAX_ANT",
                "SBLOCCO_MAX_DX",
                "ZAPPA_FLOAT_POST",
                "W_BACK_LIGHT",
                "W_FRONT_LIGHT",
                "W_JOYSTIC",
                "B_BEEP",
                "W_HAMMER",
                "B_CAB_MOTOR",
                "B_CAB_SW",
                "B_CHARGE",
                "B_ESCAV",
                "B_ESTRA",
                "B_FILTER",
                "W_GATE_LIGHT",
                "B_HIGH_BEAM",
                "W_HYDRAULIC_RADIATOR",
                "B_LIFT",
                "B_LIGHT",
                "B_PLUG",
                "B_SECURITY",
                "B_TELECAMERA",
                "B_TILT_UP",
                "B_TILTER",
                "B_TRACTION",
                "B_TRASLO_LEFT",
                "B_TRASLO_RIGHT",
                "B_WORK_LIGHT",
                "W_SUCTION_FORCE",
                "W_SUCTION_TLT",
            };
            var valueDictionary = new Dictionary<string, string> { };
            var allDict = new Dictionary<string, string> { };
            // Each source key takes element 0 only, formatted with the current culture: press =
            // [3.5, 7.0] gives BARRA_ESTENSIONE "3.5", or "3,5" under a decimal-comma culture.
            // An array that is missing leaves its keys out of allDict, and the copy loop then
            // writes them as empty strings.
            if (press!=null)
            allDict["BARRA_ESTENSIONE"] = press[0] + "";
            if (pross != null)
                allDict["BARRA_ROTAZIONE"] = pross[0] + "";
            if (temps != null)
                allDict["JOY_X"] = temps[0] + "";
            if (volt != null)
                allDict["JOY_Y"] = volt[0] + "";
            // inclin feeds CABINA, BENNA and BRACCIO from elements 0, 1 and 2, so it needs at
            // least three values.
            if (inclin != null)
            {
                allDict["CABINA"] = inclin[0] + "";
                allDict["BENNA"] = inclin[1] + "";
                allDict["BRACCIO"] = inclin[2] + "";
            }
            if (kili != null)
                allDict["FORCA_ESTENSIONE"] = kili[0] + "";
            if (balle != null)
                allDict["FORZATURA_BARRA"] = balle[0] + "";
            if (piante != null)
                allDict["FORZATURE_OPERATORE"] = piante[0] + "";
            if (gasolio != null)
                allDict["MAG_FT_LOCK"] = gasolio[0] + "";
            if (litri != null)
                allDict["MAG_LT_LOCK"] = litri[0] + "";
            // These 40 keys have no source array and are written as empty strings, so the copy
            // loop finds every listed key.
            allDict["MAG_SX_LOCK"] = "";
            allDict["OLIO_MOTORE_DPF"] = "";
            allDict["OLIO_MOTORE_SFIATO"] = "";
            allDict["OLIO_RAFFREDDATORE"] = "";
            allDict["OLIO_TRANSMISSION"] = "";
            allDict["PEDALE_BRAKEPEDAL"] = "";
            allDict["PEDALE_RETROMARCIA"] = "";
            allDict["RADIATOR"] = "";
            allDict["SBLOCCO_MAG_POST"] = "";
            allDict["SBLOCCO_MAG_SX"] = "";
            allDict["SBLOCCO_MAX_ANT"] = "";
            allDict["SBLOCCO_MAX_DX"] = "";
            allDict["ZAPPA_FLOAT_POST"] = "";
            allDict["W_BACK_LIGHT"] = "";
            allDict["W_FRONT_LIGHT"] = "";
            allDict["W_JOYSTIC"] = "";
            allDict["B_BEEP"] = "";
            allDict["W_HAMMER"] = "";
            allDict["B_CAB_MOTOR"] = "";
            allDict["B_CAB_SW"] = "";
            allDict["B_CHARGE"] = "";
            allDict["B_ESCAV"] = "";
            allDict["B_ESTRA"] = "";
            allDict["B_FILTER"] = "";
            allDict["W_GATE_LIGHT"] = "";
            allDict["B_HIGH_BEAM"] = "";
            allDict["W_HYDRAULIC_RADIATOR"] = "";
            allDict["B_LIFT"] = "";
            allDict["B_LIGHT"] = "";
            allDict["B_PLUG"] = "";
            allDict["B_SECURITY"] = "";
            allDict["B_TELECAMERA"] = "";
            allDict["B_TILT_UP"] = "";
            allDict["B_TILTER"] = "";
            allDict["B_TRACTION"] = "";
            allDict["B_TRASLO_LEFT"] = "";
            allDict["B_TRASLO_RIGHT"] = "";
            allDict["B_WORK_LIGHT"] = "";
            allDict["W_SUCTION_FORCE"] = "";
            allDict["W_SUCTION_TLT"] = "";

            // valueList decides which keys enter valueDictionary; allDict entries that are not
            // listed would be dropped.
            foreach (var valueKey in valueList)
            {
                valueDictionary[valueKey] = allDict.ContainsKey(valueKey) ? allDict[valueKey] : "";
            }

            return valueDictionary;
        }
    }
}
