namespace FrequencyPlanner
{
	#region Using directives

	using System;
	using System.Collections;
	using FlexClkHelper = FlexClock.FlexClkHelper;
	#endregion
	/// <summary>
	/// Builds frequency plans by running a scan once per output channel as the preferred channel,
	/// then ranks the merged plans.
	/// </summary>
	public class FrequencyPlanPLLScanAdvanced
	{
		#region Methods
		

		
		//Si5335 only.
		public ArrayList FindAllSolutions(double finHz, double[] fouts)
		{
			RationalFraction[] fout = new RationalFraction[fouts.Length];

			for(byte i=0; i<fouts.Length; i++)
			{
				fout[i] = new RationalFraction(fouts[i]);
			}

			// Does not touch the Common Fvco limits, so whatever limits an earlier call left in
			// place still apply.
			return FindAllSolutions(new RationalFraction(finHz),fout);
		}

		public ArrayList FindAllSolutions(RationalFraction finHz, RationalFraction[] fouts, FlexClkHelper.Si5335LoopBandwidthOption option)
		{
			// Writes the static Common Fvco limits before the search, and they stay set for every
			// later search in the process.
			SetSi5335FvcoRange(fouts, option);

			ArrayList solutions = FindAllSolutions(finHz, fouts);

			if(solutions.Count == 0)
			{
				// Fallback when the scan finds nothing. This static fixed Fvco stays at this value
				// for later FrequencyPlanPLL use too.
				FrequencyPlanPLL.FIXED_FVCO_HZ = 2425000000L;
				FrequencyPlanPLL fpp = new FrequencyPlanPLL();
				FreqPlanComponents fpc = fpp.FindDividers(finHz, fouts, true, false);
				// The returned list always holds exactly this one FindDividers result in place of
				// the empty scan result.
				solutions.Clear();
				solutions.Add(fpc);
			}

			return solutions;
		}

		public ArrayList FindAllSolutions(double finHz, double[] fouts, FlexClkHelper.Si5335LoopBandwidthOption option)
		{
			RationalFraction[] fout = new RationalFraction[fouts.Length];

			byte i;
			for(i=0; i<fouts.Length; i++)
			{
				fout[i] = new RationalFraction(fouts[i]);
			}

			// The limits come from the converted outputs; the double overload then converts the
			// same values again.
			SetSi5335FvcoRange(fout,option);

			ArrayList solutions = FindAllSolutions(finHz, fouts);

			if(solutions.Count==0)
			{
				FrequencyPlanPLL.FIXED_FVCO_HZ = 2425000000L;
				FrequencyPlanPLL fpp = new FrequencyPlanPLL();
				FreqPlanComponents fpc = fpp.FindDividers(new RationalFraction(finHz), fout, true, false);
				solutions.Clear();
				solutions.Add(fpc);
			}
			return solutions;
		}


		/// <summary>
		/// Only Bw975k and Bw475k change the limits; any other option leaves the previous Common
		/// limits in force.
		/// </summary>
		private void SetSi5335FvcoRange(RationalFraction[] fouts,FlexClkHelper.Si5335LoopBandwidthOption option)
		{
			//Change these depending on what is currently being programmed to the device
			//default option
			if(option == FlexClkHelper.Si5335LoopBandwidthOption.Bw975k)
			{
				Common.MAXIMUM_FVCO_HZ = 2840000000L;
				Common.MINIMUM_FVCO_HZ = 2200000000L;
			}
			//user option for low BW
			else if(option == FlexClkHelper.Si5335LoopBandwidthOption.Bw475k)
			{
				Common.MINIMUM_FVCO_HZ = 2425000000L;

				bool j = false;

				for(int i=0; i<fouts.Length; i++)
				{
					// One output above 325 MHz is enough to raise the Bw475k maximum from 2.6 GHz
					// to 2.8 GHz.
					if(fouts[i].ConvertToDouble() > 3.25e8)
					{
						j = true;
						break;
					}
				}

				if(j)
				{
					Common.MAXIMUM_FVCO_HZ = 2800000000L;
				}
				else
				{
					Common.MAXIMUM_FVCO_HZ = 2600000000L;
				}
			} //end else if
		}



		public ArrayList FindAllSolutions(RationalFraction finHz, RationalFraction[] fouts)
		{
			// Static flag, so it also stays off for any other FrequencyPlanPLLScan use after this
			// call.
			FrequencyPlanPLLScan.SWITCH_BEST_CHANNEL_IF_NECESSARY = false;
			ArrayList list = new ArrayList();
			FrequencyPlanPLLScan fp = new FrequencyPlanPLLScan();

			// Each pass treats channel i as the best channel, so one plan set can appear several
			// times, tagged with different bestChannel values.
			for(int i=(fouts.Length-1); i>=0; i--)
			{
				ArrayList temp = fp.FindAllSolutions(finHz,fouts,(byte)i);
				list.AddRange(temp);
			}

			list.Sort(0, list.Count, FreqPlanComponents.DividerCountAndAbsFvcoTo2G5AscendingSorter);

			return list;
		}

		/// <summary>
		/// Returns null on an empty list. Otherwise picks between the top plan tagged bestChannel
		/// and the top plan tagged with any other channel, preferring the bestChannel plan.
		/// </summary>
		public FreqPlanComponents FindBestSolution2(ArrayList solutions, byte bestChannel)
		{
			if(solutions.Count==0)
				return null;

			ArrayList mainList = new ArrayList();
			ArrayList mainList2 = new ArrayList();
			FreqPlanComponents fpc = null, fpc2 = null, fpc3 = null;
			byte main = 0,main2=0;

			for(int i = 0; i<solutions.Count; i++)
			{
				fpc = (FreqPlanComponents)solutions[i];
				if(fpc.bestChannel==bestChannel)
				{
					mainList.Add(fpc);
				}
				else
				{
					mainList2.Add(fpc);
				}
			}

			//////////////////////////////////////////////////////////////////////////////
			///This if-statement deals with mainList which is the one on the bestChannel 
			///which is the current selected channel.
			//////////////////////////////////////////////////////////////////////////////
			if(mainList.Count>0)
			{
				mainList.Sort(0, mainList.Count, FreqPlanComponents.DividerCountAndAbsFvcoTo2G5AscendingSorter);
				fpc2 = (FreqPlanComponents)mainList[0];
				main = fpc2.GetNumberOfIntegerDividersAll();
			}

			///////////////////////////////////////////////////////////////////////////////
			///This if-statement deal with the mainList2 which is the one on the 
			///other channels other than the current selected one.
			///////////////////////////////////////////////////////////////////////////////

			if(mainList2.Count>0)
			{
				mainList2.Sort( 0, mainList2.Count, FreqPlanComponents.DividerCountAndAbsFvcoTo2G5AscendingSorter);
				fpc3 = (FreqPlanComponents)mainList2[0];
				main2 = fpc3.GetNumberOfIntegerDividersAll();	
			}

			if(mainList.Count>0 && mainList2.Count==0)
				return fpc2;
			else if(mainList.Count==0 && mainList2.Count>0)
				return fpc3;
			else if(main >= fpc2.channelsUsedCount)
				return fpc2;
			else if(main2 >= fpc3.channelsUsedCount)
				return fpc3;
			else if( main2 > main && fpc3.GetOutputChannel(bestChannel).dividerID.IsWholeNumber()==true)
				return fpc3;
			else if(main > 1)
				return fpc2;	
			else 
				return fpc2;
		} 

		/// <summary>
		/// Like FindBestSolution2, but it ranks by integer divider count first and compares
		/// GetNumberOfIntegerDividers instead of GetNumberOfIntegerDividersAll. The caller's list
		/// order is left untouched.
		/// </summary>
		public FreqPlanComponents FindBestSolution(ArrayList solutions, byte bestChannel)
		{
			/////////////////////////////////////////////////////////////////////////////
			///Check if the solutions list is empty.If it is then it will return null 
			/// and it will go on to the next optimization scheme (FindBestSolution2) 
			/////////////////////////////////////////////////////////////////////////////
			if(solutions.Count==0)
				return null;

	/////////////////////////////////////////////////////////////////////////////
	///Initialization of all the variables and sorting of the solutions array.
	/// This is needed because we have to sort all the solution to the specified
	/// criteria before we pick the first one in the solutions array.
	/////////////////////////////////////////////////////////////////////////////	
	ArrayList currentChannelSolutions = new ArrayList();
	ArrayList otherChannelSolutions = new ArrayList();
	FreqPlanComponents fpc = null, currentChannelBestSolution = null, otherChannelBestSolution = null;
	byte numberOfIntDividersInCurrentChannelBestSolution = 0, numberOfIntDividersInOtherChannelBestSolution=0;
	
	//Sort a copy of the solutions by integer divider count, descending
	ArrayList solutionsClone = new ArrayList(solutions);
	solutionsClone.Sort(0, solutionsClone.Count, FreqPlanComponents.IntIDCounterDescending);


	//Add solution with the current output selected to the currentChannelSolutions 
	//and the others to otherChannelSolutions.
	for(int i = 0; i<solutionsClone.Count; i++)
	{
		// Splitting keeps the descending order, so index 0 of each group has the most integer
		// dividers.
		fpc = (FreqPlanComponents)solutionsClone[i];
		if(fpc.bestChannel == bestChannel)
		{
			currentChannelSolutions.Add(fpc);
		}
		else
		{
			otherChannelSolutions.Add(fpc);
		}
	}

	///////////////////////////////////////////////////////////////////
	///Check if the currentChannelSolutions array list is empty or not. If it  
	///is not empty, then the best solution is the first one. The 
	///getNumberOfIntegerDividers gets the total number of whole number 
	///dividers in the current channel of the first solution.
	///////////////////////////////////////////////////////////////////
	if(currentChannelSolutions.Count>0)
	{
		currentChannelBestSolution = (FreqPlanComponents)currentChannelSolutions[0];
		numberOfIntDividersInCurrentChannelBestSolution = currentChannelBestSolution.GetNumberOfIntegerDividers();
	}

	///////////////////////////////////////////////////////////////////
	///Checks if there is available element in otherChannelSolutions (arrayList 
	///holding all the other channels not currently selected).If it is 
	///not empty, it will take the first element and gets the total number 
	///of whole number dividers in current channel
	///////////////////////////////////////////////////////////////////
	if(otherChannelSolutions.Count>0)
	{
		otherChannelBestSolution = (FreqPlanComponents)otherChannelSolutions[0];
		numberOfIntDividersInOtherChannelBestSolution = otherChannelBestSolution.GetNumberOfIntegerDividers();
	}
	
	////////////////////////////////////////////////////////////////////
	///Check if currentChannelSolutions is not empty but otherChannelSolutions is empty.
	///It first checks the number of integer dividers of the best solution
	///in the current channel.
	////////////////////////////////////////////////////////////
	if(currentChannelSolutions.Count>0 && otherChannelSolutions.Count==0)
	{
		/////////////////////////////////////////////////
		//Check against the channelsUsedCount
		/////////////////////////////////////////////////
		if(numberOfIntDividersInCurrentChannelBestSolution == currentChannelBestSolution.channelsUsedCount)
		{
			// With a single integer divider the count no longer separates the plans, so the list
			// is re-sorted by the Fvco sorter alone.
			if(numberOfIntDividersInCurrentChannelBestSolution == 1)
			{
				///////////////////////////////////
				//Sort the solutions according to the fvcoABS
				//and pick out the first 
				///////////////////////////////////
				currentChannelSolutions.Sort(0, currentChannelSolutions.Count, FreqPlanComponents.AbsFvcoTo2G5AscendingSorter);
				return (FreqPlanComponents)currentChannelSolutions[0];
			}
			else
			{
				// Several integer dividers cover every used channel, so the integer-count winner
				// is kept.
				return currentChannelBestSolution;
			}
		}
		else if(numberOfIntDividersInCurrentChannelBestSolution > 1)
		{
			return currentChannelBestSolution; 
		}
		else
		{
			// At most one integer divider, so Fvco distance decides. The in-place sort discards
			// the integer-count order.
			currentChannelSolutions.Sort(0, currentChannelSolutions.Count, FreqPlanComponents.AbsFvcoTo2G5AscendingSorter);
			return (FreqPlanComponents)currentChannelSolutions[0];
		}
	}
	else if(currentChannelSolutions.Count == 0 && otherChannelSolutions.Count>0)
	{
		return otherChannelBestSolution;
	}
	////////////////////////////////////////////////////
	///Solutions exist in both the current and the other channels.
	////////////////////////////////////////////////////
	else 
	{
		////////////////////////////////////////////////////////////////
		///Checks the number of integer dividers of the best solution
		///on the current output against the channels used.
		////////////////////////////////////////////////////////////////
		if(numberOfIntDividersInCurrentChannelBestSolution == currentChannelBestSolution.channelsUsedCount)
		{
			if(numberOfIntDividersInCurrentChannelBestSolution == 1)
			{
				currentChannelSolutions.Sort(0, currentChannelSolutions.Count, FreqPlanComponents.AbsFvcoTo2G5AscendingSorter);
				return (FreqPlanComponents)currentChannelSolutions[0];
			}
			else
			{
				return currentChannelBestSolution;
			}
		}
		else if(numberOfIntDividersInOtherChannelBestSolution == otherChannelBestSolution.channelsUsedCount)
		{
			// The current channel's top plan is not all-integer, but the other channel's is.
			return otherChannelBestSolution; 
		}
		else if( numberOfIntDividersInOtherChannelBestSolution > numberOfIntDividersInCurrentChannelBestSolution && 
			otherChannelBestSolution.GetOutputChannel(bestChannel).dividerID.IsWholeNumber()==true)
		{
			// A plan from another channel is taken only if bestChannel's own divider in it is
			// whole.
			return otherChannelBestSolution; 
		}
		else if(numberOfIntDividersInCurrentChannelBestSolution > 1)
		{
			// Falls back to the current channel's integer-count winner before the Fvco-only
			// ranking.
			return currentChannelBestSolution; 
		}
		else 
		{
			currentChannelSolutions.Sort(0, currentChannelSolutions.Count, FreqPlanComponents.AbsFvcoTo2G5AscendingSorter);
			return (FreqPlanComponents)currentChannelSolutions[0];
		}
	}
} 

		#endregion
	}
}
