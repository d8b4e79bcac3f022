/*
 * Static lookups that read golf hole coordinates and player records from comma-separated text
 * files in a live-data folder. myInit must run first, because every reader builds its file path
 * from the folder it stores. Nothing is cached: each call rereads its whole file from disk. Each
 * line is split on commas and keyed by its first field. GetLOCALPlayerLocation uses the tee and
 * pin lookups to produce a midpoint string.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using System.Globalization;

using pelrito;
using Unigine;

namespace Editor_x64
{
    internal class DB
    {
        /// <summary>
        /// Set only by myInit; every file path below is built on it.
        /// </summary>
        static string _sLiveFolder;


        //-------------------------------------------------------------------------------------------
        static string GetPlayerGameInfo(string sID)
        {
            string sFileName = _sLiveFolder + @"\PlayerData.GRID";

            // A missing player file is reported the same way as an unknown ID: an empty string.
            if (!File.Exists(sFileName))
                return "";

            // The trailing comma makes the ID match a whole field, so ID "1" matches "1,..." but
            // not "12,...".
            string sSearchMe = sID + ",";
            List<string> myList = File.ReadAllLines(sFileName).ToList();

            // The first matching line is returned whole, so a duplicate ID later in the file is
            // never seen.
            foreach (string sLine in myList)
            {
                if (sLine.StartsWith(sSearchMe))
                {
                    return sLine;
                }
            }

            return "";
        }
        //-------------------------------------------------------------------------------------------


       
        //-------------------------------------------------------------------------------------------
        public static string GetPlayerShortName(string sID)
        {
            string sPlayerLine = GetPlayerGameInfo(sID);
            // "UNK" covers both a missing file and an ID with no line.
            if (sPlayerLine == "")
                return "UNK";

            string[] parts = sPlayerLine.Split(',');
            // The short name is the fifth field; a matching line with fewer than five fields
            // throws IndexOutOfRangeException here.
            return parts[4];
        }
        //-------------------------------------------------------------------------------------------
        

        //-------------------------------------------------------------------------------------------
        public static string GetLOCALPlayerLocation(string sID, string sGame, string sHole)
        {
            string sLoc = "";


            float lxTee = 0.0f;
            float lyTee = 0.0f;
            float lzTee = 0.0f;

            float lxPin = 0.0f;
            float lyPin = 0.0f;
            float lzPin = 0.0f;

            // The pin is looked up only after the tee is found; if either is missing, the method
            // returns "".
            if (GetLOCALHoleXYZ(sHole, "TEE", ref lxTee, ref lyTee, ref lzTee))
            {
                if (GetLOCALHoleXYZ(sHole, "PIN", ref lxPin, ref lyPin, ref lzPin))
                {
                    // Midpoint of tee and pin on each axis, e.g. tee x 10 and pin x 30 give 20,
                    // written as "20.000".
                    float myX = (lxTee + lxPin) / 2.0f;
                    float myY = (lyTee + lyPin) / 2.0f;
                    float myZ = (lzTee + lzPin) / 2.0f;

                    // Formatted with a point, whatever the culture, so no decimal separator clashes
                    // with the field commas.
                    sLoc = myX.ToString("0.000", CultureInfo.InvariantCulture) + "," + myY.ToString("0.000", CultureInfo.InvariantCulture) + "," + myZ.ToString("0.000", CultureInfo.InvariantCulture);
                    return sLoc;
                }
            }
            return "";
        }
        //-------------------------------------------------------------------------------------------
        


        // sGetWhat is "TEE" or "PIN"; returns true if hole sHoleNum was found.
        //-------------------------------------------------------------------------------------------
        static bool GetLOCALHoleXYZ(string sHoleNum, string sGetWhat, ref float fX, ref float fY, ref float fZ)
        {
            string sFileName = _sLiveFolder + @"\LOCALHolesAndTees.CSV";


            // Unlike the player lookup, there is no existence check, so a missing file throws
            // FileNotFoundException.
            string[] myFile = File.ReadAllLines(sFileName);

            foreach (string sLine in myFile)
            {
                string[] parts = sLine.Split(',');
                // A line needs at least seven fields (hole, tee x/y/z, pin x/y/z); shorter lines
                // are skipped.
                if (parts.Length > 6)
                {
                    if (parts[0] == sHoleNum)
                    {
                        // A sGetWhat other than "TEE" or "PIN" still returns true, leaving the ref
                        // values unchanged.
                        if (sGetWhat == "TEE")
                        {
                            fX = pelritoUtils.ToFloat(parts[1]);
                            fY = pelritoUtils.ToFloat(parts[2]);
                            fZ = pelritoUtils.ToFloat(parts[3]);
                        }
                        if (sGetWhat == "PIN")
                        {
                            fX = pelritoUtils.ToFloat(parts[4]);
                            fY = pelritoUtils.ToFloat(parts[5]);
                            fZ = pelritoUtils.ToFloat(parts[6]);
                        }
                        // Stops at the first line whose hole number matches.
                        return true;
                    }
                }
            }

            return false;
        }
        //-------------------------------------------------------------------------------------------
        


        // Return X,Y of either Tee or Pin for Hole# HN
        static void GetHoleXY(string sHoleNum, string sGetWhat, ref double dX, ref double dY)
        {
            // Reads a different file, which holds 2D coordinates as hole, tee x/y, pin x/y.
            string sFileName = _sLiveFolder + @"\HolesAndTees.CSV";


            string[] myFile = File.ReadAllLines(sFileName);
            
            // The loop never breaks, so if a hole appears on several lines, the last one wins. If
            // no line matches, dX and dY keep whatever the caller passed in, and nothing signals
            // that the hole was not found.
            foreach (string sLine in myFile)
            {
                string[] parts = sLine.Split(',');
                if (parts.Length > 4)
                {
                    if (parts[0] == sHoleNum)
                    {
                        if (sGetWhat == "TEE")
                        {
                            dX = pelritoUtils.ToDouble(parts[1]);
                            dY = pelritoUtils.ToDouble(parts[2]);
                        }
                        if (sGetWhat == "PIN")
                        {
                            dX = pelritoUtils.ToDouble(parts[3]);
                            dY = pelritoUtils.ToDouble(parts[4]);
                        }
                    }
                }
            }
        }
        //-------------------------------------------------------------------------------------------
        


        // Returns true/false if the tee or pin location for Hole# HN was found
        //-------------------------------------------------------------------------------------------
        public static bool GetLOCALTeeLocation(string sHole, ref float lx, ref float ly, ref float lz)
        {
            // Thin wrappers that fix sGetWhat, so callers cannot pass any other value.
            return GetLOCALHoleXYZ(sHole, "TEE", ref lx, ref ly, ref lz);
        }

        public static bool GetLOCALPinLocation(string sHole, ref float lx, ref float ly, ref float lz)
        {
            return GetLOCALHoleXYZ(sHole, "PIN", ref lx, ref ly, ref lz);
        }
        //-------------------------------------------------------------------------------------------
        

        // Sets up LIVE files...
        //-------------------------------------------------------------------------------------------
        public static void myInit(string sDataFolder)
        {
            // The path steps up one level from sDataFolder with a Windows-style relative segment
            // and is not normalized.
            _sLiveFolder = sDataFolder + @"\..\RAWDATA\LiveData";
        }
        //-------------------------------------------------------------------------------------------
        
    }
}
