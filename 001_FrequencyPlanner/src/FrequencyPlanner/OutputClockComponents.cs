using System;
using System.Linq;
using FrequencyPlanner;

namespace FrequencyPlanner
{
    /// <summary>
    /// This class aggregates a bunch of components that collectively define the behavior of an output of the clock.
    /// This is the class that gets reported in the UI and in the file.  However this class does not have error tracking 
    /// capabilities since some of the stored components are not used in the calculation of the error.  Once the frequency  
    /// is represented with this class it should no longer be used for any calculations.
    /// </summary>
    public class OutputClockComponents
    {
        /// <summary>
        /// Values are explicit and NoClk is the default state; every formatter below checks for
        /// NoClk first and prints only an "off" line for it.
        /// </summary>
        public enum ODInputModeType
        { FDBK = 0, CLKIN = 1, FDBKdivP0 = 2, CLKINdivP0 = 3, XO = 4, ID0 = 5, IDn = 6, NoClk = 7 };

        /// <summary>
        /// This value gives the post-dividers default state and input source of the clock.  It is one of the following:
        /// XO, CLKIN, FDBK, ID0, IDn- these values indicate that the clock doesn't pass through any post-dividers.
        /// The other values indicate that the clock passes through a divide by 2, 3, or 4, and are the others in this list.
        /// In the state machine for the cycle list, these values get changed as the decision is made on whether the clock 
        /// should pass through any post-dividers.
        /// </summary>
        public ODInputModeType odInputMode;
        /// <summary>
        /// The value of the ratio of the ratio given the Fdiv is not divided.  The Fdiv divider is fixed at 1 when it
        /// used in conjunction with the ID divider.
        /// </summary>
        public RationalFraction ratioWithFin;

        /// <summary>The frequency of the clock</summary>
        public RationalFraction freqFrac;

        /// <summary>An OD divider that is in the clock.  If the Fdiv divider is active this value will be one. the value is one 
        /// in the XO state. If the OD divider is bypassed this value will be one.
        /// </summary>
        public byte dividerOD;
        /// <summary>This value is 1 unless the clock has the ID divider activated.  The value given is the actual value 
        /// of the divider, not the register setting.
        /// </summary>
        public RationalFraction dividerID;

        /// <summary>The value in parts per million of how far off the clock is from the desired output fequency.</summary>
        public decimal errorPPM;

        /// <summary>A value that allows the device controls class to determine if the ID divider should be manipulated</summary>
        public bool isIDPoweredOn;

        /// <summary>Default constructor</summary>
        public OutputClockComponents()
        {
            // A new instance describes a disabled output: NoClk, and an OD of 1 so the divider has
            // no effect. The fractions start as zero rather than null, so Clone and the formatters
            // can dereference every fraction.
            this.odInputMode = ODInputModeType.NoClk;
            this.dividerOD = 1;
            this.ratioWithFin = new RationalFraction(0);
            // dividerID stays 0 here; only the constructors that take an ID replace it and set
            // isIDPoweredOn.
            this.dividerID = new RationalFraction(0);
            this.freqFrac = new RationalFraction(0);
            this.isIDPoweredOn = false;
        }

        /// <summary>
        /// Used when the ID divider is not activated
        /// </summary>
        /// <param name="outputFreq">The frequency of the clock</param>
        /// <param name="ODmode">One of the input values to the OD divider.  (I.e. XO, CLKIN, FDBK, FDBKdivPO,or CLKINdivPO) </param>
        public OutputClockComponents(RationalFraction outputFreq, ODInputModeType ODmode)
            : this()
        {
            // The chained default constructor has already run, so every field not set here keeps
            // its disabled-output value.
            this.odInputMode = ODmode;
            this.freqFrac = outputFreq;
        }

        /// <summary>
        /// Used when the ID divider is activated.  The OD input mode is thus either ID0 or IDn.
        /// </summary>
        /// <param name="outputFreq">The frequency of the clock</param>
        /// <param name="ODmode">The OD input mode</param>
        /// <param name="ID">The ID divider as it appears in the final configuration of the clock.</param>
        public OutputClockComponents(RationalFraction outputFreq, ODInputModeType ODmode, RationalFraction ID)
            : this(outputFreq, ODmode)
        {
            this.dividerID = ID;
            // isIDPoweredOn is set whenever an ID is passed, whatever ODmode is given.
            this.isIDPoweredOn = true;
        }

       /// <summary>
       /// Used for when the clock can be in the XO, CLKIN or FDBK mode, such as in the power calculation for the cycle list
       /// </summary>
       /// <param name="outputFreq">The frequency of the clock</param>
       /// <param name="ODmode">One of the input values to the OD divider.  (I.e. XO, CLKIN, FDBK)</param>
       /// <param name="OD">The value that the OD divider is set to.</param>
        public OutputClockComponents(RationalFraction outputFreq, ODInputModeType ODmode, byte OD)
            : this(outputFreq, ODmode)
        {
            // With this overload the ID divider stays at 0 and isIDPoweredOn stays false.
            this.dividerOD = OD;
        }

        /// <summary>
        /// Used when both the OD divider and the ID divider are set.
        /// </summary>
        /// <param name="outputFreq">The frequency of the clock</param>
        /// <param name="ODmode">The OD input mode</param>
        /// <param name="OD">The value that the OD divider is set to.</param>
        /// <param name="ID">The ID divider as it appears in the final configuration of the clock.</param>
        public OutputClockComponents(RationalFraction outputFreq, ODInputModeType ODmode, byte OD, RationalFraction ID)
            : this(outputFreq, ODmode)
        {
            this.dividerOD = OD;
            this.dividerID = ID;
            this.isIDPoweredOn = true;
        }

        /// <summary>Use when you want to copy the input from one value to the next.  This copies the instance to a new one. and
        /// returns it.</summary>
        /// <returns>A new copy of the class that you can safely modify without harming the original</returns>
        public Object Clone()
        {
            // Each RationalFraction goes through its own Clone rather than sharing the reference.
            // The byte, decimal, bool and enum fields are value types and are copied by
            // assignment.
            OutputClockComponents clocky = new OutputClockComponents();
            clocky.dividerID = (RationalFraction)this.dividerID.Clone();
            clocky.dividerOD = this.dividerOD;
            clocky.errorPPM = this.errorPPM;
            clocky.freqFrac = (RationalFraction)this.freqFrac.Clone();
            clocky.isIDPoweredOn = this.isIDPoweredOn;
            clocky.odInputMode = this.odInputMode;
            clocky.ratioWithFin = (RationalFraction)this.ratioWithFin.Clone();
            return clocky;
        }

        /// <summary>Used when you want to display the configuration of the clock in a gui control or on the console</summary>
        /// <returns>The string to return</returns>
        public override string ToString()
        {
            string clockinfo = "";
            if (this.odInputMode == ODInputModeType.NoClk)
            {
                clockinfo = " No clock is enable\r\n";
            }
            else
            {
                clockinfo = " OD Input: " + this.odInputMode.ToString() + "\r\n";
                // freqFrac is in hertz. Dividing by 1,000,000 and formatting with nine decimals
                // gives MHz to the millihertz, e.g. 156250000 becomes "156.250000000". Formatting
                // follows the current culture.
                clockinfo += " Output Frequency (MHz) = " + (this.freqFrac.ConvertToDouble() / 1000000).ToString("f9") + "\r\n";
                clockinfo += " Clock Multiplication Ratio = " + this.ratioWithFin.ToString() + "  (" + this.ratioWithFin.ConvertToDouble().ToString("f4") + ")\r\n";
                // The ID line appears only in IDn mode; ID0 prints no ID line even though the ID
                // constructors set isIDPoweredOn.
                if (this.odInputMode == ODInputModeType.IDn) clockinfo += " ID = " + this.dividerID.ToString() + "  (" + this.dividerID.ConvertToDouble().ToString("f4") + ")\r\n";
                clockinfo += " OD = " + this.dividerOD.ToString() + "\r\n";
            }
            return clockinfo;
        }

        /// <summary>
        /// For Si5338 and Si5340, information on a frequency output (does not include the FBDIV value, and 
        /// instead has the M value with the IDn portion).
        /// </summary>
        /// <returns>A string ready to be printed to the customer</returns>
        public string ToCustomerString()
        {
            string clockinfo = "";
            if (this.odInputMode == ODInputModeType.NoClk)
            {
                clockinfo = " No clock is enabled\r\n";
            }
            else
            {
                clockinfo = " Output Frequency (MHz) = " + (this.freqFrac.ConvertToDouble() / 1000000).ToString("f9") + "\r\n";
                // This uses the same layout as ToString, with the divider names MultiSynth and R,
                // and without the OD input mode or ratio lines.
                if (this.odInputMode == ODInputModeType.IDn) clockinfo += " MultiSynth = " + this.dividerID.ToString() + "  (" + this.dividerID.ConvertToDouble().ToString("f4") + ")\r\n";
                clockinfo += " R = " + this.dividerOD.ToString() + "\r\n";
            }
            return clockinfo;        
        }

        /// <summary>
        /// Gives a summary of the output.
        /// </summary>
        /// <returns>A summary of the clock output as a string.</returns>
        public string ToCustomerStringSi5335()
        {
            string clockinfo = "";
            if (this.odInputMode == ODInputModeType.NoClk)
            {
                clockinfo = " No clock is enabled\r\n";
            }
            else
            {
                clockinfo = " Output Frequency (MHz) = " + (this.freqFrac.ConvertToDouble() / 1000000).ToString("f9") + "\r\n";
                if (this.odInputMode == ODInputModeType.IDn)
                {
                    // Si5335 reports one combined divider, ID times OD; e.g. an ID of 21/2 with an
                    // OD of 4 gives 42. Outside IDn mode only the frequency line is printed.
                    RationalFraction temp = this.dividerID * new RationalFraction(this.dividerOD);
                    clockinfo += " Output Divider = " + temp.ToString() + "  (" + temp.ConvertToDouble().ToString("f4") + ")\r\n";
                }
            }
            return clockinfo;
        }

        /// <summary>
        /// Reports the output in terms of the divider values and frequency, in a way that a customer would see it
        /// on the device data sheet.  Does not show the CLKx configuration.
        /// </summary>
        /// <returns>A summary of the clock output as a string.</returns>
        public string ToCustomerStringSi5356()
        {
            string clockinfo = "";
            if (this.odInputMode == ODInputModeType.NoClk)
            {
                clockinfo = " No clock is enabled\r\n";
            }
            else
            {
                clockinfo = " Output Frequency (MHz) = " + (this.freqFrac.ConvertToDouble() / 1000000).ToString("f9") + "\r\n";
                // R comes before MultiSynth here, the reverse of ToCustomerString.
                clockinfo += " R = " + this.dividerOD.ToString() + "\r\n";
                if (this.odInputMode == ODInputModeType.IDn) clockinfo += " MultiSynth = " + this.dividerID.ToString() + "  (" + this.dividerID.ConvertToDouble().ToString("f4") + ")\r\n";
            }
            return clockinfo;
        }

        /// <summary>
        /// Transforms the output into register settings in a format consumable by the program.
        /// </summary>
        /// <param name="commentFlag">Even though the register map file will become a string, this determines how
        /// the string gets parsed in the commenting references.</param>
        /// <returns>A string to write to a file</returns>
        public String ToRegMapFileString(String commentFlag = "#")
        {
            String clockinfo = "";
            if (this.odInputMode == ODInputModeType.NoClk)
            {
                // Neither the off line nor the final R line ends in a CR LF, so the caller
                // supplies the line break after this block. The Si5356 variant ends every line
                // with one.
                clockinfo = commentFlag + " Output is off";
            }
            else
            {
                // Invariant culture keeps the decimal point a '.' in the file whatever the machine
                // locale. commentFlag prefixes every line of the block.
                clockinfo = commentFlag + " Output Frequency (MHz) = " + (this.freqFrac.ConvertToDouble() / 1000000).ToString("f9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";
                // The mux selection is written as the enum member name, e.g. CLKINdivP0.
                clockinfo += commentFlag + " Mux Selection = " + this.odInputMode.ToString() + "\r\n";
                if (this.odInputMode == ODInputModeType.IDn) clockinfo += commentFlag + " MultiSynth = " + this.dividerID.ToString() + "  (" + this.dividerID.ConvertToDouble().ToString("f4", System.Globalization.CultureInfo.InvariantCulture) + ")\r\n";
                clockinfo += commentFlag + " R = " + this.dividerOD.ToString();
            }
            return clockinfo;
        }
        
        /// <summary>
        /// Transforms the output into register settings in a format consumable by the program.
        /// </summary>
        /// <param name="commentFlag">Even though the register map file will become a string, this determines how
        /// the string gets parsed in the commenting references.</param>
        /// <returns>A string to write to a file</returns>
        public String ToRegMapFileStringSi5356(String commentFlag = "#")
        {
            String clockinfo = "";
            if (this.odInputMode == ODInputModeType.NoClk)
            {
                clockinfo = commentFlag + " Output is off" + "\r\n";
            }
            else
            {
                // This variant formats with the current culture and ends every line, including the
                // off line, with a CR LF.
                clockinfo = commentFlag + " Output Frequency (MHz) = " + (this.freqFrac.ConvertToDouble() / 1000000).ToString("f9") + "\r\n";
                clockinfo += commentFlag + " R = " + this.dividerOD.ToString() + "\r\n";
                if (this.odInputMode == ODInputModeType.IDn) clockinfo += commentFlag + " MultiSynth = " + this.dividerID.ToString() + "  (" + this.dividerID.ConvertToDouble().ToString("f4") + ")\r\n";
            }
            return clockinfo;
        }
    }
}
