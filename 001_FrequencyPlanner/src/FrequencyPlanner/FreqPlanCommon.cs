using System;

namespace FrequencyPlanner {

	///
	///<summary>
	/// Definable values that are applicable to many parts.
	///</summary>
	public class Common {

		/// <summary>
		/// Maximum VCO frequency, device specific.
		/// </summary>
		public static long MAXIMUM_FVCO_HZ = 2840000000;

		/// <summary>
		/// Some parts have different VCO ranges, device specific.
		/// </summary>
		public static long MINIMUM_FVCO_HZ = 2200000000;

		public static readonly int[] ODs = new int[] { 32, 16, 8, 4, 2, 1 };
		/// <summary>
		/// This must match the 0 to 3 channel checks in FreqPlanComponents and the four objects its
		/// constructor creates.
		/// </summary>
		public const Byte MAX_OUTPUT_CLKS = 4;
		public const Int32 MINIMUM_INTDIV = 4;
		public const Int32 MAXIMUM_INTDIV = 1024;
		public const long MAXIMUM_PFD_INPUT = 40000000;
	}

	///
	///<summary>
	/// Components of the frequency plan for a PLL.
	///</summary>
   public class FreqPlanComponents
    {
		/// <summary>
		/// Both fvco sorters use this as their last tie breaker, lower value first.
		/// </summary>
		public Int32 order;
		public Byte dividerP0;
		public Byte dividerP1;
		public InputModeType inputModeClkin;
		public InputModeType inputModeFdbk;
		public MuxOutType muxOutRef;
		public MuxOutType muxOutFb;
		public RationalFraction dividerFBID;
		public RationalFraction finFrac;
		public RationalFraction fdbkFrac;
		public RationalFraction fvcoFrac;
		public RationalFraction pfdInFrac;
		public OutputClockComponents[] outClks;
		public Byte channelsUsedCount;
		public Boolean usePLL;
		/// <summary>
		/// DividerCountAndAbsFvcoTo2G5AscendingComparer sorts on this ascending, before order.
		/// </summary>
		public Int32 bestChannel;
		public Boolean isPLLPoweredOn;
		public Boolean useInternalFB;

		/// <summary>
		/// finFrac, fvcoFrac and pfdInFrac stay null here. Clone dereferences all three, and the
		/// reports dereference finFrac, plus fvcoFrac and pfdInFrac when usePLL is true, so set
		/// them before calling those.
		/// </summary>
		public FreqPlanComponents()
		{
			outClks = new OutputClockComponents[Common.MAX_OUTPUT_CLKS];
			outClks[0] = new OutputClockComponents();
			outClks[1] = new OutputClockComponents();
			outClks[2] = new OutputClockComponents();
			outClks[3] = new OutputClockComponents();
			this.dividerP0 = 1;
			this.dividerP1 = 1;
			this.usePLL = false;
			this.useInternalFB = true;
			this.channelsUsedCount = 0;
			this.bestChannel = 0;
			this.isPLLPoweredOn = false;
			this.fdbkFrac = new RationalFraction(0);
			this.dividerFBID = new RationalFraction(0);
		}

		public FreqPlanComponents(Int64 inputFreqHz) : this()
		{
			this.finFrac = new RationalFraction(inputFreqHz);
		}

		public FreqPlanComponents(RationalFraction inputFreqHz) : this()
		{
			this.finFrac = inputFreqHz;
		}

		/// <summary>
		/// Here the PFD frequency is taken as given rather than derived from inputFreqHz and P0,
		/// and N follows as fvcoHz / pfdInput.
		/// </summary>
		public FreqPlanComponents(RationalFraction inputFreqHz, RationalFraction pfdInput, RationalFraction fvcoHz, Byte P0) : this(inputFreqHz)
		{
			this.dividerP0 = P0;
			this.SetPLL(pfdInput, fvcoHz);
		}

		/// <summary>
		/// Here the PFD is derived instead: pfd = fin / P0 and fvco = N x pfd. For a 25 MHz input,
		/// P0 = 1 and N = 100, the VCO is 2.5 GHz.
		/// </summary>
		public FreqPlanComponents(RationalFraction inputFreqHz, RationalFraction dividerFBID, Byte P0) : this(inputFreqHz)
		{
			this.dividerP0 = P0;
			this.pfdInFrac = this.finFrac / new RationalFraction((Int64)this.dividerP0);
			this.dividerFBID = dividerFBID;
			this.fvcoFrac = this.dividerFBID * this.pfdInFrac;
			this.usePLL = true;
			this.isPLLPoweredOn = true;
			this.useInternalFB = true;
		}

		public void SetPLL(RationalFraction pfdInput, RationalFraction fvcoHz)
		{
			this.pfdInFrac = pfdInput;
			this.fvcoFrac = new RationalFraction(fvcoHz);
			// With the figures above, N = 2.5 GHz / 25 MHz = 100. N may also come out fractional.
			this.dividerFBID = this.fvcoFrac / this.pfdInFrac;
			this.usePLL = true;
			this.isPLLPoweredOn = true;
			this.useInternalFB = true;
		}

		public object Clone()
		{
			FreqPlanComponents clockParams = new FreqPlanComponents();
			clockParams.bestChannel = this.bestChannel;
			clockParams.channelsUsedCount = this.channelsUsedCount;
			clockParams.dividerFBID = (RationalFraction)this.dividerFBID.Clone();
			clockParams.dividerP0 = this.dividerP0;
			clockParams.dividerP1 = this.dividerP1;
			clockParams.fdbkFrac = (RationalFraction)this.fdbkFrac.Clone();
			clockParams.finFrac = (RationalFraction)this.finFrac.Clone();
			clockParams.fvcoFrac = (RationalFraction)this.fvcoFrac.Clone();
            clockParams.inputModeClkin = this.inputModeClkin;
            clockParams.inputModeFdbk = this.inputModeFdbk;
			clockParams.isPLLPoweredOn = this.isPLLPoweredOn;
			clockParams.muxOutFb = this.muxOutFb;
			clockParams.muxOutRef = this.muxOutRef;
			clockParams.order = this.order;
			// Each output clock is cloned too, so the clone's outputs can change without the plan's.
			clockParams.outClks = new OutputClockComponents[this.outClks.Length];
			for (int i = 0; i < this.outClks.Length; i++)
			{
				clockParams.outClks[i] = (OutputClockComponents)this.outClks[i].Clone();
			}
			clockParams.pfdInFrac = (RationalFraction)this.pfdInFrac.Clone();
			clockParams.useInternalFB = this.useInternalFB;
			clockParams.usePLL = this.usePLL;
			return clockParams;
		}

		///
		///<summary>
		/// Sorts by largest number of integer dividers first.
		///</summary>
		public static System.Collections.IComparer IntIDCounterDescending
		{
			get
			{
				return new IntIDCounterDescendingComparer();
			}
		}

		///
		///<summary>
		/// Counts output dividers only, not all dividers.
		///</summary>
		public Byte GetNumberOfIntegerDividers()
		{
			Byte count = 0;
			// Only the first channelsUsedCount channels are counted, and a count above 4 makes
			// GetOutputChannel throw.
			for (Byte i = 0; i < this.channelsUsedCount; i++)
			{
				if (this.GetOutputChannel(i).dividerID.IsWholeNumber())
				{
					count++;
				}
			}
			return count;
		}

		///
		///<summary>
		/// Counts output dividers plus feedback divider.
		///</summary>
		public Byte GetNumberOfIntegerDividersAll()
		{
			Byte count = 0;
			for (Byte i = 0; i < this.channelsUsedCount; i++)
			{
				if (this.GetOutputChannel(i).dividerID.IsWholeNumber())
				{
					count++;
				}
			}
			// For example, two integer output dividers plus an integer N give 3.
			if (dividerFBID.IsWholeNumber())
			{
				 count++;
			}
			return count;
		}

		///
		///<summary>
		/// Sorts output frequencies ascending, with all integer dividers first. The first condition does not produce the least phase noise, 
		/// but it does have the least maximum jitter, so it is a good choice to design clocks with similar jitter. The second condition
		/// selects frequencies that will have the least spurs in the outputs, also useful to design clocks with similar jitter between
		/// output and well as a useful design condition.
		///</summary>
		public static System.Collections.IComparer DividerCountAndAbsFvcoTo2G5AscendingSorter
		{
			get
			{
				return new DividerCountAndAbsFvcoTo2G5AscendingComparer();
			}
		}

		///
		///<summary>
		/// For use by sorting a collection of plans according to minimum jitter and spurs. This uses the Absolute Deltas
		/// between the input frequencies and 2.5GHz, and then sorts them ascending from smallest to largest.
		///</summary>
		public static System.Collections.IComparer AbsFvcoTo2G5AscendingSorter
		{
			get
			{
				return new SortAbsFvcoTo2G5AscendingComparer();
			}
		}

		private class IntIDCounterDescendingComparer : System.Collections.IComparer
		{
			/// <summary>
			/// Compares and sorts by integer dividers per plan only, assumes one plan per vco.
			/// </summary>
			public Int32 Compare(Object first, Object second)
			{
				FreqPlanComponents a = (FreqPlanComponents)first;
				FreqPlanComponents b = (FreqPlanComponents)second;
				Byte firstIntDividers;
				Byte secondIntDividers;
				firstIntDividers = a.GetNumberOfIntegerDividers();
				secondIntDividers = b.GetNumberOfIntegerDividers();

				// More integer dividers sort first. Equal counts return 0, with no further key.
				if (firstIntDividers < secondIntDividers)
				{
					// Swap because it is not descending otherwise. If left as is, it is ascending.
					return 1;
				}
				else if (firstIntDividers == secondIntDividers)
				{
					return 0;
				}

				return -1;
			}
		}

		private class DividerCountAndAbsFvcoTo2G5AscendingComparer : System.Collections.IComparer
		{
			/// <summary>
			/// Compares and sorts by integer dividers first and then the frequency plans closest to 2.5GHz plan, assumes one plan per vco.
			/// </summary>
			public Int32 Compare(Object first, Object second)
			{
				FreqPlanComponents a = (FreqPlanComponents)first;
				FreqPlanComponents b = (FreqPlanComponents)second;
				Int64 firstFvco;
				Int64 secondFvco;
				// This is the distance from 2.5 GHz in whole Hz, and the cast truncates. So 2.49
				// GHz and 2.51 GHz tie at 10 MHz, and distances of 0.4 Hz and 0.9 Hz tie at zero.
				firstFvco = (Int64)Math.Abs(2.5e9 - a.fvcoFrac.ConvertToDouble());
				secondFvco = (Int64)Math.Abs(2.5e9 - b.fvcoFrac.ConvertToDouble());
				Byte firstIntDividers;
				Byte secondIntDividers;
				firstIntDividers = a.GetNumberOfIntegerDividersAll();
				secondIntDividers = b.GetNumberOfIntegerDividersAll();

				// Keys in order: more integer dividers (including N) first, then closer to 2.5
				// GHz, then lower bestChannel, then lower order.
				if (firstIntDividers < secondIntDividers)
				{
					// Swap because it is not descending otherwise. If left as is, it is ascending.
					return 1;
				}
				else if (firstIntDividers > secondIntDividers)
				{
					return -1;
				}
				else
				{
					// Equal, sort by closest to 2.5GHz
					if (firstFvco < secondFvco)
					{
						return -1;
					}
					else if (firstFvco > secondFvco)
					{
						return 1;
					}
					else
					{
						// It is questionable from a sorting order as to whether this matters, they are equal in value, but bestChannel
						// distinguishes as to whether it is in a higher range for minimum jitter/spurs. Now, it is here for sorting so as
						// to not mix the order in which the original sets were created.
						if (a.bestChannel > b.bestChannel)
						{
							return 1;
						}
						else if (a.bestChannel < b.bestChannel)
						{
							return -1;
						}
						else
						{
							// Low to High
							if (a.order < b.order)
							{
								return -1;
							}
							else if (a.order > b.order)
							{
								return 1;
							}
						}
						return 0;
					}
				}
			}
		}

		private class SortAbsFvcoTo2G5AscendingComparer : System.Collections.IComparer
		{
			/// <summary>
			/// Compares the frequency plans closest to 2.5GHz plan first, assumes one plan per vco.
            /// This sorts by minimum jitter and spurs. This does not account for numbers of integer
            /// dividers per plan.
			/// </summary>
			public Int32 Compare(Object first, Object second)
			{
				FreqPlanComponents a = (FreqPlanComponents)first;
				FreqPlanComponents b = (FreqPlanComponents)second;
                Int64 firstFvco;
                Int64 secondFvco;
                // This uses the same truncated distance as the other comparer, and integer divider
                // counts play no part here.
                firstFvco = (Int64)Math.Abs(2.5e9 - a.fvcoFrac.ConvertToDouble());
                secondFvco = (Int64)Math.Abs(2.5e9 - b.fvcoFrac.ConvertToDouble());

                // Closest to 2.5GHz
                if (firstFvco < secondFvco)
                {
                    return -1;
                }
                else if (firstFvco == secondFvco)
                {
                    // Low to High
                    if (a.order < b.order)
                    {
                        return -1;
                    }
                    else if (a.order > b.order)
                    {
                        return 1;
                    }
                    return 0;
                }
                return 1;
            }
		}

		/// <summary>
		/// Gets an output channel with the corresponding channel number (some common 0 to 3).
		/// </summary>
		/// <param name="channel">Integer value for the output channel to access.</param>
		/// <returns>The channels necessary data.</returns>
		public OutputClockComponents GetOutputChannel(Byte channel)
		{
			// A Byte cannot be negative, so only the upper bound needs checking. The returned
			// object is the one stored in the plan.
			if (channel > 3)
				throw new ArgumentOutOfRangeException("channel number", "The output clock channel can only be 0, 1, 2, or 3. attempted channel = " + channel.ToString());
			return this.outClks[channel];
		}

		public Boolean IsOutputChannelEnabled(Byte channel)
		{
			if (channel > 3)
				throw new ArgumentOutOfRangeException("channel number", "The output clock channel can only be 0, 1, 2, or 3. attempted channel = " + channel.ToString());
			// A channel counts as enabled unless its input mode is NoClk.
			return (this.outClks[channel].odInputMode != OutputClockComponents.ODInputModeType.NoClk);
		}

		/// <summary>
		/// Sets an output channel with the corresponding channel number (some common 0 to 3).
		/// </summary>
		/// <param name="channel">Integer value for the output channel to access.</param>
		/// <param name="outClk">The channels necessary data.</param>
		public void SetOutputChannel(Byte channel, OutputClockComponents outClk)
		{
			if (channel > 3)
				throw new ArgumentOutOfRangeException("channel number", "The output clock channel can only be 0, 1, 2, or 3. attempted channel = " + channel.ToString());
			// A null outClk is stored as given, and the report methods skip null entries.
			this.outClks[channel] = outClk;
		}

		/// <summary>
		/// Prints the FreqPlanComponents indented for a filestream. The indent and stream are to be handled outside this
		/// function. 
		/// </summary>
		/// <returns>A string containing the tab followed by what would be on a data line in a dataset, currently ends in \r\n.</returns>
		public override string ToString()
		{
			string temp = "";
			Byte i;
			// dividerP0 is printed under the label P1 and dividerP1 under P2. Numbers use the
			// current culture.
			temp = "Input Frequency (MHz) = " + (this.finFrac.ConvertToDouble() / 1e6).ToString("f9") + "\r\n" +
				"Input Type = " + this.inputModeClkin.ToString() + "\r\n" +
				"P1 = " + this.dividerP0.ToString() + "\r\n" + "Input Mux = " + this.muxOutRef.ToString() + "\r\n" +
				"FDBK Input Frequency (MHz) = " + (this.fdbkFrac.ConvertToDouble() / 1e6).ToString("f9") + "\r\n" +
				"FDBK Input Type = " + this.inputModeFdbk.ToString() + "\r\n" +
				"P2 = " + this.dividerP1.ToString() + "\r\n" + "FDBK Mux = " + this.muxOutFb.ToString() + "\r\n";
			if (this.usePLL)
			{
				temp += "PFD Input Frequency (MHz) = " + (this.pfdInFrac.ConvertToDouble() / 1e6).ToString("f9") + "\r\n" +
					"VCO Frequency (GHz) = " + (this.fvcoFrac.ConvertToDouble() / 1e9).ToString("f6") + "\r\n" +
					"N = " + this.dividerFBID.ToString() + "  (" + this.dividerFBID.ConvertToDouble().ToString("f4") + ")" + "\r\n";
				if (this.useInternalFB)
				{
					temp += "Internal feedback enabled" + "\r\n";
				}
				else
				{
					temp += "External feedback enabled" + "\r\n";
				}
				// For a 2.5 GHz VCO this prints 312.500000.
				temp += "Maximum Output Clock Frequency (MHz) = VCO / 8 = " + ((this.fvcoFrac.ConvertToDouble() / 8) / 1e6).ToString("f6") + "\r\n";
			}
			temp += "\r\n";
			// All four slots are walked regardless of channelsUsedCount, and only null ones are
			// skipped.
			for (i = 0; i < outClks.Length; i++)
			{
				if (this.outClks[i] != null)
				{
					temp += "Output Clock " + i.ToString() + "\r\n" + this.outClks[i].ToString() + "\r\n" + "\r\n";
				}
			}
			return temp;
		}

		public string ToCustomerString()
		{
			string temp = "";
			Byte i;
			temp = "RefClk Input Frequency (MHz) = " + (this.finFrac.ConvertToDouble() / 1e6).ToString("f9") + "\r\n" + "P1 = " + this.dividerP0.ToString() + "\r\n";
			// An input mode outside these four adds no type line.
			if (inputModeClkin == InputModeType.CMOS_SSTL_HSTL)
			{
				temp += "RefClk type: Single-ended" + "\r\n";
			}
			else if (inputModeClkin == InputModeType.LVDS_LVPECL_HCSL)
			{
				temp += "RefClk type: Differential" + "\r\n";
			}
			else if (inputModeClkin == InputModeType.Crystal)
			{
				temp += "RefClk type: Crystal" + "\r\n";
			}
			else if (inputModeClkin == InputModeType.OFF)
			{
				temp += "RefClk type: Off" + "\r\n";
			}
			temp += "FbClk Input Frequency (MHz) = " + (this.fdbkFrac.ConvertToDouble() / 1e6).ToString("f9") + "\r\n" +
				"P2 = " + this.dividerP1.ToString() + "\r\n";
			if (inputModeFdbk == InputModeType.CMOS_SSTL_HSTL)
			{
				temp += "FbClk type: Single-ended" + "\r\n";
			}
			else if (inputModeFdbk == InputModeType.LVDS_LVPECL_HCSL)
			{
				temp += "FbClk type: Differential" + "\r\n";
			}
			else if (inputModeFdbk == InputModeType.Crystal)
			{
				temp += "FbClk type: Crystal" + "\r\n";
			}
			else if (inputModeFdbk == InputModeType.OFF)
			{
				temp += "FbClk type: Off" + "\r\n";
			}
			if (this.usePLL)
			{
				temp += "VCO Frequency (GHz) = " + (this.fvcoFrac.ConvertToDouble() / 1e9).ToString("f6") + "\r\n" +
					"PFD Input Frequency (MHz) = " + (this.pfdInFrac.ConvertToDouble() / 1e6).ToString("f9") + "\r\n" +
					"N = " + this.dividerFBID.ToString() + "  (" + this.dividerFBID.ConvertToDouble().ToString("f4") + ")" + "\r\n";
			}
			temp += "\r\n";
			for (i = 0; i < outClks.Length; i++)
			{
				if (this.outClks[i] != null)
				{
					temp += "Output Clock " + i.ToString() + "\r\n" + this.outClks[i].ToCustomerString() + "\r\n";
				}
			}
			return temp;
		}

		public string ToCustomerStringSi5335()
		{
			string temp = "";
			Byte i;
			temp = "Input Frequency (MHz) = " + (this.finFrac.ConvertToDouble() / 1e6).ToString("f9") + "\r\n";
			// OFF has no branch here, so an input that is off prints no type line.
			if (inputModeClkin == InputModeType.CMOS_SSTL_HSTL)
			{
				temp += "Input type: Single-ended" + "\r\n";
			}
			else if (inputModeClkin == InputModeType.LVDS_LVPECL_HCSL)
			{
				temp += "Input type: Differential" + "\r\n";
			}
			else if (inputModeClkin == InputModeType.Crystal)
			{
				temp += "Input type: Crystal" + "\r\n";
			}
			if (this.usePLL)
			{
				// The reported divider is N / P0, so N = 200 with P0 = 2 gives 100.
				RationalFraction feedbackDivider = this.dividerFBID / new RationalFraction((Int64)this.dividerP0);
				temp += "VCO Frequency (GHz) = " + (this.fvcoFrac.ConvertToDouble() / 1e9).ToString("f6") + "\r\n" +
					"PFD Input Frequency (MHz) = " + (this.pfdInFrac.ConvertToDouble() / 1e6).ToString("f9") + "\r\n" +
					"FeedBack Divider = " + feedbackDivider.ToString() + "  (" + feedbackDivider.ConvertToDouble().ToString("f4") + ")" + "\r\n";
			}
			temp += "\r\n";
			for (i = 0; i < outClks.Length; i++)
			{
				if (this.outClks[i] != null)
				{
					temp += "Output Clock " + i.ToString() + "\r\n" + this.outClks[i].ToCustomerStringSi5335() + "\r\n";
				}
			}
			return temp;
		}

		public string ToCustomerStringSi5356()
		{
			string temp = "";
			Byte i;
			Byte outputNumber = 0;
			// A single-ended feedback input is reported as the input, with dividerP1 shown as
			// CLKIN_DIV. Otherwise finFrac is shown.
			if (inputModeFdbk == InputModeType.CMOS_SSTL_HSTL)
			{
				temp = "Input Frequency (MHz) = " + (this.fdbkFrac.ConvertToDouble() / 1e6).ToString("f9") + "\r\n" +
					   "CLKIN_DIV = " + this.dividerP1.ToString() + "\r\n";
			}
			else
			{
				temp = "Input Frequency (MHz) = " + (this.finFrac.ConvertToDouble() / 1e6).ToString("f9") + "\r\n";
			}
			if (this.usePLL)
			{
				temp += "N Multisynth = " + this.dividerFBID.ToString() + "  (" + this.dividerFBID.ConvertToDouble().ToString("f4") + ")" + "\r\n" +
					"VCO Frequency (GHz) = " + (this.fvcoFrac.ConvertToDouble() / 1e9).ToString("f6") + "\r\n";
			}
			temp += "\r\n";
			for (i = 0; i < outClks.Length; i++)
			{
				if (this.outClks[i] != null)
				{
					// Each channel maps to an output pair, so channel 1 prints as Output Clocks
					// 2/3.
					outputNumber = (Byte)(i * 2);
					temp += "Output Clocks " + outputNumber.ToString() + "/" + (outputNumber + 1).ToString() + "\r\n" + this.outClks[i].ToCustomerStringSi5356() + "\r\n";
				}
			}
			return temp;
		}

		/// <summary>
		/// Prints the FreqPlanComponents suitable to be adding to a runtime register map file. 
		/// </summary>
		/// <param name="commentFlag">The type of character to use to mark the text as a comment.</param>
		/// <returns>String to copy and paste into a commented register map *.txt file that might run on the MCUInterface (Flex-Clock aka PreciClock).</returns>
		public string ToRegMapFileString(string commentFlag = "#")
		{
			string temp = "";
			Byte i;
			// The invariant culture keeps '.' as the decimal point in the file. Unlike
			// FreqPhaseAdjust, no space follows commentFlag here.
			temp = commentFlag + "Input Frequency (MHz) = " + (this.finFrac.ConvertToDouble() / 1e6).ToString("f9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n" +
				commentFlag + "Input Type = " + this.inputModeClkin.ToString() + "\r\n" +
				commentFlag + "P1 = " + this.dividerP0.ToString() + "\r\n" + commentFlag + "Input Mux = " + this.muxOutRef.ToString() + "\r\n" +
				commentFlag + "FDBK Input Frequency (MHz) = " + (this.fdbkFrac.ConvertToDouble() / 1e6).ToString("f9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n" +
				commentFlag + "FDBK Input Type = " + this.inputModeFdbk.ToString() + "\r\n" +
				commentFlag + "P2 = " + this.dividerP1.ToString() + "\r\n" + commentFlag + "FDBK Mux = " + this.muxOutFb.ToString() + "\r\n";
			if (this.usePLL)
			{
				temp += commentFlag + "PFD Input Frequency (MHz) = " + (this.pfdInFrac.ConvertToDouble() / 1e6).ToString("f9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n" +
					commentFlag + "VCO Frequency (GHz) = " + (this.fvcoFrac.ConvertToDouble() / 1e9).ToString("f6", System.Globalization.CultureInfo.InvariantCulture) + "\r\n" +
					commentFlag + "N = " + this.dividerFBID.ToString() + "  (" + this.dividerFBID.ConvertToDouble().ToString("f4", System.Globalization.CultureInfo.InvariantCulture) + ")" + "\r\n";
				if (this.useInternalFB)
				{
					temp += commentFlag + "Internal feedback enabled" + "\r\n";
				}
				else
				{
					temp += commentFlag + "External feedback enabled" + "\r\n";
				}
			}
			else
			{
				// Without the PLL the VCO line is still written, as zero, so the field is always
				// present.
				temp += commentFlag + "VCO Frequency (GHz) = 0.000" + "\r\n";
			}
			for (i = 0; i < outClks.Length; i++)
			{
				if (this.outClks[i] != null)
				{
					temp += commentFlag + "Output Clock " + i.ToString() + "\r\n" + this.outClks[i].ToRegMapFileString(commentFlag) + "\r\n";
				}
			}
			return temp;
		}
	}
}
