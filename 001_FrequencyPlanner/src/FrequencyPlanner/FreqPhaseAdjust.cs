using System.Globalization;

namespace FrequencyPlanner
{
    /// <summary>
    /// The settings required to enable and use the frequency and phase adjust features of Flex-Clock.
    /// </summary>
    public class FreqPhaseAdjust
    {
        /// <summary>
        /// The size of the frequency increment and decrement, the size of a single step. The adjust
        /// will be something between zero and 32 steps.
        /// </summary>
        public double freqStepSize_Hz;

        /// <summary>
        /// When true the corresponding control bit for the feature is on (set to one).
        /// </summary>
        public bool isFreqAdjustOn;

        /// <summary>
        /// The initial offset when adjusting the phase of the Multisynths. Towards the start or end of the range this result in a
        /// partial phase adjust due to the phase offset range capability of Flex-Clock.
        /// </summary>
        public double initialPhaseOffset_ns;

        /// <summary>
        /// The size of the phase increment and decrement, the size of a single step. The adjust
        /// will be something between zero and 32 steps.
        /// </summary>
        public double phaseStepSize_ns;
        public RationalFraction fvcoHz;

        /// <summary>
        /// When true the multisynch phase and frequency increments and decrements both functions are available, otherwise
        /// the feature is off. At least one of the two phase (phase_offset or phase_offset_rev) and
        /// one of the two frequency (freqinc or freqdec) features much be on for the system to function as described.
        /// </summary>
        public bool isMSEnabled;

        /// <summary>
        /// The phase_offset_rev control bit is either on (true) or off (false).
        /// </summary>
        public bool usePhasePinCtrl;
        public RationalFraction foutHz;
        public RationalFraction multsynth;

        /// <summary>
        /// The freqinc_rev control bit for a device is either on or off.
        /// </summary>
        public bool useFreqAdjustPin;

        /// <summary>
        /// Only the flags are set here. The step sizes and offset start at zero, and the
        /// RationalFraction fields stay null until assigned.
        /// </summary>
        public FreqPhaseAdjust()
        {
            this.isMSEnabled = false;
            this.isFreqAdjustOn = false;
            this.usePhasePinCtrl = false;
            this.useFreqAdjustPin = false;
        }

        public override string ToString()
        {
            // The phase lines appear only when isMSEnabled is true, and isFreqAdjustOn is reported
            // only in that case. Numbers use the current culture, so the decimal separator can
            // vary between machines.
            if (this.isMSEnabled)
            {
                string temp = " Initial phase offset (ns) = " + this.initialPhaseOffset_ns.ToString("f3") + "\r\n Phase step size (ns) = " + this.phaseStepSize_ns.ToString("f3") + "\r\n";
                if (this.isFreqAdjustOn)
                {
                    // The step is stored in Hz and reported in kHz, so 1500 Hz shows as 1.500.
                    temp += " Frequency adjust step size (kHz) = " + (this.freqStepSize_Hz / 1000.0).ToString("f3") + "\r\n";
                }
                else
                {
                    temp += " Frequency adjust is off\r\n";
                }
                return temp;
            }
            
            return " Frequency and phase increment and decrement is off\r\n";
        }

        /// <summary>
        /// The phase and frequency increment and decrement bits as comments in a register map file. Optionally included
        /// if the calculations recommend including these features.
        /// </summary>
        /// <param name="commentFlag">The type of character to use to mark the text as a comment.</param>
        /// <returns>A string to print to an *.txt file readable by the MCUInterface (Flex-Clock aka Preciclock)
        /// SetupRegisterMap() function.</returns>
        public string ToRegMapFileString(string commentFlag = "#")
        {
            // This gives the same content as ToString, but each line starts with commentFlag and a
            // space. The invariant culture keeps '.' as the decimal point, so the text is the same
            // on any locale.
            if (this.isMSEnabled)
            {
                string temp;
                temp = commentFlag + " Initial phase offset (ns) = " + initialPhaseOffset_ns.ToString("f3", CultureInfo.InvariantCulture) + "\r\n" +
                       commentFlag + " Phase step size (ns) = " + phaseStepSize_ns.ToString("f3", CultureInfo.InvariantCulture) + "\r\n";
                if (this.isFreqAdjustOn)
                {
                    temp += commentFlag + " Frequency adjust step size (kHz) = " + (freqStepSize_Hz / 1000.0).ToString("f3", CultureInfo.InvariantCulture) + "\r\n";
                }
                else
                {
                    temp += commentFlag + " Frequency adjust is off\r\n";
                }
                return temp;
            }
            return commentFlag + " Frequency and phase increment and decrement is off\r\n";
        }
    }
}
