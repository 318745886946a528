/*
 * Holds one output's settings: channel, clock source, power-down, invert, drive strength and
 * disable state. The class can copy itself and render those settings as register-map text, an
 * indented listing or a single line. The two-bit fields are shown as binary text, from "b00" to
 * "b11", by shared helpers that also end the line.
 */
using System;

namespace FrequencyPlanner
{
    //This class holds all information necessary for programming the Si5350 output
    //drivers
    public class Si5350OutputDriver : ICloneable
    {
        public enum OutputDisableState { Low, High, HighZ, On };

        public int channelNumber;
        public int clockSource;
        public bool powerDown;
        public bool invert;
        public byte driveStrength;
        public OutputDisableState disableState;

        /// <summary>
        /// A channel number of -1 leaves the driver matching no real channel in GetDriverByNumber
        /// until one is assigned.
        /// </summary>
        public Si5350OutputDriver()
        {
            powerDown = true;
            invert = false;
            driveStrength = (byte)3;
            disableState = OutputDisableState.Low;
            channelNumber = -1;
            // New drivers start powered down with drive strength and clock source both at the top
            // two-bit value, 3.
            clockSource = 3;
        }

        public Si5350OutputDriver(int channel)
        {
            powerDown = true;
            invert = false;
            driveStrength = (byte)3;
            disableState = OutputDisableState.Low;
            channelNumber = channel;
            clockSource = 3;
        }

        /// <summary>
        /// Every field is a value type, so the copy shares nothing with the original.
        /// </summary>
        public object Clone()
        {
            Si5350OutputDriver newDriver = new Si5350OutputDriver(channelNumber);
            newDriver.disableState = disableState;
            newDriver.driveStrength = driveStrength;
            newDriver.invert = invert;
            newDriver.powerDown = powerDown;
            newDriver.clockSource = clockSource;
            return newDriver;
        }

        /// <summary>
        /// Lines come out in the order powered, inverted, drive strength, disable state and clock
        /// source. The drive and source lines end only through the helpers, so a value outside 0 to
        /// 3 leaves that line without a line break.
        /// </summary>
        public string ToRegMapFileString()
        {
            string strInverted;
            string strDriveStrength;
            string strDisableState;
            string strPoweredDown;
            string strClockSource;

            //Inverting ?
            strInverted = invert ? "# Inverted = Yes\r\n" : "# Inverted = No\r\n";
            //Drive Strength ?
            strDriveStrength = "# Drive Strength = " + GetDriveStrength();
            //Disable State ?
            strDisableState = "# Disable State = " + disableState.ToString() + "\r\n";
            //Powered off ?
            strPoweredDown = powerDown ? "# Powered = Off\r\n" : "# Powered = On\r\n";
            //clock Source ?
            strClockSource = "# Clock Source = " + GetClockSource();
            return strPoweredDown + strInverted + strDriveStrength + strDisableState + strClockSource;
        }

        /// <summary>
        /// A powered-down driver yields only "Powered off ". Otherwise the drive strength and clock
        /// source text come from the helpers, so the result holds line breaks after those values.
        /// </summary>
        public string ToFlatString()
        {
            if (powerDown)
                return "Powered off ";

            string strPowerdown = "Powered on, ";
            string strInverted = invert ? "Inverted, " : "Not inverted, ";
            string strDriveStrength = "Drive strength = " + GetDriveStrength() + ", ";
            string strDisableState = "Output disable state = " + disableState.ToString() + ",";
            string strClockSource = "Clock Source = " + GetClockSource();
            return strPowerdown + strInverted + strDriveStrength + strDisableState + strClockSource;
        }

        /// <summary>
        /// Each line starts with a space, indenting it under the channel text that Si5350Blocks
        /// prints above it.
        /// </summary>
        public override string ToString()
        {
            string strPoweredDown;
            string strInverted;
            string strDriveStrength;
            string strDisableState;
            string strClockSource;
            
            //Powered off ?
            strPoweredDown = powerDown ? " Powered down = Yes\r\n" : " Powered down = No\r\n";
            //Inverting ?
            strInverted = invert ? " Inverted = Yes\r\n" : " Inverted = No\r\n";
            //Drive Strength?
            strDriveStrength = " Drive Strength = " + GetDriveStrength();
            //Disable State ?
            strDisableState = " Disable State = " + disableState.ToString() + "\r\n";
            //clock Source ?
            strClockSource = " Clock Source = " + GetClockSource();
            return strPoweredDown + strInverted + strDriveStrength + strDisableState + strClockSource;
        }

        /// <summary>
        /// Maps 0 to 3 onto two-bit binary text with a line break; for example, 2 gives "b10\r\n",
        /// and any other value gives an empty string.
        /// </summary>
        private string GetClockSource()
        {
            string strClockSource = "";
            switch(clockSource)
            {
                case 0:
                    strClockSource += "b00\r\n";
                    break;
                case 1:
                    strClockSource += "b01\r\n";
                    break;
                case 2:
                    strClockSource += "b10\r\n";
                    break;
                case 3:
                    strClockSource += "b11\r\n";
                    break;
            }
            return strClockSource;
        }

        /// <summary>
        /// Same mapping as the clock source; for example, the default 3 gives "b11\r\n".
        /// </summary>
        private string GetDriveStrength()
        {
            string strDriveStrength = "";
            switch (driveStrength)
            {
                case 0:
                    strDriveStrength += "b00\r\n";
                    break;
                case 1:
                    strDriveStrength += "b01\r\n";
                    break;
                case 2:
                    strDriveStrength += "b10\r\n";
                    break;
                case 3:
                    strDriveStrength += "b11\r\n";
                    break;
            }
            return strDriveStrength;
        }
    }
}
