using FlexClock;

namespace FrequencyPlanner
{
    /// <summary>
    /// This class holds the primary spread spectrum characteristics and data. 
    /// </summary>
    public class SSComponents
    {
        /// <name>isSSOn</name>
        /// <summary>
        /// This flag is true if the clock is using Spread Spectrum. It is false if 
        /// spread spectrum is off.
        /// </summary>
        public bool isSSOn;

        /// <name>direction</name>
        /// <summary>
        /// This field holds the spread spectrum direction that should be employed.
        /// </summary>
        public FlexClk.SpreadDirection direction;

        /// <name>modulationRateHz</name>
        /// <summary>
        /// This field holds the modulation rate in hertz.
        /// </summary>
        public double modulationRateHz;

        /// <name>spreadRate</name>
        /// <summary>
        /// This field holds the spread rate in fractional format, e.g. 0.005 represents +/-0.5%
        /// </summary>
        public double spreadRate;

        /// <name>multisynthFreqHz</name>
        /// <summary>
        /// This field holds the calculated multisynth frequency in Hz. 
        /// </summary>
        public RationalFraction multisynthFreqHz;

        /// <name>this.outputFreqHz</name>
        /// <summary>
        /// This field holds the requested output frequency in Hz.
        /// </summary>
        public RationalFraction outputFreqHz;       

        /// <name>numClocks</name>
        /// <summary>
        /// This field holds the number of clocks that will be impacted by the spread spectrum. This number
        /// impacts the necessary multisynth frequency. 
        /// </summary>
        public byte numClocks;

        /// <name>multisynth</name>
        /// <summary>
        /// This field holds the actual multisynth divider that is being used to create the multisynth
        /// frequency.
        /// </summary>
        public RationalFraction multisynth;

        /// <name>useNVM</name>
        /// <summary>
        /// This flag is true if the multisynth frequency needs to be adjusted for writing to NVM as opposed to 
        /// RAM. The multisynth output frequency limits are different. 
        /// </summary>
        public bool useNVM;

        /// Constructor: SSComponents()
        /// <summary>
        /// Creates an instance of the SSComponents class. Sets flags to default values.
        /// </summary>
        public SSComponents()
        {
            // Defaults are spread off, a 31.5 kHz modulation rate, a 0.005 (+/-0.5%) spread, one
            // affected clock, and unit fractions for the divider and frequencies.
            useNVM = false;
            isSSOn = false;
            modulationRateHz = 31.5E3;
            spreadRate = 0.005;
            numClocks = 1;
            multisynth = new RationalFraction(1);
            multisynthFreqHz = new RationalFraction(1);
            outputFreqHz = new RationalFraction(1);
            direction = FlexClk.SpreadDirection.Off;
        }

        /// Method: ToString()
        /// <summary>
        /// Overrides the default implementation. 
        /// </summary>
        /// <returns>The string</returns>
        public override string ToString()
        {
            // This uses the current culture, so the decimal separator can be a comma.
            // ToRegMapFileString is the culture-independent form.
            if (this.isSSOn)
            {
                return " Spread rate (%) = " + (this.spreadRate * 100).ToString("f2") +
                        "\r\n Spread direction = " + this.direction.ToString() +
                        "\r\n Modulation rate (kHz) = " + (this.modulationRateHz / 1000).ToString("f3") + "\r\n";
            }
            else
            {
                return " Spread spectrum is off\r\n";
            }
        }

        /// Method: ToRegMapFileString(string commentFlag)
        /// <summary>
        /// This method returns the spread spectrum settings as a string, in a customized way that allows the 
        /// Si53xx Register Map Utility to open and use the file. This method fixes issues with comments
        /// and numerical types appearing differently on an English system versus a certain non-English 
        /// system. 
        /// </summary>
        /// <param name="commentFlag">The characters that preceed a comment</param>
        /// <returns>The string</returns>
        public string ToRegMapFileString(string commentFlag = "#")
        {
            // The invariant culture keeps '.' as the decimal separator on every system, e.g.
            // spreadRate 0.005 gives "0.50" and 31500 Hz gives "31.500".
            if (this.isSSOn)
            {
                return commentFlag + " Spread rate (%) = " + (this.spreadRate * 100).ToString("f2", System.Globalization.CultureInfo.InvariantCulture) + "\r\n" +
                       commentFlag + " Spread direction = " + this.direction.ToString() + "\r\n" +
                       commentFlag + " Modulation rate (kHz) = " + (this.modulationRateHz / 1000).ToString("f3", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";
            }
            else
            {
                // When off, only this single line is written; direction and rates are omitted.
                return commentFlag + " Spread spectrum is off\r\n";
            }
        }
    }
}
