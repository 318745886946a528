using System;

namespace FrequencyPlanner
{
    /// <summary>
    /// This class manages the truncation of a MultiSynth divider, if that has to be done. So, 
    /// if the divider can be exactly represented, this object will not do anything. 
    /// </summary>
    public class MultiSynthTruncation
    {
        /// <summary>
        /// The limits are 2^30-1, 2^20-1 and 2^16-1.
        /// </summary>
        public static UInt64 SI5338_MAX = 1073741823;
        public static UInt64 SI5350_MAX = 1048575;
        public static UInt64 SI5350_MAX_NVM = 65535;

        /// <summary>
        /// This is static and shared by every instance built with the one-argument constructor.
        /// The two-argument constructor keeps its own limit and leaves this one as it is.
        /// </summary>
        public static UInt64 FRACTION_MAX = MultiSynthTruncation.SI5338_MAX;

        public RationalFraction fraction;
        private UInt64 maximum;

        /// <method name="Constructor: MultiSynthTruncation(RationalFraction f)">
        /// <summary>
        /// Default constructor sets up all the multisynth objects so that they can handle the truncation, 
        /// if needed.
        /// </summary>
        /// <param name="f">Divider desired for a multisynth</param>
        public MultiSynthTruncation(RationalFraction f)
        {
            maximum = MultiSynthTruncation.FRACTION_MAX;
            fraction = f;
        }

        public MultiSynthTruncation(UInt64 useThisMaximum, RationalFraction f)
        {
            maximum = useThisMaximum;
            fraction = f;
        }

        /// <method name="IsTruncationNeeded()">
        /// <summary>
        /// Determines if any of the objects of class MultiSynthTruncation need truncation.
        /// If any of the numerator or denominator is too high, marks the object as 
        /// requiring truncation (TRUNCATION_REQUIRED). This method uses the following algorithm 
        /// to determine if truncation is needed. 
        /// SET _TRUNCATION_NEEDED flag to false
        /// IF the numerator (n) is larger than MAX THEN SET _TRUNCATION_NEEDED flag to true
        /// IF the denominator (d) is larger than MAX THEN SET _TRUNCATION_NEEDED flag to true
        /// RETURN _TRUNCATION_NEEDED flag
        /// </summary>
        /// <returns></returns>
        public Boolean IsTruncationNeeded()
        {
            UInt64 num = this.fraction.n;
            UInt64 den = this.fraction.d;

            // Only n and d are compared with the limit; the whole part w is not checked.
            if (num > this.maximum)
            {
                return true;
            }
            if (den > this.maximum)
            {
                return true;
            }
            return false;
        }

        /// <method name="Truncate()">
        /// <summary>
        /// This method truncates the numerator (n) and denominator (d) until they fit the 
        /// size constraints of their register fields. In this version, the numerator and 
        /// denominator are divided by 2 after they exceed the max values. The method uses the 
        /// following algorithm: 
        /// WHILE (n > MAX) OR (d > MAX)
        /// __n IS SHIFTED RIGHT BY ONE BIT
        /// __d IS SHIFTED RIGHT BY ONE BIT
        /// All the bits to the right of the LS bit location are lost during the right shift 
        /// operations. 
        /// </summary>
        /// <returns></returns>
        public RationalFraction Truncate()
        {
            UInt64 n = this.fraction.n;
            UInt64 d = this.fraction.d;
            
            // Halving both keeps roughly the same ratio. E.g. with limit 65535, n=100000 and
            // d=150000 halve twice to 25000/37500, still exactly 2/3; odd values lose their low
            // bit.
            while ((n > this.maximum) || (d > this.maximum))
            {
                n = n / 2;
                d = d / 2;
            }

            RationalFraction result = new RationalFraction();
            // The whole part is carried over unchanged.
            result.w = this.fraction.w;
            result.n = n;
            result.d = d;

            return result;
        }       
    }
}
