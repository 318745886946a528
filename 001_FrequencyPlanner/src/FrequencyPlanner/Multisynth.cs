namespace FrequencyPlanner
{
	#region Using directives
	#endregion

	/// <summary> 
	/// This class must be the class that models the programming of the Si533x so that the
	/// application code, in particular FreqPlanComponents is in control of the integer 
	/// algorithm.  All the drivers must reside within this class.
	/// </summary>
	public class Multisynth
	{ 
		#region Constants
		private const long TWO_17 = 0x3FFFF;
		private const long TWO_29 = 0x3FFFFFFF;

		#endregion

		#region Methods

		//register output is special: if the float is < 131072, then N11 = 0
		//N12 is enabled when and only when F13-19 != 0 and N11 = 0.
		//This function returns the float representation of the Reg.
		public static IDRegisters GetRegisterValues(RationalFraction number)
		{
			ulong w = number.w;
			ulong n = number.n;
			ulong d = number.d;

			// intreg = floor(128·v) − 512 for v = w + n/d. Example: 10 + 1/3 gives floor(1322.67)
			// − 512 = 810. Requires v ≥ 4, or the unsigned subtraction wraps.
			ulong intreg = (ulong)(System.Math.Floor(((w * d) + n) * 128d / d)) - (128 * 4);
			// Remainder of the same 128-scaled value: 31·128 = 3968, and 3968 mod 3 = 2. The math
			// runs in double, so it is exact only while (w·d+n)·128 stays within 2^53.
			ulong resreg = (ulong)System.Math.Floor(((w * d) + n) * 128d) % d;
			ulong nreg =  d;

			Multisynth.IDRegisters ret = new Multisynth.IDRegisters();
			ret.intreg = intreg;
			ret.resreg = resreg;
			ret.nreg = nreg;

			return ret;
		}

		public static RationalFraction GetFractionalValue(Multisynth.IDRegisters reg)
		{
			//All registers zero means no divider; avoid a zero denominator
			if(reg.intreg == 0 && reg.nreg == 0 && reg.resreg == 0)
			{
				return new RationalFraction(0L);
			}
			else
			{
				// Inverse of GetRegisterValues: (810 + 512 + 2/3) / 128 = 10 + 1/3.
				RationalFraction retn = ((new RationalFraction(reg.intreg + 512) + (new RationalFraction(reg.resreg) / new RationalFraction(reg.nreg))) / new RationalFraction(128L));
				return retn;
			}
		}

		/// <summary>
		/// Same formulas as GetRegisterValues, one field at a time; keep both in step.
		/// </summary>
		public static ulong ConvertToIntDivReg(RationalFraction f)
		{
			ulong w = f.w;
			ulong n = f.n;
			ulong d = f.d;
			return (ulong)(System.Math.Floor(((w * d) + n) * 128d / d)) - (128 * 4);
		}

		public static ulong ConvertToNumeratorReg(RationalFraction f)
		{
			ulong w = f.w;
			ulong n = f.n;
			ulong d = f.d;
			return (ulong)System.Math.Floor(((w * d) + n) * 128d) % d;
		}
		
		public static ulong ConvertToDenominatorReg(RationalFraction f)
		{
			return f.d;
		}

		#endregion

		/// <summary>
		/// This data structure encapsulates the concept of these three registers,
		/// so that the set/get IntDivRegVal1, NumRegVal1(, roundedFvcoHz) combos can be replaced by
		/// one get/set IDRegisters.
		/// </summary>
		public class IDRegisters
		{ 
			public ulong intreg;
			public ulong resreg;
			public ulong nreg;

			public override string ToString()
			{
				return "integer = " + intreg + " numerator = " + resreg + " denominator = " + nreg;
			}
		}
	}
}
