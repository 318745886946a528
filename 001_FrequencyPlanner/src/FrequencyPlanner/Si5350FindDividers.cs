using System;
using System.Collections;

namespace FrequencyPlanner
{

	/// <summary>
	/// Set the frequency plan for the Si5350 PLLs and Multisynths.
	/// </summary>
	public class Si5350FindDividers
	{
		/// <summary>
		/// These are the public constants used in FrequencyPlanner.exe.
		/// FVCO_MAX		- 900MHz
		/// FVCO_MIN		- 600MHz
		/// ID_MAX			- 2050
		/// ID_SHORT		- 12
		/// ID_MIN			- 8 (ID_MIN is actually 6, but this is an int search so the minimum is 8.)
		/// ID_REAL_MIN		- 6 (to be fired out the back of the device)
		/// ID_REAL_MIN_2	- 4 (alt multiplier instead of 6, but the min divisor you can use is 6)
		/// MS_DIV_MIN		- 6 (minimum divider for MS_DIV - CLK out pins 0-5)
		/// MS_DIV_MAX		- 254 (maximum divider for MS_DIV)
		/// PFD_MAX			- 40MHz (maximum frequency for the phase-frequency detector)
		/// ID_FOUT_MIN		- 320kHz (minimum output frequency from the PLLs)
		/// MSDIV_FOUT_MIN	- 2.3MHz (minimum output frequency from MS_DIV)
		/// </summary>
		public const long FVCO_MAX = 900000000L;
		public const long FVCO_MIN = 600000000L;
		public const int ID_MAX = 2050;
		public const int ID_SHORT = 12;
		public const int ID_MIN = 8;
		public const int ID_REAL_MIN = 6;
		public const int ID_REAL_MIN_2 = 4;
		public const int MS_DIV_MIN = 6;
		public const int MS_DIV_MAX = 254;
		public const long PFD_MAX = 40000000L;
		public const long ID_FOUT_MIN = 320000L;
		public const long MSDIV_FOUT_MIN = 2300000L;
		public const long MAX_FOUT_MULTIPLE = 112500000L;
		/// <summary>
		/// These are the variables that hold the 6 output frequencies as
		/// DesiredFoutClock[0], DesiredFoutClock[1], ..., DesiredFoutClock[5].
		/// </summary>
		private Si5350OutputClockList fouts;
		/// <summary>
		/// These are the variables that decide whether the PLLA and PLLB
		/// frequency plans (output of these Set classes' methods) are instantiated.
		/// </summary>
		private bool isPllASet = false;
		private bool isPllBSet = false;
		private bool use10MSOP = false;

		/// <summary>
		/// These are the variables that hold the best output channel number,
		/// which are local equivalents of planA.bestChannel and planB.bestChannel.
		/// </summary>
		private int bestChannelNumA = -1;
		private int bestChannelNumB = -1;

		public Si5350Blocks device;
		/// <summary>
		/// Used in FrequencyPlanner.exe to create a frequency plan with
		/// Si5351_FindDividers.
		/// </summary>
		private Si5350FindDividers()
		{
			device = new Si5350Blocks();
			device.planA = new Si5350FreqPlan();
			device.planA.profile = Si5350FreqPlan.PllProfile.PLLA;
			device.planB = new Si5350FreqPlan();
			device.planB.profile = Si5350FreqPlan.PllProfile.PLLB;
		}

		public Si5350FindDividers(bool useCrystal, RationalFraction fin, Si5350OutputClockList fouts, bool use10MSOP) :
			this() // Forces Si5351_FindDividers() to be called before the below lines
		{
			SetInputs(useCrystal, fin, new RationalFraction(0), fouts);
			this.use10MSOP = use10MSOP;
		}
		public Si5350FindDividers(bool useCrystal, RationalFraction fin, RationalFraction clkin, Si5350OutputClockList fouts, bool use10MSOP) :
			this()
		{
			SetInputs(useCrystal, fin, clkin, fouts);
			this.use10MSOP = use10MSOP;
		}
		/// <summary>
		/// This method doesn't really need to be a method since it's just a flag set.
		/// This for loop sets the flag for each output channel for autodetection of
		/// PLLA and PLLB by Si5351_FindDividers_v22s.
		/// </summary>
		public void Si5350SetEitherPLLLocation()
		{
			// Resets every channel, enabled or not, so the next GetAnswer call may place any of
			// them on either PLL.
			for (byte i = 0; i < fouts.Count; i++)
			{
				fouts.GetChannel(i).pllSource = Si5350OutputClock.PllLocation.Either;
			}
		}

		/// <summary>
		/// Sets both the PLLA and PLLB plans to use the crystal input.
		/// </summary>
		public void Si5350useXtal()
		{
			device.planA.useCrystal = true;
			device.planB.useCrystal = true;
		}

		/// <summary>
		/// This method starts the flow for setting the frequency plan in the Manual mode
		/// for the 10-VDDO chip. There are no CLK6 or CLK7 in the 10-VDDO.
		/// </summary>
		public void GetAnswerManualMode()
		{
			// Order matters here. The high-speed PLLs are found first, then CLK6/CLK7 either reuse
			// a set PLL or claim the one left free.
			device.useAutoMode = false;
			// The mode must be set before any search because the static helpers read it.
			USE_AUTO_MODE = false;
			FindPlansGT80MHz();
			CheckMSDIVChannels(6);
			CheckMSDIVChannels(7);
			// Leftovers are tried only against PLLA, and fractional dividers are allowed. Any that
			// fail stay Either and appear in neither plan.
			if (isPllASet && isPllBSet)
			{
				int countLeftover = 0;
				for (byte i = 0; i < fouts.Count; i++)
				{
					if ((fouts.GetChannel(i).pllSource == Si5350OutputClock.PllLocation.Either) && (fouts.GetChannel(i).isEnabled))
					{
						countLeftover++;
					}
				}
				if (countLeftover > 0)
				{
					//	The above if-statement checks if there are output frequencies to assign to PLLA since PLLA is the first one defined.
					Si5350OutputClock desFout;
					RationalFraction id;
					for (byte i = 0; i < fouts.Count; i++)
					{
						desFout = fouts.GetChannel(i);
						if ((desFout.pllSource == Si5350OutputClock.PllLocation.Either) && (desFout.isEnabled))
						{
							id = CalculateID(device.planA.fvco, desFout.fout, desFout.rDivider);

							if (IsDividerValid(false, id, i))	//	This keys off the autodetection mode, NOT the manual mode
							{
								fouts.GetChannel(i).pllSource = Si5350OutputClock.PllLocation.PLLA;
								desFout.pllSource = Si5350OutputClock.PllLocation.PLLA;
								desFout.divider = id;
								device.planA.clocks.AddChannel(desFout.fout, Si5350OutputClock.PllLocation.PLLA, id, desFout.rDivider, i);
							}
						}
					}
				}
			}
			else
			{
				//	If not, it'll set the best frequency from remaining freqs to PLLB.
				FindMostIntDivPlansForPllB(FindMostIntDivPlansForPllAorPllB());
			}
			//	This loop changes the CLK channel number back to the original order as the fout parameter presented to it.
			for (byte i = 0; i < device.planA.clocks.Count; i++)
			{
				device.planA.clocks.GetChannel(i).channelNumber = device.planA.clocks.GetChannel(i).originalLocation;
				// CLK6 and CLK7 are MS_DIV outputs, so they are never flagged as ID channels.
				if ((device.planA.clocks.GetChannel(i).channelNumber == 6) ||
					(device.planA.clocks.GetChannel(i).channelNumber == 7))
				{
					device.planA.clocks.GetChannel(i).isIDChannel = false;
				}
			}
			//	This loop changes the CLK channel number back to the original order as the fout parameter presented to it.
			for (byte i = 0; i < device.planB.clocks.Count; i++)
			{
				device.planB.clocks.GetChannel(i).channelNumber = device.planB.clocks.GetChannel(i).originalLocation;
				if ((device.planB.clocks.GetChannel(i).channelNumber == 6) ||
					(device.planB.clocks.GetChannel(i).channelNumber == 7))
				{
					device.planB.clocks.GetChannel(i).isIDChannel = false;
				}
			}
			// FinalizePlans must run last, because it sets an empty plan to null and the loops
			// above read both plans.
			FinalizePlans();
		}

		/// <summary>
		/// Si5351_FindDividers.GetAnswerWithPLLChoices performs these steps - called by FrequencyPlanner.exe only
		/// 1. Find high speed output frequency (GT 80 MHz). Done in Manual mode.
		/// 2. Find the rest of the output frequencies which relate the the high speed output. Done in Manual mode.
		/// 3. If 10-VDDO try and fit those clocks into their banks first
		/// 4. Try and fit the remaining clocks into their banks
		/// This mimics what you can do by hand using Si5351_FindDividers.Set_SI5351_VCXO, SetCLKn, FinalizePlans, ResetParameters.
		/// </summary>
		public void GetAnswerWithPLLChoicesManualMode()
		{
			device.useAutoMode = false;
			USE_AUTO_MODE = false;

			ArrayList allPossibleFinalPlans = new ArrayList();
			for (byte i = 0; i < fouts.Count; i++)
			{
				allPossibleFinalPlans.AddRange(
					ScanForValidPlans(i, Si5350OutputClock.PllLocation.PLLA, device.planA.fin, device.planA.fdiv, fouts));
			}
			allPossibleFinalPlans.Sort(0, allPossibleFinalPlans.Count, Si5350FreqPlan.DividerCountDescendingSorter);
			if (allPossibleFinalPlans.Count > 0)
			{
				AssignBestPlanAssignedChannels((Si5350FreqPlan)allPossibleFinalPlans[0], true);
			}

			allPossibleFinalPlans = new ArrayList();
			for (byte i = 0; i < fouts.Count; i++)
			{
				allPossibleFinalPlans.AddRange(
					ScanForValidPlans(i, Si5350OutputClock.PllLocation.PLLB, device.planB.fin, device.planB.fdiv, fouts));
			}
			allPossibleFinalPlans.Sort(0, allPossibleFinalPlans.Count, Si5350FreqPlan.DividerCountDescendingSorter);
			if (allPossibleFinalPlans.Count > 0)
			{
				AssignBestPlanAssignedChannels((Si5350FreqPlan)allPossibleFinalPlans[0], false);
			}

			//	This loop changes the CLK channel number back to the original order as the fout parameter presented to it.
			for (byte i = 0; i < device.planA.clocks.Count; i++)
			{
				device.planA.clocks.GetChannel(i).channelNumber = device.planA.clocks.GetChannel(i).originalLocation;
				if ((device.planA.clocks.GetChannel(i).channelNumber == 6) ||
					(device.planA.clocks.GetChannel(i).channelNumber == 7))
				{
					device.planA.clocks.GetChannel(i).isIDChannel = false;
				}
			}
			//	This loop changes the CLK channel number back to the original order as the fout parameter presented to it.
			for (byte i = 0; i < device.planB.clocks.Count; i++)
			{
				device.planB.clocks.GetChannel(i).channelNumber = device.planB.clocks.GetChannel(i).originalLocation;
				if ((device.planB.clocks.GetChannel(i).channelNumber == 6) ||
					(device.planB.clocks.GetChannel(i).channelNumber == 7))
				{
					device.planB.clocks.GetChannel(i).isIDChannel = false;
				}
			}

			FinalizePlans();
		}

		/// <summary>
		/// This method starts the flow for setting the frequency plan in the Autodetection mode.
		/// </summary>
		public void GetAnswer()
		{
			device.useAutoMode = true;
			USE_AUTO_MODE = true;
			// Order of method calls is meaningful here. First find the highest output 'x' s.t. 80MHz < x,
			// then scan the rest of the frequency plan with the information from these highAskingS.
			FindPlansGT80MHz();
			// This only fills a PLL that FindPlansGT80MHz left free.
			FindPlansRelatedToFin();
			if (isPllASet && isPllBSet)
			{
				int countLeftover = 0;
				for (byte i = 0; i < fouts.Count; i++)
				{
					if ((fouts.GetChannel(i).pllSource == Si5350OutputClock.PllLocation.Either) && (fouts.GetChannel(i).isEnabled))
					{
						countLeftover++;
					}
				}

				if (countLeftover > 0)
				{
					//	The above if-statement checks if there are output frequencies to assign to PLLA since PLLA is the first one defined.
					Si5350OutputClock desFout;
					RationalFraction id;
					for (byte i = 0; i < fouts.Count; i++)
					{
						desFout = fouts.GetChannel(i);
						if ((desFout.pllSource == Si5350OutputClock.PllLocation.Either) && (desFout.isEnabled))
						{
							id = CalculateID(device.planA.fvco, desFout.fout, desFout.rDivider);
							if (IsDividerValid(false, id, i))	//	This keys off the autodetection mode, NOT the manual mode
							{
								fouts.GetChannel(i).pllSource = Si5350OutputClock.PllLocation.PLLA;
								desFout.pllSource = Si5350OutputClock.PllLocation.PLLA;
								desFout.divider = id;
								device.planA.clocks.AddChannel(desFout.fout, Si5350OutputClock.PllLocation.PLLA, id, desFout.rDivider, i);
							}
						}
					}
				}
			}
			else
			{
				//	If not, it'll set the best frequency from remaining freqs to PLLB.
				FindMostIntDivPlansForPllB(FindMostIntDivPlansForPllAorPllB());
			}
			// Bank placement runs after both PLL plans are complete, because it works on the
			// combined clock list.
			if (use10MSOP)
			{
				AssignChannel10MSOP();
			}
			else
			{
				AssignChannels();
			}

			FinalizePlans();
		}

		/// <summary>
		/// Si5351_FindDividers.GetAnswerWithPLLChoices performs these steps - called by FrequencyPlanner.exe only
		/// 1. Find high speed output frequency (GT 80 MHz). Done in Autodetection mode.
		/// 2. Find the rest of the output frequencies which relate the the high speed output. Done in Autodetection mode.
		/// 3. If 10-VDDO try and fit those clocks into their banks first
		/// 4. Try and fit the remaining clocks into their banks
		/// This mimics what you can do by hand using Si5351_FindDividers.Set_SI5351_VCXO, SetCLKn, FinalizePlans, ResetParameters.
		/// </summary>
		public void GetAnswerWithPLLChoices()
		{
			device.useAutoMode = true;
			USE_AUTO_MODE = true;

			// Channels must already carry PLLA or PLLB, because this scan only places clocks bound
			// to that PLL. Every channel in turn is tried as the anchor.
			ArrayList allPossibleFinalPlans = new ArrayList();
			for (byte i = 0; i < fouts.Count; i++)
			{
				allPossibleFinalPlans.AddRange(
					ScanForValidPlans(i, Si5350OutputClock.PllLocation.PLLA, device.planA.fin, device.planA.fdiv, fouts));
			}
			allPossibleFinalPlans.Sort(0, allPossibleFinalPlans.Count, Si5350FreqPlan.DividerCountDescendingSorter);
			if (allPossibleFinalPlans.Count > 0)
			{
				// true commits the candidate to PLLA, and element 0 is the top-ranked one.
				AssignBestPlanAssignedChannels((Si5350FreqPlan)allPossibleFinalPlans[0], true);
			}

			allPossibleFinalPlans = new ArrayList();
			for (byte i = 0; i < fouts.Count; i++)
			{
				allPossibleFinalPlans.AddRange(
					ScanForValidPlans(i, Si5350OutputClock.PllLocation.PLLB, device.planB.fin, device.planB.fdiv, fouts));
			}
			allPossibleFinalPlans.Sort(0, allPossibleFinalPlans.Count, Si5350FreqPlan.DividerCountDescendingSorter);
			if (allPossibleFinalPlans.Count > 0)
			{
				AssignBestPlanAssignedChannels((Si5350FreqPlan)allPossibleFinalPlans[0], false);
			}

			if (use10MSOP)
			{
				AssignChannel10MSOP();
			}
			else
			{
				AssignChannels();
			}

			FinalizePlans();
		}

		/// <summary>
		/// This routine finds the channels (output indices) that:
		///		A. have foutCLK_n output frequencies equal to each other (i.e. foutCLK_0[Hz] == foutCLK_1[Hz]).
		///		B. can have divided PLL intIDCLK_n divider values between 6 and 254 (i.e 12 <= intIDCLK_0 <= 254).
		/// </summary>
		public void AssignChannel10MSOP()
		{
			// Indices handed to the banks are positions in this sorted list, not CLK numbers; they
			// are mapped back at the end.
			Si5350OutputClockList allOrderedClocks = device.GetCombinedClockList();
			Si5350VDDOBanks banksOfChannels = new Si5350VDDOBanks();
			
			allOrderedClocks.SortAscending();

			// With fewer than four clocks, the first goes to bank A, the second to B, and a third
			// back to A if there is room.
			if (allOrderedClocks.Count < 4)	// This a no brainer
			{
				for (byte i = 0; i < allOrderedClocks.Count; i++)
				{
					if (allOrderedClocks.GetChannel(i).isEnabled)
					{
						if (banksOfChannels.IsEmptyA())
						{
							banksOfChannels.AssignChannelA(i);
						}
						else if (banksOfChannels.IsEmptyB())
						{
							banksOfChannels.AssignChannelB(i);
						}
						else if (banksOfChannels.IsThereSpaceA())
						{
							banksOfChannels.AssignChannelA(i);
						}
					}
				}
			}

			//	This loop changes the CLK channel number back to the original order as the fout parameter presented to it.
			int tempIndex;
			for (byte i = 0; i < 8; i++)
			{
				//	tempIndex = array of CLKs,
				//	banksOfChannels.WhatIndexIsAt(x) = the index in allOrderedClocks that is at that index in banksOfChannels
				tempIndex = banksOfChannels.WhatIndexIsAtChannelNumber(i);
				if (tempIndex > -1)
				{
					allOrderedClocks.GetChannel((byte)tempIndex).channelNumber = i;
					allOrderedClocks.GetChannel((byte)tempIndex).isIDChannel =
						(allOrderedClocks.GetChannel((byte)tempIndex).channelNumber >= 0) &&
						(allOrderedClocks.GetChannel((byte)tempIndex).channelNumber <= 5);
				}
			}
		}
		private static bool IsDividerValidForMSDIV(RationalFraction divider)
		{
			// Example: 10 passes, while 9, 10.5, 4 and 256 fail.
			if (divider.IsWholeNumber())
			{
				int div = (int)divider.ConvertToDouble();
				return (div >= MS_DIV_MIN) && ( div <= MS_DIV_MAX) &&
					(div % 2 == 0);	//	even
			}
			return false;
		}
		
		/// <summary>
		/// This routine finds the channels (output indices) that:
		///		A. have foutCLK_n output frequencies equal to each other (i.e. foutCLK_0[Hz] == foutCLK_1[Hz]).
		///		B. can have divided MSx_n divider values between 6 and 254 (i.e 12 <= MSx_n <= 254).
		/// </summary>
		public void AssignChannels()
		{
		//	This routine finds the channels (output indices) that: A) have foutCLK_n output frequencies equal to each other
		//	(i.e. foutCLK_0[Hz] == foutCLK_1[Hz]); and B) can have divided PLL synthesizer_n divider values between 6 and 254
		//	(i.e 12 <= MS_0 <= 254) - called by Si5351_FindDividers.GetAnswerWithPLLChoices.
			Si5350OutputClockList allOrderedClocks = device.GetCombinedClockList();
			Si5350VDDOBanks banksOfChannels = new Si5350VDDOBanks();
			Si5350OutputClock tempClock = null;

			bool wasThisAssigned = false;
			allOrderedClocks.SortAscending();
			
			// With three or fewer clocks, each one gets a bank of its own: A, then B, then C.
			if (allOrderedClocks.Count < 4)	// This a no brainer
			{
				for (byte i = 0; i < allOrderedClocks.Count; i++)
				{
					if (allOrderedClocks.GetChannel(i).isEnabled)
					{
						if (banksOfChannels.IsEmptyA())
						{
							banksOfChannels.AssignChannelA(i);
						}
						else if (banksOfChannels.IsEmptyB())
						{
							banksOfChannels.AssignChannelB(i);
						}
						else if (banksOfChannels.IsEmptyC())
						{
							banksOfChannels.AssignChannelC(i);
						}
					}
				}
			}
			else
			{
				// More than six clocks need CLK6/CLK7 (bank D), which accepts only even whole
				// dividers from 6 to 254. A pair with equal fout is preferred; otherwise the first
				// one or two eligible clocks go there.
				if (allOrderedClocks.Count > 6)
				{
					Si5350OutputClockList msSynthClocks = new Si5350OutputClockList();
					bool found = false;
					for (byte i = 0; i < allOrderedClocks.Count; i++)
					{
						tempClock = allOrderedClocks.GetChannel(i);
						if (IsDividerValidForMSDIV(tempClock.divider))
						{
							Si5350OutputClock newOne = (Si5350OutputClock)tempClock.Clone();
							// channelNumber temporarily carries the position in allOrderedClocks,
							// so bank D gets the same index the main loop uses.
							newOne.channelNumber = i;
							msSynthClocks.AddChannel(newOne);
						}
					}
					if (msSynthClocks.Count > 0)
					{
						// find the first possible pair set
						for (byte i = 0; i < msSynthClocks.Count; i++)
						{
							Si5350OutputClockList cloneList = new Si5350OutputClockList();
							cloneList.AddChannel(msSynthClocks.GetChannel(i));
							for (byte j = 0; j < msSynthClocks.Count; j++)
							{
								if (i != j)
								{
									if (msSynthClocks.GetChannel(i).fout == msSynthClocks.GetChannel(j).fout)
									{
										cloneList.AddChannel(msSynthClocks.GetChannel(j));
									}
								}
							}
							if (cloneList.Count > 1)
							{
								found = true;
								banksOfChannels.AssignChannelD((byte)cloneList.GetChannel(0).channelNumber);
								banksOfChannels.AssignChannelD((byte)cloneList.GetChannel(1).channelNumber);
								break;
							}
							else
							{
								cloneList = null;
							}
						}
						if (!found)
						{
							if (msSynthClocks.Count > 0)
							{
								banksOfChannels.AssignChannelD((byte)msSynthClocks.GetChannel(0).channelNumber);
							}
							if (msSynthClocks.Count > 1)
							{
								banksOfChannels.AssignChannelD((byte)msSynthClocks.GetChannel(1).channelNumber);
							}
						}
						// toss out the rest of them
						msSynthClocks = null;
					}
					else
					{
						throw new ArgumentOutOfRangeException("divider value", "There are no divider values that will work in the MS_DIV channels of 6 and 7, but there are at least 7 channels needed for this frequency plan.");
					}
				}

				for (byte i = 0; i < allOrderedClocks.Count; i++)
				{
					// wasThisAssigned is true while the clock still needs a bank. D is tried first
					// for MS_DIV-valid dividers, then A, B and C when empty or holding the same
					// fout.
					wasThisAssigned = true;
					if (allOrderedClocks.GetChannel(i).isEnabled && (!banksOfChannels.HasIndexBeenAssigned(i)))
					{
						tempClock = allOrderedClocks.GetChannel(i);
						if ((banksOfChannels.IsThereSpaceD()) && IsDividerValidForMSDIV(tempClock.divider))
						{
							if (banksOfChannels.IsEmptyD())
							{
								banksOfChannels.AssignChannelD(i);
								wasThisAssigned = false;
							}
							else if (banksOfChannels.IsFoutEqualD(allOrderedClocks, tempClock))
							{
								banksOfChannels.AssignChannelD(i);
								wasThisAssigned = false;
							}
						}
						if (wasThisAssigned)	// went thru D and that didn't work, so test others
						{
							wasThisAssigned = false;
							if (banksOfChannels.IsEmptyA())
							{
								banksOfChannels.AssignChannelA(i);
							}
							else if ((banksOfChannels.IsThereSpaceA()) && banksOfChannels.IsFoutEqualA(allOrderedClocks, tempClock))
							{
								banksOfChannels.AssignChannelA(i);
							}
							else if (banksOfChannels.IsEmptyB())
							{
								banksOfChannels.AssignChannelB(i);
							}
							else if ((banksOfChannels.IsThereSpaceB()) && banksOfChannels.IsFoutEqualB(allOrderedClocks, allOrderedClocks.GetChannel(i)))
							{
								banksOfChannels.AssignChannelB(i);
							}
							else if (banksOfChannels.IsEmptyC())
							{
								banksOfChannels.AssignChannelC(i);
							}
							else if ((banksOfChannels.IsThereSpaceC()) && banksOfChannels.IsFoutEqualC(allOrderedClocks, tempClock))
							{
								banksOfChannels.AssignChannelC(i);
							}
							else if (banksOfChannels.IsThereSpaceD())
							{
								if (IsDividerValidForMSDIV(tempClock.divider))
								{
									banksOfChannels.AssignChannelD(i);
								}
								else
								{
									wasThisAssigned = true;
								}
							}
							else
							{
								wasThisAssigned = true;
							}
						}
						// As a last resort the clock goes to any bank with room, regardless of
						// fout.
						if (wasThisAssigned)
						{
							if (banksOfChannels.IsThereSpaceA())
							{
								banksOfChannels.AssignChannelA(i);
							}
							else if (banksOfChannels.IsThereSpaceB())
							{
								banksOfChannels.AssignChannelB(i);
							}
							else if (banksOfChannels.IsThereSpaceC())
							{
								banksOfChannels.AssignChannelC(i);
							}
						}
					}
				
				}
			}

			//	This loop changes the CLK channel number back to the original order as the fout parameter presented to it.
			int tempIndex;
			// There are eight CLK numbers, 0–7. Only 0–5 are ID channels; 6 and 7 are MS_DIV.
			for (byte i = 0; i < 8; i++)
			{
				//	tempIndex = array of CLKs,
				//	banksOfChannels.WhatIndexIsAt(x) = the index in allOrderedClocks that is at that index in banksOfChannels
				tempIndex = banksOfChannels.WhatIndexIsAtChannelNumber(i);
				if (tempIndex > -1)
				{
					allOrderedClocks.GetChannel((byte)tempIndex).channelNumber = i;
					allOrderedClocks.GetChannel((byte)tempIndex).isIDChannel =
						(allOrderedClocks.GetChannel((byte)tempIndex).channelNumber >= 0) &&
						(allOrderedClocks.GetChannel((byte)tempIndex).channelNumber <= 5);
				}
			}
		}
		
		/// <summary>
		/// This method has the following steps:
		///		1. Set planA and planB to null if they have no output clocks.
		///		2. Otherwise set the profile of each plan and copy the phase offset and the actual output frequency into each of its clocks.
		/// </summary>
		private void FinalizePlans()
		{
			if (device.planA != null)
			{
				if (device.planA.clocks.Count == 0)
				{
					// An empty plan becomes null, so anything reading device.planA or planB
					// afterwards must allow for that.
					device.planA = null;
				}
				else
				{
					device.planA.profile = Si5350FreqPlan.PllProfile.PLLA;
					for (byte i = 0; i < device.planA.clocks.Count; i++)
					{
						// originalLocation must be a valid index into fouts, since the phase
						// offset is looked up through it.
						device.planA.clocks.GetChannel(i).phaseOffsetns = fouts.GetChannel(device.planA.clocks.GetChannel(i).originalLocation).phaseOffsetns;
						device.planA.clocks.GetChannel(i).actualFout = device.planA.clocks.GetChannel(i).fout;
					}
				}
			}
			if (device.planB != null)
			{
				if (device.planB.clocks.Count == 0)
				{
					device.planB = null;
				}
				else
				{
					device.planB.profile = Si5350FreqPlan.PllProfile.PLLB;
					for (byte i = 0; i < device.planB.clocks.Count; i++)
					{
						device.planB.clocks.GetChannel(i).phaseOffsetns = fouts.GetChannel(device.planB.clocks.GetChannel(i).originalLocation).phaseOffsetns;
						device.planB.clocks.GetChannel(i).actualFout = device.planB.clocks.GetChannel(i).fout;
					}
				}
			}
		}

		/// <summary>
		/// This method finds the high speed output frequency (GT 80 MHz), sets it equal to the fout[3].
		/// It next searches through the desired FOUTs for those that would fit automatically in the frequency
		/// plan, as in to have an MSn master divider used by a clock on demand. The method ends
		/// when all FOUTs are exhausted in the search. It does this for both PLLA and PLLB.
		/// </summary>
		public void FindPlansGT80MHz()
		{
			FindFoutGT80MHz(true);
			FindFoutGT80MHz(false);
		}

		/// <summary>
		/// This method finds the highest output frequency that is related to the input frequency.
		/// It does this by getting elements in the fouts array that has equal %'s with respect to
		/// the PFD frequency. It then scans the array of FOUTs, looking for those that it can
		/// write MSn division values for on demand. It does this for both PLLA and PLLB.
		/// </summary>
		/// <returns>An ArrayList of fout values that related to the input frequency, fin.</returns>
		public ArrayList FindPlansRelatedToFin()
		{
			// With both PLLs taken, nothing is left to relate to the input.
			if (isPllASet && isPllBSet)
			{
				return new ArrayList();
			}
		
			bool usePllA = true;
			if (isPllASet)
			{
				usePllA = false;
			}

			// -1 means no Either output is a whole multiple of the pfd.
			int tempPlace = FindMaxFoutSTFoutEqFinK(usePllA ? device.planA.pfd : device.planB.pfd, fouts);
			if (tempPlace == -1)
			{
				return new ArrayList();
			}
			ArrayList idsA = FindEvenIDs(fouts.GetChannel((byte)tempPlace).fout, fouts.GetChannel((byte)tempPlace).rDivider, false);	// new general method
			ArrayList plansA = ScanForValidPlans(true, true, idsA, (byte)tempPlace, usePllA, usePllA ? device.planA.fin : device.planB.fin, usePllA ? device.planA.fdiv : device.planB.fdiv, fouts);	// new general method
			if (usePllA)
			{
				bestChannelNumA = tempPlace;
			}
			else
			{
				bestChannelNumB = tempPlace;
			}
			if (plansA.Count > 0)
			{
				// plansA comes back sorted, so element 0 is the top-ranked candidate.
				AssignBestPlan((Si5350FreqPlan)plansA[0], usePllA);
			}
			return plansA;
		}

		/// <summary>
		/// This method finds a PLL divider values such that the PLL is a high speed output (GT 80 MHz) for
		/// either PLLA or PLLB depending on the input, usePllA. It then finds which desired FOUTs can have
		/// PLL divider (IDIV in the Si5350 documents) values \f$12 \leq IDIV \leq 254\f$ and stores the output channel number ('iout') in an
		/// integer tedArray element. The elements of functionReturnINT are then scanned for the maximum number
		/// of non-zero PLL divider values. The maximum number of non-zero PLL divider values is stored in an
		/// array of Si5351_FreqPlan values and returnMe[0] is the plan with the most frequencies using integer
		/// division in the PLL synthesizer. returnMe may have several Si5351_FreqPlans in it, and not just one.
		/// Should be CALLED FIRST before anything else for PLLA, and then for PLLB.
		/// </summary>
		/// <returns>An array list of Si5351_FreqPlan objects containing all of the frequency plans that had the most integer dividers for the channels selected.</returns>
		public ArrayList FindMostIntDivPlansForPllAorPllB()
		{
			bool usePllA = true;
			if (isPllASet)
			{
				usePllA = false;
			}
			ArrayList allPossPlans = new ArrayList();
			ArrayList temp = null;
			ArrayList allPossFinalPlans = null;
			for (byte i = 0; i < fouts.Count; i++)
			{
				// Every enabled, unassigned channel is tried as the anchor, and candidates from
				// all of them are pooled before sorting.
				if (fouts.GetChannel(i).isEnabled && (fouts.GetChannel(i).pllSource == Si5350OutputClock.PllLocation.Either))
				{
					temp = FindEvenIDs(fouts.GetChannel(i).fout, fouts.GetChannel(i).rDivider, false);
					if (temp.Count > 0)
					{
						allPossFinalPlans =
							ScanForValidPlans(false, false, temp, i, usePllA, usePllA ? device.planA.fin : device.planB.fin, usePllA ? device.planA.fdiv : device.planB.fdiv, fouts);
						if (allPossFinalPlans.Count > 0)
						{
							allPossPlans.AddRange(allPossFinalPlans);
						}
					}
				}
			}
			if (allPossPlans.Count > 0)
			{
				// Callers take element 0, the plan DividerCountDescendingSorter ranks first.
				allPossPlans.Sort(0, allPossPlans.Count, Si5350FreqPlan.DividerCountDescendingSorter);
			}
			return allPossPlans;
		}

		/// <summary>
		/// This method finds a PLL divider values such that the PLL is a high speed output (GT 80 MHz) for
		/// either PLLA and PLLB depending on the input, usePllA, should be called after its "A" and/or "B"
		/// counterpart. It finds which desired FOUTs can have PLL divider values \f$12 \leq IDIV \leq 254\f$ and stores
		/// the output channel number ("iout") in an integer tedArray element. The elements of functionReturnINT
		/// are then scanned for the maximum number of non-zero PLL divider values. The maximum number of non-zero
		/// PLL divider values is stored in an array of Si5351_FreqPlan values and returnMe[0] is the plan with the
		/// most frequencies using integer division in the PLL synthesizer. returnMe may have several
		/// Si5351_FreqPlans in it, and not just one.
		/// </summary>
		/// <param name="allPossPlansFromA"></param>
		/// <returns>An array list of Si5351_FreqPlan objects containing all of the frequency plans that had the most integer dividers for the channels selected.</returns>
		public ArrayList FindMostIntDivPlansForPllB(ArrayList allPossPlansFromA)
		{
			Si5350FreqPlan aPlanA = null;
			ArrayList allPossPlans = new ArrayList();
			ArrayList temp = null;
			ArrayList allPossFinalPlans = null;
			
			bool usePllA = true;
			if (isPllASet)
			{
				usePllA = false;
			}
			
			if (allPossPlansFromA.Count > 0)
			{
				if (usePllA)
				{
					aPlanA = (Si5350FreqPlan)allPossPlansFromA[0];
					for (byte i = 0; i < aPlanA.clocks.Count; i++)
					{
						// This must run before AssignBestPlan below. Clocks with fractional
						// dividers go back to Either, so PLLA keeps only its whole-number clocks
						// and the rest become PLLB candidates.
						if (!(aPlanA.clocks.GetChannel(i).divider.IsWholeNumber()))
						{
							aPlanA.clocks.GetChannel(i).pllSource = Si5350OutputClock.PllLocation.Either;
						}
					}
					for (byte i = 0; i < aPlanA.clocks.Count; i++)
					{
						if (aPlanA.clocks.GetChannel(i).isEnabled 
							&& (aPlanA.clocks.GetChannel(i).pllSource == Si5350OutputClock.PllLocation.Either))
						{
							temp = FindEvenIDs(aPlanA.clocks.GetChannel(i).fout, aPlanA.clocks.GetChannel(i).rDivider, false);
							if (temp.Count > 0)
							{
								allPossFinalPlans =
									ScanForValidPlans(false, false, temp, i, false, device.planB.fin, device.planB.fdiv, aPlanA.clocks);
								if (allPossFinalPlans.Count > 0)
								{
									allPossPlans.AddRange(allPossFinalPlans);
								}
							}
						}
					}
					AssignBestPlan((Si5350FreqPlan)allPossPlansFromA[0], true);
					if (allPossPlans.Count > 0)
					{
						allPossPlans.Sort(0, allPossPlans.Count, Si5350FreqPlan.DividerCountDescendingSorter);

						//	added the derefencing of the off demand frequency plans
						const int count = 0;
						// PLLA is committed before PLLB. Element 0 after the sort is the PLLB
						// candidate DividerCountDescendingSorter ranks first.
						AssignBestPlan((Si5350FreqPlan)allPossPlans[count], false);
					}
				}
				else
				{
					const int count = 0;
					// PLLA is already set here, so the top candidate goes to PLLB.
					AssignBestPlan((Si5350FreqPlan)allPossPlansFromA[count], usePllA);
				}
			}
			return allPossPlans;
		}

		/// <summary>
		/// This method checks the CLK's 6 and/or 7 to see if it can integer divide with an input frequency to develop that output
		/// for another high-speed CLK, then deferences the appropriate set variable. The input is the CLK6 or CLK7 choice.
		/// </summary>
		/// <param name="chan">An integer from the set {6, 7} that determines which channel is checked in the method.</param>
		private void CheckMSDIVChannels(byte chan)
		{
			if ((chan != 6) && (chan != 7))
			{
				throw new ArgumentOutOfRangeException("channel", "The channel can only be 6 or 7");
			}
			if (fouts.GetChannel(chan) == null)
			{
				return;
			}

			if (fouts.GetChannel(chan).pllSource == Si5350OutputClock.PllLocation.Either
				&& fouts.GetChannel(chan).isEnabled)
			{
				// useMultisynth is false, so in manual mode the R threshold is 2.3 MHz rather than
				// 320 kHz.
				byte rDivider = GetRDivider(false, fouts.GetChannel(chan).fout);
				RationalFraction divider;
				// With both PLLs fixed, CLK6/CLK7 can only reuse an existing fvco. PLLA is tried
				// first, and an exception is thrown if neither gives an even whole divider from 6
				// to 254.
				if (isPllASet && isPllBSet)
				{
					divider = (device.planA.fvco / fouts.GetChannel(chan).fout) / (
						new RationalFraction((long)rDivider));
					if (IsDividerValidForMSDIV(divider))
					{
						fouts.GetChannel(chan).pllSource = Si5350OutputClock.PllLocation.PLLA;
						fouts.GetChannel(chan).divider = divider;
						fouts.GetChannel(chan).rDivider = rDivider;
						fouts.GetChannel(chan).originalLocation = chan;
						device.planA.clocks.AddChannel(fouts.GetChannel(chan));
					}
					else
					{
						divider = (device.planB.fvco / fouts.GetChannel(chan).fout) / (
							new RationalFraction((long)rDivider));
						if (IsDividerValidForMSDIV(divider))
						{
							fouts.GetChannel(chan).pllSource = Si5350OutputClock.PllLocation.PLLB;
							fouts.GetChannel(chan).divider = divider;
							fouts.GetChannel(chan).rDivider = rDivider;
							fouts.GetChannel(chan).originalLocation = chan;
							device.planB.clocks.AddChannel(fouts.GetChannel(chan));
						}
						else
						{
							throw new ArgumentOutOfRangeException("CLK = " + chan + " attempted on both PLLs", "CLK 6 or CLK 7 cannot be used with the other high output frequencies in the frequency plan. Please change the frequency plan and try again.");
						}
					}
				}
				else if (isPllASet && (!isPllBSet))
				{
					ArrayList temp = FindEvenIDs(false, fouts.GetChannel(chan).fout, rDivider, false);
					// The list is empty when no even divider from 6 to 254 puts fout * R inside
					// 600–900 MHz, for example above 150 MHz (900 / 6).
					if (temp.Count == 0)
					{
						throw new ArgumentOutOfRangeException("CLK = " + chan + " attempted on PLLB", "The output frequency on CLK6 and/or CLK7 cannot be greater than 150MHz. Please change the frequency plan and try again.");
					}
					RationalFraction fbideal = (RationalFraction)temp[0];
					bestChannelNumB = chan;	// so new method in Si5351_FreqPlan can tell where to start when not a GT 80 MHz output
					isPllBSet = true;
					// The free PLL is built around this channel: fvco = fout * largest divider *
					// R. fbDivider = fvco / pfd may be fractional.
					device.planB.fvco = (fouts.GetChannel(chan).fout * fbideal) * (new RationalFraction((long)rDivider));
					device.planB.fbDivider = device.planB.fvco / device.planB.pfd;
					fouts.GetChannel(chan).pllSource = Si5350OutputClock.PllLocation.PLLB;
					fouts.GetChannel(chan).divider = fbideal;
					fouts.GetChannel(chan).rDivider = rDivider;
					fouts.GetChannel(chan).originalLocation = chan;
					device.planB.clocks.AddChannel(fouts.GetChannel(chan));
				}
				else
				{
					ArrayList temp = FindEvenIDs(false, fouts.GetChannel(chan).fout, rDivider, false);
					if (temp.Count == 0)
					{
						throw new ArgumentOutOfRangeException("CLK = " + chan, "The output frequency on CLK6 and/or CLK7 cannot be greater than 150MHz. Please change the frequency plan and try again.");
					}
					RationalFraction fbideal = (RationalFraction)temp[0];
					bestChannelNumA = chan;	// so new method in Si5351_FreqPlan can tell where to start when not a GT 80 MHz output
					isPllASet = true;
					device.planA.fvco = (fouts.GetChannel(chan).fout * fbideal) * (new RationalFraction((long)rDivider));
					device.planA.fbDivider = device.planA.fvco / device.planA.pfd;
					fouts.GetChannel(chan).pllSource = Si5350OutputClock.PllLocation.PLLA;
					fouts.GetChannel(chan).divider = fbideal;
					fouts.GetChannel(chan).rDivider = rDivider;
					fouts.GetChannel(chan).originalLocation = chan;
					device.planA.clocks.AddChannel(fouts.GetChannel(chan));
				}
			}
		}

		/// <summary>
		/// Called by Si5350_SetCrystalFrequency, Si5350_SetCLKnFrequency.
		/// </summary>
		/// <param name="useCrystal"></param>
		/// <param name="fin"></param>
		/// <param name="clkin"></param>
		/// <param name="fouts"></param>
		private void SetInputs(bool useCrystal, RationalFraction fin, RationalFraction clkin,
			Si5350OutputClockList fouts)
		{
			this.fouts = fouts;
			for (byte i = 0; i < fouts.Count; i++)
			{
				if (fouts.GetChannel(i).isEnabled)
				{
					// This overload passes useMultisynth true, so the R threshold is always
					// ID_FOUT_MIN (320 kHz), whichever mode runs later. Disabled channels keep
					// their R.
					fouts.GetChannel(i).rDivider = GetRDivider(fouts.GetChannel(i).fout);
				}
			}
			// A zero clkin means crystal only. Both PLLs then use the crystal frequency directly
			// as pfd, and fdiv is not set.
			if (useCrystal && (clkin.ConvertToDouble() == 0.0))	//	Both are crystal
			{
				device.planA.fin = fin;
				device.planA.pfd = fin;
				device.planB.fin = fin;
				device.planB.pfd = fin;

				device.planA.useCrystal = true;
				device.planB.useCrystal = true;
			}
			else if (useCrystal && (clkin.ConvertToDouble() != 0.0))	//	Use crystal and CLKIN
			{
				// PLLA runs from the crystal and PLLB from CLKIN, each with its own pfd.
				device.planA.fin = fin;
				device.planB.fin = clkin;
				device.planB.fdiv = GetFDivider(clkin);
				device.planA.pfd = fin;
				device.planB.pfd = (clkin / (new RationalFraction((long)device.planB.fdiv)));

				device.planA.useCrystal = true;
				device.planB.useCrystal = false;
			}
			else	//	Both are not crystal
			{
				// fin is not used on this path. Both PLLs share one fdiv; for example, a 100 MHz
				// clkin gives fdiv 4 and pfd 25 MHz.
				device.planA.fin = clkin;
				device.planB.fin = clkin;
				device.planA.fdiv = GetFDivider(clkin);
				device.planB.fdiv = device.planA.fdiv;
				device.planA.pfd = (clkin / (new RationalFraction((long)device.planA.fdiv)));
				device.planB.pfd = device.planA.pfd;

				device.planA.useCrystal = false;
				device.planB.useCrystal = false;
			}
		}

		/// <summary>
		/// This method assigns the best frequency plan found in FindMostIntDivPlansForPllAorPllB by:
		///	1. Placing the fbideal in either si5350_A_plan or si5350_B_plan and instantiates them if not instantiated.
		///	2. Dereferencing 'pllSource' for that set, and using the information in throwMeAway's si5350_A_plan and
		///	si5350_B_plan.
		/// </summary>
		/// <param name="best">A Si5351_FreqPlan object that is passed in FindMostIntDivPlansForPllAorB.</param>
		/// <param name="usePllA">A boolean that specifies whether this method will choose PLL or PLLB as the highest output.</param>
		private void AssignBestPlan(Si5350FreqPlan best, bool usePllA)
		{
			Si5350OutputClock temp = null;
			if (usePllA)
			{
				// fvco and fbDivider are taken from best only while the PLL is still free; a PLL
				// set earlier keeps its own.
				if (!isPllASet)
				{
					isPllASet = true;
					device.planA.fbDivider = best.fbDivider;
					device.planA.fvco = best.fvco;
				}
				for (byte i = 0; i < best.clocks.Count; i++)
				{
					temp = best.clocks.GetChannel(i);
					// Index i in best.clocks is read as the same channel in fouts. This holds for
					// plans from the eight-argument ScanForValidPlans, whose clocks clone fouts. A
					// channel already placed on the other PLL is skipped.
					if ((fouts.GetChannel(i).pllSource == Si5350OutputClock.PllLocation.Either) &&
						(temp.isEnabled) && (temp.pllSource == Si5350OutputClock.PllLocation.PLLA))
					{
						fouts.GetChannel(i).pllSource = temp.pllSource;
						device.planA.clocks.AddChannel((Si5350OutputClock)temp.Clone());
					}
				}
			}
			else
			{
				if (!isPllBSet)
				{
					isPllBSet = true;
					device.planB.fbDivider = best.fbDivider;
					device.planB.fvco = best.fvco;
				}
				for (byte i = 0; i < best.clocks.Count; i++)
				{
					temp = best.clocks.GetChannel(i);
					if ((fouts.GetChannel(i).pllSource == Si5350OutputClock.PllLocation.Either) &&
						(temp.isEnabled) && (temp.pllSource == Si5350OutputClock.PllLocation.PLLB))
					{
						fouts.GetChannel(i).pllSource = temp.pllSource;
						device.planB.clocks.AddChannel((Si5350OutputClock)temp.Clone());
					}
				}
			}
		}

		/// <summary>
		/// This method assigns the best frequency plan found in FindMostIntDivPlansForPllAorPllB leaving any channel assignments
		/// that were pre-assigned in the outputs as-is by:
		///	1. Placing the fbideal in either planA or planB and instantiates them if not instantiated.
		///	2. Searching through the clocks array of the parameter 'best' and setting the line in it.
		/// </summary>
		/// <param name="best">A Si5351_FreqPlan object that is passed in FindMostIntDivPlansForPllAorB.</param>
		/// <param name="usePllA">A boolean that specifies whether this method will choose PLL or PLLB as the highest output.</param>
		private void AssignBestPlanAssignedChannels(Si5350FreqPlan best, bool usePllA)
		{
			Si5350OutputClock temp = null;
			if (usePllA)
			{
				if (!isPllASet)
				{
					isPllASet = true;
					device.planA.fbDivider = best.fbDivider;
					device.planA.fvco = best.fvco;
				}
				for (byte i = 0; i < best.clocks.Count; i++)
				{
					temp = best.clocks.GetChannel(i);
					// There is no fouts check here, because the five-argument scan lists only this
					// PLL's own channels and all of them are added.
					if ((temp.isEnabled) && (temp.pllSource == Si5350OutputClock.PllLocation.PLLA))
					{
						device.planA.clocks.AddChannel((Si5350OutputClock)temp.Clone());
					}
				}
			}
			else
			{
				if (!isPllBSet)
				{
					isPllBSet = true;
					device.planB.fbDivider = best.fbDivider;
					device.planB.fvco = best.fvco;
				}
				for (byte i = 0; i < best.clocks.Count; i++)
				{
					temp = best.clocks.GetChannel(i);
					if ((temp.isEnabled) && (temp.pllSource == Si5350OutputClock.PllLocation.PLLB))
					{
						device.planB.clocks.AddChannel((Si5350OutputClock)temp.Clone());
					}
				}
			}
		}
		
		//	Below are the 'work' functions for the class

		//	This method actually does the work. Si5351_FindDividers.FindPllsGT80MHz is just a fancy wrapper
		//	for FindFoutGT80MHz.
		/// <summary>
		/// This method has these three steps:
		///	1. Passes in fouts and FVCO_MIN/FOUTGT85Mult to FindMaxFoutOver, and stores the function's double return.
		///	2. Putting that max output frequency double into the multisynth loop for Si5351_FindDividers.FindPllsGT80MHz.
		///	3. Look for the improper condition(s) in the main fout so that the fout will work properly in the structure of the Si5350 frequency plan.
		///	This method is only called FindPllsGT80MHz. This method uses method overloading, so there are two FindFoutGT80MHz
		///	overloaded definitions.
		/// </summary>
		/// <param name="usePllA">A boolean that specifies whether this method will use the 'A' or 'B' object.</param>
		private void FindFoutGT80MHz(bool usePllA)
		{
			// A PLL that is already set is never replaced here.
			if (isPllASet)
			{
				if (usePllA)
				{
					return;
				}
			}
			if (isPllBSet)
			{
				if (!usePllA)
				{
					return;
				}
			}

			RationalFraction fout = new RationalFraction(0);
			// 112.5 MHz times ID_MIN (8) is exactly FVCO_MAX. An output strictly above it can
			// therefore reach the VCO range only with a divider of 6 or 4.
			RationalFraction foutMax80MHz = new RationalFraction(MAX_FOUT_MULTIPLE);
			RationalFraction foutIDIV = null;
			for (byte i = 0; i < fouts.Count; i++)
			{
				if (fouts.GetChannel(i).pllSource == Si5350OutputClock.PllLocation.Either
					&& fouts.GetChannel(i).fout > foutMax80MHz 
					&& fouts.GetChannel(i).isEnabled)
				{
					fout = fouts.GetChannel(i).fout;
					// Only the first qualifying channel claims the PLL. Once the set flag is true,
					// later channels over the threshold are left for ScanForRelatedFouts.
					if (usePllA && (!isPllASet))
					{
						foutIDIV = FindID(fout, i);
						if (foutIDIV > new RationalFraction(0))
						{
							isPllASet = true;
							device.planA.fvco = fout * foutIDIV;
							bestChannelNumA = i;
							// GetRDivider returns 1 for any output over 320 kHz, which matches the
							// R of 1 that FindID searched with.
							device.planA.clocks.AddChannel(fout, Si5350OutputClock.PllLocation.PLLA,
								foutIDIV, GetRDivider(fout), i);
							fouts.GetChannel(i).pllSource = Si5350OutputClock.PllLocation.PLLA;
							device.planA.fbDivider = CalculateFBID(device.planA.fvco, device.planA.pfd);
						}
					}
					else if ((!usePllA) && (!isPllBSet))
					{
						foutIDIV = FindID(fout, i);
						if (foutIDIV > new RationalFraction(0))
						{
							isPllBSet = true;
							device.planB.fvco = fout * foutIDIV;
							bestChannelNumB = i;
							device.planB.clocks.AddChannel(fout, Si5350OutputClock.PllLocation.PLLB,
								foutIDIV, GetRDivider(fout), i);
							fouts.GetChannel(i).pllSource = Si5350OutputClock.PllLocation.PLLB;
							device.planB.fbDivider = CalculateFBID(device.planB.fvco, device.planB.pfd);
						}
					}
				}
			}
			ScanForRelatedFouts(usePllA);
		}
		/// <summary>
		/// This method does two things. 
		/// 1. It sequentially scans the main output frequencies, looking for other FOUTs which can
		/// be written as MSn divisions in the form \f$ MSn = \frac{a\;^*\; MSn_{divider}}{MSn_{numerator}}\f$,
		/// where \f$a\f$ is the new MSn divider value. This only occurs for instances where the output frequency is
		/// a related multiple of the Si5350_FVCO_MAX / Si5350_FINOUT_MAX. Only MSn values can be altered this way.
		/// 2. It then places a Int_Divisor value in all other eighths of the
		/// frequency plan, taking care not to make superfluous Int_Divisor values in band 'iband'.
		/// This is because the main output frequency is in MSn, not Int_Divisor pipeline.
		/// This method is also universal to both speeds of operation.
		/// </summary>
		private void ScanForRelatedFouts(bool usePllA)
		{
			RationalFraction newider = new RationalFraction(0);
			for (byte i = 0; i < fouts.Count; i++)
			{
				if (fouts.GetChannel(i).isEnabled 
					&& (fouts.GetChannel(i).pllSource == Si5350OutputClock.PllLocation.Either))
				{
					if (usePllA)
					{
						newider = CalculateID(device.planA.fvco, fouts.GetChannel(i).fout, fouts.GetChannel(i).rDivider);
						// testForInt is true here, so only whole-number dividers join the
						// high-speed PLL; fractional fits wait for later passes.
						if (IsDividerValid(true, newider, i))
						{
							device.planA.clocks.AddChannel(fouts.GetChannel(i).fout, Si5350OutputClock.PllLocation.PLLA,
								newider, fouts.GetChannel(i).rDivider, i);
							fouts.GetChannel(i).pllSource = Si5350OutputClock.PllLocation.PLLA;
						}
					}
					else if (!usePllA)
					{
						newider = CalculateID(device.planB.fvco, fouts.GetChannel(i).fout, fouts.GetChannel(i).rDivider);
						if (IsDividerValid(true, newider, i))
						{
							device.planB.clocks.AddChannel(fouts.GetChannel(i).fout, Si5350OutputClock.PllLocation.PLLB,
								newider, fouts.GetChannel(i).rDivider, i);
							fouts.GetChannel(i).pllSource = Si5350OutputClock.PllLocation.PLLB;
						}
					}
				}
			}
		}

		/// <summary>
		/// This method does the following: It ratios all the elements within fouts and returns the
		/// largest output s.t. this ratio is an integer. It returns the index of that element,
		/// or -1 in the case that no FOUTs have their ratios equal to integers.
		/// </summary>
		/// <param name="pfd">A double which is the desired PFD frequency. This should be the same as
		/// the input frequency to the multisynth not divided by 2.</param>
		/// <param name="fouts">A double array with SIZE elements.</param>
		/// <returns>The index of the largest FOUT that had no remainder when ratioed to the pfd in the method.</returns>
		private int FindMaxFoutSTFoutEqFinK(RationalFraction pfd, Si5350OutputClockList fouts)
		{
			RationalFraction foutMax = new RationalFraction(0);
			RationalFraction fout = new RationalFraction(0);
			RationalFraction ratio = null;
			int ndx = -1;

			for (byte i = 0; i < fouts.Count; i++)
			{
				if (fouts.GetChannel(i).pllSource == Si5350OutputClock.PllLocation.Either)
				{
					fout = fouts.GetChannel(i).fout;
					ratio = fout / pfd;
					if (ratio.IsWholeNumber())
					{
						// Using >= lets a later channel win a tie. Example: with a 25 MHz pfd, 100
						// MHz (ratio 4) qualifies while 33 MHz does not.
						if (fout >= foutMax)
						{
							foutMax = fout;
							ndx = i;
						}
					}
				}
			}
			return ndx;
		}

		/// <summary>
		/// Calculates the PLL divider.
		/// </summary>
		/// <param name="fvco">A double that is the output frequency of the voltage-controlled oscillator (VCO) of PLLA or PLLB.</param>
		/// <param name="pfd">A double that is the PFD frequency of PLLA or PLLB.</param>
		/// <returns>A double that is the divider, ID, for the PLL.</returns>
		public static RationalFraction CalculateFBID(RationalFraction fvco, RationalFraction pfd)
		{
			// Example: 800 MHz over a 25 MHz pfd gives 32. The result is not rounded and may be
			// fractional.
			return (fvco / pfd);
		}
		/// <summary>
		/// Calculates the output divider - <code>ID</code> or <code>MSn</code> for <code>FOUTn</code>
		/// </summary>
		/// <param name="fvco"></param>
		/// <param name="fout"></param>
		/// <returns></returns>
		public static RationalFraction CalculateID(RationalFraction fvco, RationalFraction fout,
			byte rDivider)
		{
			// Example: fvco 800 MHz, fout 100 kHz and R 4 give 2000; fout 25 MHz and R 1 give 32.
			return ((fvco / fout) / new RationalFraction(rDivider));
		}

		/// <summary>
		/// Test whether the frequency ID isvalid.
		/// </summary>
		/// <param name="testForInt">A boolean that specifies whether the trying int or rational numbers for the divider values.</param>
		/// <param name="ID">A RationalFrequency that is the divisor for either the PLLA or PLLB.</param>
		/// <param name="channelNumber">An integer CLK channel index between 0 to 6. In the manual mode, the channel number is important to restrict the
		/// divider value to between values in MS_DIV or not.</param>
		/// <returns>A boolean that is true if the divider is valid and false if it is not valid.</returns>
		public static bool IsDividerValid(bool testForInt, RationalFraction ID, byte channelNumber)
		{
			// In manual mode CLK6 and CLK7 can only use MS_DIV, so they get the even 6–254 rule
			// and testForInt is ignored.
			if (!Si5350FindDividers.USE_AUTO_MODE)
			{
				if ((channelNumber == 6) || (channelNumber == 7))
				{
					return IsDividerValidForMSDIV(ID);
				}
			}
			
			if (testForInt)
			{
				// Accepts exactly 4, exactly 6, or anything from 8 to 2050; 5, 7 and 6.5 are
				// rejected. With testForInt the value must also be whole, so 12.5 passes only when
				// testForInt is false.
				return (
					(ID.IsWholeNumber())
					&& ((ID == new RationalFraction(MS_DIV_MIN))
					|| (ID == new RationalFraction(ID_REAL_MIN_2))
					|| ((ID >= new RationalFraction(ID_MIN)) && (ID <= new RationalFraction(ID_MAX)))));
			}
			return (
				(ID == new RationalFraction(MS_DIV_MIN))
				|| (ID == new RationalFraction(ID_REAL_MIN_2))
				|| ((ID >= new RationalFraction(ID_MIN)) && (ID <= new RationalFraction(ID_MAX))));
		}
	
		/// <summary>
		/// This method finds the rDivider value of the output which is a function of output frequency.
		/// </summary>
		/// <param name="outputFrequency">A RationalFraction that is the output frequency.</param>
		/// <returns>A byte that must be an integer value between 1 and 128 since this formula uses differentiation in
		/// Mathematica for the equation of different output frequencies.</returns>
		public static byte GetRDivider(RationalFraction outputFrequency)
		{
			return GetRDivider(true, outputFrequency);
		}
		public static byte GetRDivider(bool useMultisynth, RationalFraction outputFrequency)
		{
			byte[] rDividerSequence = new byte[] { 2, 4, 8, 16, 32, 64, 128};
			
			RationalFraction divider = null;
			// The threshold depends on the static mode, which is whatever the most recent
			// GetAnswer call set.
			if (USE_AUTO_MODE)
			{
				divider = new RationalFraction(ID_FOUT_MIN);
			}
			else
			{
				if (useMultisynth)
				{
					divider = new RationalFraction(ID_FOUT_MIN);
				}
				else
				{
					divider = new RationalFraction(MSDIV_FOUT_MIN);
				}
			}
			if (outputFrequency <= divider)	//	The logical test for whether the output frequency is really low, like in the kHz regime.
			{
				RationalFraction rDividerElem = null;
				RationalFraction temp = null;
				// Picks the smallest R that lifts the output to the threshold. With 320 kHz, a 100
				// kHz output gets R = 4, because 200 kHz is too low and 400 kHz is enough. An
				// output exactly at the threshold gets R = 2.
				for (int i = 0; i < rDividerSequence.Length; i++)
				{
					rDividerElem = new RationalFraction(rDividerSequence[i]);
					temp = outputFrequency * rDividerElem;
					if (temp >= (divider))	//	Choose closest rDivider value here for max granularity for divider and/or numerator.
					{
						return rDividerSequence[i];
					}
				}
				// Reached when even R = 128 leaves the output below the threshold, such as
				// anything under 2.5 kHz against 320 kHz, or a zero output.
				throw new ArgumentOutOfRangeException("output frequency", "The output frequency is out of range. attempted output frequency = " + outputFrequency.ToString());
			}
			return 1;
		}
		
		/// <summary>
		/// This method finds a PLL divider value such that the PLL is a high speed output for each channel
		/// selected in the program.
		/// </summary>
		/// <param name="foutgt80MHz">A RationalFraction that is the output frequency for either PLLA or PLLB.</param>
		/// <returns>A RationalFraction that is a the divider required so that the CLK is not in Integer Divider Mode and can be
		/// a high-speed output.</returns>
		public static RationalFraction FindID(RationalFraction foutgt80MHz, byte channel)
		{
			ArrayList functionReturnARRAY = null;
			if (USE_AUTO_MODE)
			{
				functionReturnARRAY = FindEvenIDs(true, foutgt80MHz, 1, false);
			}
			else
			{
				// In manual mode CLK6/CLK7 search only the even 6–254 MS_DIV range.
				if ((channel == 6) || (channel == 7))
				{
					functionReturnARRAY = FindEvenIDs(false, foutgt80MHz, 1, false);
				}
				else
				{
					functionReturnARRAY = FindEvenIDs(true, foutgt80MHz, 1, false);
				}
			}
			// Returns the largest even divider found. 0 means none, which callers test with > 0.
			if (functionReturnARRAY.Count > 0)
			{
				return (RationalFraction)(functionReturnARRAY[0]);
			}
			return new RationalFraction(0);
		}

		/// <summary>
		/// This method finds all even PLL divider values for foutgt88MHz.
		/// </summary>
		/// <param name="bestFout">A RationalFraction that is the best frequency for this scan for PLL frequency plan.</param>
		/// <returns>An ArrayList all of the PLL divider that are valid for this scan for PLL frequency plan.</returns>
		public static ArrayList FindEvenIDs(RationalFraction bestFout, byte rDivider, bool useShortScan)
		{
			return FindEvenIDs(true, bestFout, rDivider, useShortScan);
		}
		/// <summary>
		/// This method finds all even output divider values for bestFout.
		/// </summary>
		/// <param name="useMultisynth">A boolean that indicates whether to test for possible MS_DIV values as opposed to the IDx dividers.</param>
		/// <param name="bestFout">A RationalFraction that is the best frequency for this scan for PLL (IDx) or Multisynth (MS_DIVx) frequency plan.
		/// This is not the fvco value for a PLL, but the desired output.</param>
		/// <param name="rDivider">A byte that divides the bestFout value.</param>
		/// <param name="useShortScan">A boolean that indicates whether to use a limited scan of PLL (IDx) or Multisynth (MS_DIVx) dividers.</param>
		/// <returns>A RationalFraction array of all possible IDx or MS_DIVx divider values.</returns>
		public static ArrayList FindEvenIDs(bool useMultisynth, RationalFraction bestFout, byte rDivider, bool useShortScan)
		{
			double lowCutoff = Si5350FindDividers.FVCO_MIN;
			double highCutoff = Si5350FindDividers.FVCO_MAX;
			RationalFraction rationalLowCutoff = new RationalFraction(lowCutoff);
			RationalFraction rationalHighCutoff = new RationalFraction(highCutoff);
			RationalFraction ID = null;
			ArrayList functionReturnARRAY = new ArrayList();
			RationalFraction temp;
			int maxVal = Si5350FindDividers.ID_MAX;
			int minVal = Si5350FindDividers.ID_REAL_MIN_2;
			// The multisynth path keeps the floor at 4. The MS_DIV path raises the floor to 6 and
			// caps the top at 254 only in manual mode; in auto mode it still runs up to 2050.
			if (useMultisynth)
			{
				if (useShortScan)
				{
					maxVal = Si5350FindDividers.ID_SHORT;
				}
				else
				{
					maxVal = Si5350FindDividers.ID_MAX;
				}
			}
			else
			{
				minVal = Si5350FindDividers.MS_DIV_MIN;
				if (useShortScan)
				{
					maxVal = Si5350FindDividers.ID_SHORT;
				}
				else if (!USE_AUTO_MODE)
				{
					maxVal = Si5350FindDividers.MS_DIV_MAX;
				}
			}
			double dtemp;
			// The loop steps down by 2 from an even maximum (2050, 254 or 12), so only even
			// dividers are tried and the list comes back largest first. Callers that take element
			// 0 get the largest divider that keeps fvco in range. Example: 100 MHz with R = 1
			// yields 8 (800 MHz), then 6 (600 MHz).
			for (int i = maxVal; i >= minVal; i -= 2)
			{
				// The double test is only a quick filter; the exact rational product below
				// decides.
				dtemp = bestFout.ConvertToDouble() * i * rDivider;
				if ((dtemp >= lowCutoff) && (dtemp <= highCutoff))
				{
					ID = new RationalFraction((long)i);
					temp = bestFout * ID * new RationalFraction((long)rDivider);
					if ((temp >= rationalLowCutoff) && (temp <= rationalHighCutoff))
					{
						functionReturnARRAY.Add(ID);
					}
				}
			}
			return functionReturnARRAY;
		}

		/// <summary>
		/// Gets the frequency plan(s) for the list of outputs sent in.
		/// </summary>
		/// <param name="intIDList">An ArrayList set of dividers for the output of the CLK being tested.</param>
		/// <param name="bestChannelIndex">A byte in {0, 1, ..., 6} that is the best fout channel for PLL frequency plan determination.</param>
		/// <param name="usePllA">A boolean that specifies whether this method will choose PLL or PLLB as the highest output.</param>
		/// <param name="fouts">A reference double array from the Si5351.cs class in FrequencyPlanner.exe.</param>
		/// <returns>An ArrayList of Si5351_FreqPlans that are possible for the plan of frequencies, fouts.</returns>
		public static ArrayList ScanForValidPlans(
			bool runSort,
			bool lookForIntsOnly,
			ArrayList intIDList,
			byte bestChannelIndex,
			bool usePllA,
			RationalFraction fin,
			byte fDiv,
			Si5350OutputClockList fouts)
		{
			bool wasFrequencyPlanFound;
			ArrayList allPossFinalPlans = new ArrayList();
			RationalFraction IDto, id, fvcoTrunc, fb;

			// The scan starts from the frequency ahead of the R divider, so fvco = fout * R * ID.
			// Example: 100 kHz with R = 4 and ID = 2000 gives 800 MHz.
			RationalFraction foutOld = (fouts.GetChannel(bestChannelIndex).fout) *
				(new RationalFraction((long)fouts.GetChannel(bestChannelIndex).rDivider));
			RationalFraction pfdToUse = (fin / (new RationalFraction((long)fDiv)));
			for (int i = 0; i < intIDList.Count; i++)
			{
				IDto = (RationalFraction)intIDList[i];
				wasFrequencyPlanFound = true;
				fvcoTrunc = TruncateFvco(foutOld, IDto, pfdToUse);
				fb = CalculateFBID(fvcoTrunc, pfdToUse);
				Si5350FreqPlan tempObject = new Si5350FreqPlan();
				tempObject.fin = new RationalFraction(fin);
				tempObject.pfd = pfdToUse;
				tempObject.fdiv = fDiv;
				tempObject.fvco = fvcoTrunc;
				tempObject.fbDivider = fb;
				// The candidate works on a clone, so a rejected plan leaves the caller's list
				// untouched. Each plan's clocks keep the same indices as fouts.
				tempObject.clocks = (Si5350OutputClockList)fouts.Clone();
				// A zero fvco comes only from TruncateFvco flooring all the way down, and such a
				// candidate is never added.
				if (fvcoTrunc != new RationalFraction(0))
				{
					for (byte j = 0; j < tempObject.clocks.Count; j++)
					{
						if (j == bestChannelIndex)
						{
							tempObject.clocks.GetChannel(j).divider = IDto;
							tempObject.clocks.GetChannel(j).originalLocation = j;
							if (usePllA)
							{
								tempObject.clocks.GetChannel(j).pllSource = Si5350OutputClock.PllLocation.PLLA;
							}
							else
							{
								tempObject.clocks.GetChannel(j).pllSource = Si5350OutputClock.PllLocation.PLLB;
							}
						}
						else if (tempObject.clocks.GetChannel(j).isEnabled &&
							(tempObject.clocks.GetChannel(j).pllSource == Si5350OutputClock.PllLocation.Either))
						{
							id = CalculateID(tempObject.fvco, tempObject.clocks.GetChannel(j).fout,
								tempObject.clocks.GetChannel(j).rDivider);
							if (IsDividerValid(lookForIntsOnly, id, j))
							{
								tempObject.clocks.GetChannel(j).divider = id;
								tempObject.clocks.GetChannel(j).originalLocation = j;
								if (usePllA)
								{
									tempObject.clocks.GetChannel(j).pllSource = Si5350OutputClock.PllLocation.PLLA;
								}
								else
								{
									tempObject.clocks.GetChannel(j).pllSource = Si5350OutputClock.PllLocation.PLLB;
								}
							}
							else
							{
								// usePllA is fixed for the whole call. A channel that does not fit
								// leaves a PLLA candidate alive, with that channel set back to
								// Either. For PLLB, any such channel rejects the candidate.
								wasFrequencyPlanFound = usePllA;
								tempObject.clocks.GetChannel(j).pllSource=Si5350OutputClock.PllLocation.Either;
							}
						}
					}
				}
				else
				{
					wasFrequencyPlanFound = false;
				}
				if (wasFrequencyPlanFound)
				{
					allPossFinalPlans.Add(tempObject);
				}
			}
			if (runSort)
			{
				allPossFinalPlans.Sort(0, allPossFinalPlans.Count, Si5350FreqPlan.DividerCountDescendingSorter);
			}
			return allPossFinalPlans;
		}
		/// <summary>
		/// Designed for the autodetection mode, just using that mode. This finds the possible dividers in order to have one
		/// output channel in that PLL owner.
		/// </summary>
		/// <param name="bestChannelIndex">A byte that is the channel whose output frequency is exactly the best frequency for that possible output divider.</param>
		/// <param name="pll">A PLLA or PLLB setting.</param>
		/// <param name="fin">A RationalFraction that is the input frequency.</param>
		/// <param name="fDiv">A byte that is a divisor for the input frequency.</param>
		/// <param name="allfouts">A Si5350OutputClockList object of a copy of the Si5351.cs class' fouts array.</param>
		/// <returns>An ArrayList of frequency plans for the list of outputs sent in.</returns>
		public static ArrayList ScanForValidPlans(
			byte bestChannelIndex,
			Si5350OutputClock.PllLocation pll,
			RationalFraction fin,
			byte fDiv,
			Si5350OutputClockList allfouts)
		{
			bool wasFrequencyPlanFound;
			ArrayList allPossFinalPlans = new ArrayList();
			RationalFraction ID, id, fvcoTrunc, fb;
			// pfd = fin / fDiv; for example, 100 MHz / 4 = 25 MHz.
			RationalFraction pfdToUse = (fin / (new RationalFraction((long)fDiv)));
			RationalFraction foutOld = (allfouts.GetChannel(bestChannelIndex).fout) *
				(new RationalFraction((long)allfouts.GetChannel(bestChannelIndex).rDivider));

			ArrayList intIDList = FindEvenIDs(allfouts.GetChannel(bestChannelIndex).fout,
				allfouts.GetChannel(bestChannelIndex).rDivider, false);
			for (int i = 0; i < intIDList.Count; i++)
			{
				ID = (RationalFraction)intIDList[i];
				wasFrequencyPlanFound = true;
				fvcoTrunc = TruncateFvco(foutOld, ID, pfdToUse);
				fb = CalculateFBID(fvcoTrunc, pfdToUse);
				Si5350FreqPlan tempObject = new Si5350FreqPlan();
				tempObject.fin = new RationalFraction(fin);
				tempObject.pfd = pfdToUse;
				tempObject.fdiv = fDiv;
				tempObject.fvco = fvcoTrunc;
				tempObject.fbDivider = fb;
				tempObject.clocks = new Si5350OutputClockList();
				for (byte j = 0; j < allfouts.Count; j++)
				{
					// Only channels already bound to this PLL take part, so a channel left on
					// Either is never placed by this overload.
					if (allfouts.GetChannel(j).isEnabled && (allfouts.GetChannel(j).pllSource == pll))
					{
						if (j == bestChannelIndex)
						{
							tempObject.clocks.AddChannel(allfouts.GetChannel(j).fout, pll, ID,
								allfouts.GetChannel(j).rDivider, j);
						}
						else
						{
							id = CalculateID(tempObject.fvco, allfouts.GetChannel(j).fout, 
								allfouts.GetChannel(j).rDivider);
							if (IsDividerValid(false, id, j))
							{
								tempObject.clocks.AddChannel(allfouts.GetChannel(j).fout, pll, id, 
									allfouts.GetChannel(j).rDivider, j);
							}
							else
							{
								// One channel that does not fit drops the whole candidate, so
								// every plan returned places all channels bound to this PLL.
								wasFrequencyPlanFound=false;
								break;
							}
						}
					}
				}
				if (wasFrequencyPlanFound)
				{
					allPossFinalPlans.Add(tempObject);
				}
			}
			return allPossFinalPlans;
		}
		
		/// <summary>
		/// This method finds the input frequency divider `R` from `Fvco/R` from the maximum PFD frequency of 40 MHz..
		/// </summary>
		/// <param name="inputFrequency">A RationalFraction that is the frequency of the input, which indirectly sets the PFD frequency or
		/// the frequency into the PFD detection apparatus. It's the frequency one divisio above the PFD frequency.</param>
		/// <returns>A byte between one of the following: (1, 2, 4, 8)</returns>
		public static byte GetFDivider(RationalFraction inputFrequency)
		{
			byte[] rDividerSequence = new byte[] { 2, 4, 8};
			RationalFraction PFD_MAX = new RationalFraction(Si5350FindDividers.PFD_MAX);
			// Example: 100 MHz divided by 2 is 50 MHz, still over 40 MHz, so 4 is returned (25
			// MHz). Inputs above 320 MHz throw, and inputs of 40 MHz or less return 1.
			if (inputFrequency > (PFD_MAX))
			{
				RationalFraction fDividerElem = null;
				RationalFraction temp = null;
				for (int i = 0; i < rDividerSequence.Length; i++)
				{
					fDividerElem = new RationalFraction((long)rDividerSequence[i]);
					temp = inputFrequency / fDividerElem;
					if (temp <= (PFD_MAX))
					{
						return rDividerSequence[i];
					}
				}
				throw new ArgumentOutOfRangeException("input frequency", "The input frequency is out of range. attempted input frequency = " + inputFrequency.ToString());
			}
			return 1;
		}
	
		/// <summary>
		/// This method has the following steps:
		/// 1. Create the FVCO from the input Best Fout frequency and the intID.
		/// 2. If the TruncationNeeded method in the Si5351_FreqPlan Object says yes:
		///		1. Modify the FVCO Best Fout by doing a floor on the FVCO... the TruncationNeeded has
		///		the Best Doubleing Point Representable on the FVCO, and will pick a number that's
		///		'good enough' to represent the FVCO and not create a jitter condition.
		/// </summary>
		/// <param name="bestFout">A RationalFraction that is the input frequency.</param>
		/// <param name="intID">A byte that is the integer divider - or an 'even' divider for the clock being used
		/// to determine the frequency plan boundaries.</param>
		/// <returns>A RationalFraction that is better representible on a floating-point processor like
		/// 32-Bit, 64-Bit, and 80-Bit processors since the FB divider has 38-bits (italix) of dynamic range.</returns>
		public static RationalFraction TruncateFvco(
			RationalFraction bestFout,
			RationalFraction intID,
			RationalFraction pfdToUse)
		{
			// FRACTION_MAX is static and shared by every one-argument MultiSynthTruncation, so it
			// is set on each call to make the check below use the Si5350 limit.
			MultiSynthTruncation.FRACTION_MAX = MultiSynthTruncation.SI5350_MAX;
			RationalFraction fvco = bestFout * intID;
			long temp1 = 0;
			long elem = 10L;

			MultiSynthTruncation fbDivider = new MultiSynthTruncation(CalculateFBID(fvco, pfdToUse));
			if (fbDivider.IsTruncationNeeded())	//	This is the actual bug catcher
			{
				while (fbDivider.IsTruncationNeeded())
				{
					// Each pass floors the untruncated fvco to a multiple of elem (10, 100, 1000,
					// ...) and checks the feedback divider again, so the first step that makes
					// fvco / pfd representable is kept. Example: 812,345,678.5 Hz becomes
					// 812,345,670, then 812,345,600, then 812,345,000.
					temp1 = (long)(Math.Floor(fvco.ConvertToDouble() / (elem * 1.0)) * elem);
					fbDivider = new MultiSynthTruncation((decimal)temp1 / pfdToUse);
					elem *= 10L;
				}
				// The result is a whole number of hertz, never above the input. A value in 600–900
				// MHz stays at or above 600 MHz for steps up to 10^8, but a step of 10^9 floors it
				// to 0. Callers treat a zero fvco as no plan.
				fvco = new RationalFraction(temp1);
			}
			return fvco;
		}

		/// <summary>
		/// Static, so every instance and every static helper here reads the mode set by the most
		/// recent GetAnswer call on any instance. It starts as true.
		/// </summary>
		private static bool USE_AUTO_MODE = true;

		public enum Si5350Mode
		{
			VCXO,
			PLL,
			Generator,
			Disable,
			Synthesizer
		}
	}
}
