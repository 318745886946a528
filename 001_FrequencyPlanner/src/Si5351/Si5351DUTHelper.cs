using System;

using FrequencyPlanner;
using Si5351;

namespace Si5351
{
    /// <remarks>
    /// This class is a helper class for the HUT. 
    /// It aids in making sure that the Si5351 is programmed properly. This class should provide you with a blueprint
    /// of how to program the part appropriately. It is recomended you use this only as
    /// a reference for programming the Si5351. 
    /// </remarks>
    public class Si5351DUTHelper
    {
        /// <summary>
        /// maximum number of channels supported by the Si535X
        /// </summary>
        public const byte MAXIMUM_CHANNEL_COUNT = 8;
        /// <summary>
        /// Modulation Rate used for the SSOC setting
        /// </summary>
        public const int MODULATION_RATE = 31500;
        /// <summary>
        /// Every read and write goes through this device; the helper keeps no register values of
        /// its own.
        /// </summary>
        private Si5351DUT dut;

        #region constructor

        
        public Si5351DUTHelper(Si5351DUT d)
        {
            this.dut = d;
        }

        #endregion

        /// <summary>
        /// Sets all of the register values on the Si5350. This also resets all registers.
        /// </summary>
        /// <remarks>Use this method to set all the output drivers, the PLLS, and the output clocks
        /// on the si5350 based upon the inputs from the frequency planner user interface
        /// </remarks>
        /// <param name="config">Flow object contaning all of the individual objects needed to 
        /// set a configuration including the output drivers, the PLLs, and output clocks.</param>
        public void ApplyConfiguration(Si535xDef deviceType, Si5350Blocks config)
        {
            RationalFraction fvcoA = new RationalFraction(0);
            RationalFraction fvcoB = new RationalFraction(0);

            bool useXtalPlanA = false;
            bool useXtalPlanB = false;

            // Channels are cleared first so that any channel the plans leave out ends with zero
            // dividers and offsets, not values from an earlier configuration.
            ResetChannels();

            if (config.planA != null)
                useXtalPlanA = config.planA.useCrystal;
            if (config.planB != null)
                useXtalPlanB = config.planB.useCrystal;
            
            if(deviceType.mode == Si5350FindDividers.Si5350Mode.Generator)
            {
                dut.WriteSetting(BitField51.xo_reflos_mask, 0);
                dut.WriteSetting(BitField51.cmos_reflos_mask, 1);
            }
            else    // PLL Mode
            {
                // In PLL mode the two loss-of-signal masks follow which inputs are in use. If
                // every present plan is on the crystal, xo is 0 and cmos is 1. If every present
                // plan is on CLKIN, xo is 1 and cmos is 0. If one plan is on each, both are 0.
                // With no plan at all the second branch is taken, because both crystal flags stay
                // false.
                if((useXtalPlanA && useXtalPlanB)
                    || (useXtalPlanA && config.planB == null)
                    || (useXtalPlanB && config.planA == null))
                {
                    dut.WriteSetting(BitField51.xo_reflos_mask, 0);
                    dut.WriteSetting(BitField51.cmos_reflos_mask, 1);
                }
                else if ((!useXtalPlanA && !useXtalPlanB)
                    || (!useXtalPlanA && config.planB == null)
                    || (!useXtalPlanB && config.planA == null))
                {
                    dut.WriteSetting(BitField51.xo_reflos_mask, 1);
                    dut.WriteSetting(BitField51.cmos_reflos_mask, 0); 
                }
                else
                {
                    dut.WriteSetting(BitField51.xo_reflos_mask, 0);
                    dut.WriteSetting(BitField51.cmos_reflos_mask, 0);
                }
            }
            if(config.drivers != null)
                SetOutputDriver(config.drivers, useXtalPlanA, useXtalPlanB);

            

            // SetPLL runs before the spread-spectrum call because it may truncate fbDivider, and
            // the spread call reads the stored value.
            SetPLL(deviceType.mode, config.planA, config.planB);

            if (config.planA != null)
            {
                useXtalPlanA = config.planA.useCrystal;
                fvcoA = config.planA.fvco;
                SetOutputClock(config.planA.profile, config.planA.clocks);

                if (config.planA.sscDir == Si5351DUT.SpreadDirection.Off)
                {
                    // With spread off, zeros are passed for the spread amount, PFD and feedback
                    // divider.
                    dut.SetSpreadSpectrum(0, MODULATION_RATE,1,Si5351DUT.SpreadDirection.Off,new RationalFraction(0), new RationalFraction(0));
                }
                else
                {
                    dut.SetSpreadSpectrum(config.planA.spreadAmount, MODULATION_RATE, 1, 
                        config.planA.sscDir, config.planA.pfd, config.planA.fbDivider);
                    if(!deviceType.useI2C)
                        dut.WriteSetting(BitField51.ssc_en, 0); // since LIMIT is written is sets the en enable bit
                }
            }

            
            if (config.planB != null)
            {
                fvcoB = config.planB.fvco;
                useXtalPlanB = config.planB.useCrystal;

                SetOutputClock(config.planB.profile, config.planB.clocks);

                // The VCXO is set from plan B in Generator and VCXO mode.
                if (deviceType.mode != Si5350FindDividers.Si5350Mode.PLL)
                    dut.SetVCXO(config.planB.Kv, 3.3, config.planB.fbDivider , false);
            }

            // Offsets are written last because they need both VCO frequencies. An absent plan
            // leaves its fvco at 0, so clocks on that PLL get offset 0.
            SetPhaseOffset(config.GetCombinedClockList(), fvcoA, fvcoB);

        }

        /// <summary>
        /// Sets the frequencyPlan for the plls, the rate multiplier and the bypass based upon input parameters
        /// </summary>
        /// <remarks>This method calculates the PLL values and upates some PLL related settings.</remarks>
        /// <param name="planA">Sepcifies the frequency plan information for PLL A.</param>
        /// <param name="planB">Sepcifies the frequency plan information for PLL B.</param>
        public void SetPLL(Si5350FindDividers.Si5350Mode mode, Si5350FreqPlan planA, Si5350FreqPlan planB)
        {
            
            Multisynth.IDRegisters registerValuesA = new Multisynth.IDRegisters();
            Multisynth.IDRegisters registerValuesB = new Multisynth.IDRegisters();
   
            if (planA == null)
            {
                dut.WriteSetting(BitField51.fba_int, 0);
                dut.WriteSetting(BitField51.fba_n, 0);
                dut.WriteSetting(BitField51.fba_r, 0);
                dut.WriteSetting(BitField51.plla_xoselb, 0);

            }
            else
            {
                // Feedback dividers below 4 write all-zero int, n and r. From 4 up the divider may
                // be truncated first. The truncated value is stored back into planA.fbDivider, so
                // the bypass test below and the later spread-spectrum call in ApplyConfiguration
                // both use the truncated divider.
                if (planA.fbDivider >= new RationalFraction(4))
                {
                    MultiSynthTruncation truncation = new MultiSynthTruncation(MultiSynthTruncation.SI5350_MAX, planA.fbDivider);

                    if (truncation.IsTruncationNeeded())
                    {
                        planA.fbDivider = truncation.Truncate();
                    }
                    registerValuesA = Multisynth.GetRegisterValues(planA.fbDivider);
                }
                else
                {
                    registerValuesA.intreg = 0;
                    registerValuesA.nreg = 0;
                    registerValuesA.resreg = 0;
                }
                // The bypass bit is set only when the divider is whole and its w is even. For
                // example, 36 gives 1, while 35 and 36.5 give 0. The output multisynths use the
                // same rule.
                if (planA.fbDivider.IsWholeNumber() && (planA.fbDivider.w % 2) == 0)
                {
                    dut.WriteSetting(BitField51.idfba_pibyp, 1);
                }
                else
                {
                    dut.WriteSetting(BitField51.idfba_pibyp, 0);
                }

                dut.WriteSetting(BitField51.fba_int, (long)registerValuesA.intreg);
                dut.WriteSetting(BitField51.fba_n, (long)registerValuesA.nreg);
                dut.WriteSetting(BitField51.fba_r, (long)registerValuesA.resreg);
		    }

            if (planB == null)
            {
                dut.WriteSetting(BitField51.fbb_int, 0);
                dut.WriteSetting(BitField51.fbb_n, 0);
                dut.WriteSetting(BitField51.fbb_r, 0);
                dut.WriteSetting(BitField51.pllb_xoselb, 0);
            }
            else
            {
                if (planB.fbDivider >= new RationalFraction(4))
                {
                    MultiSynthTruncation truncation = new MultiSynthTruncation(MultiSynthTruncation.SI5350_MAX, planB.fbDivider);

                    if (truncation.IsTruncationNeeded())
                    {
                        planB.fbDivider = truncation.Truncate();
                    }
                    registerValuesB = Multisynth.GetRegisterValues(planB.fbDivider);
                }
                else
                {
                    registerValuesB.intreg = 0;
                    registerValuesB.nreg = 0;
                    registerValuesB.resreg = 0;
                }
                if (planB.fbDivider.IsWholeNumber() && (planB.fbDivider.w % 2) == 0)
                {
                    dut.WriteSetting(BitField51.idfbb_pibyp, 1);
                }
                else
                {
                    dut.WriteSetting(BitField51.idfbb_pibyp, 0);
                }

                dut.WriteSetting(BitField51.fbb_int, (long)registerValuesB.intreg);
                dut.WriteSetting(BitField51.fbb_n, (long)registerValuesB.nreg);
                dut.WriteSetting(BitField51.fbb_r, (long)registerValuesB.resreg);
            }
            // xo_cl is a single field. Plan A's load capacitance wins when both plans exist, and
            // nothing is written when neither does.
            if(planA != null)
            {
                dut.WriteSetting(BitField51.xo_cl, planA.loadCap);
            }
            else if (planB != null)
            {
                dut.WriteSetting(BitField51.xo_cl, planB.loadCap);
            }

            // fdiv_ratio is one field shared by both PLLs. In PLL mode plan B is written after
            // plan A, so when both plans are present plan B's value is the one kept. For example,
            // plan A on CLKIN with fdiv 2 and plan B on the crystal leaves fdiv_ratio at 0.
            if(mode != Si5350FindDividers.Si5350Mode.PLL)
            {
                dut.WriteSetting(BitField51.fdiv_ratio, 0); // sets the FDIV value
                dut.WriteSetting(BitField51.plla_xoselb, 0); // XTAL select for PLLA
                dut.WriteSetting(BitField51.pllb_xoselb, 0); // XTAL select for PLLB
            }
            
            else if (mode == Si5350FindDividers.Si5350Mode.PLL)
            {
                if (planA != null)
                {
                    if (planA.useCrystal == true)
                    {
                        dut.WriteSetting(BitField51.fdiv_ratio, 0); // sets the FDIV value
                        dut.WriteSetting(BitField51.plla_xoselb, 0); // XTAL
                    }
                    else
                    {
                        dut.WriteSettingDecimalFormat(BitField51.fdiv_ratio, planA.fdiv);
                        dut.WriteSetting(BitField51.plla_xoselb, 1); // CLKIN
                    }
                   
                }

                if (planB != null)
                { 
                    if (planB.useCrystal == true)
                    {
                        dut.WriteSetting(BitField51.fdiv_ratio, 0); // sets the FDIV value
                        dut.WriteSetting(BitField51.pllb_xoselb, 0); // XTAL
                    }
                    else
                    {
                        dut.WriteSettingDecimalFormat(BitField51.fdiv_ratio, planB.fdiv);
                        dut.WriteSetting(BitField51.pllb_xoselb, 1); // CLKIN
                    }
                }
            }

            // These fixed values are written on every call, whatever the plans hold.
            dut.WriteSetting(BitField51.plla_inselb, 0); // Differential XTAL
            dut.WriteSetting(BitField51.pllb_inselb, 0); // Differential XTAL

            dut.WriteSetting(BitField51.pllab_kv2i, 3); // 4.7K reistor
            dut.WriteSetting(BitField51.id_slewcalb, 12);
            dut.WriteSetting(BitField51.id_slewcala, 12);
            dut.WriteSetting(BitField51.plla_cl, 2);
            dut.WriteSetting(BitField51.pllb_cl, 2);
            dut.WriteSetting(BitField51.id_picala, 0);
            dut.WriteSetting(BitField51.id_picalb, 0);
		}
        /// <summary>
        /// Resets all of the output channels to the default value. Primarily this sets the offset and bypass.
        /// </summary>
        /// <remarks>This method is only used when initializing the IC to insure all the channels are set to the proper defaults</remarks>
        private void ResetChannels()
        {
            string channel = "";

            // Only channels 0 to 5 have the fractional multisynth fields cleared here. Channels 6
            // and 7 have only msdiv, which is cleared below.
            for (int counter = 0; counter < 6; counter++)
            {
                channel = counter.ToString();
                dut.WriteSetting("id" + channel + "_pibyp", 0);
                dut.WriteSetting("u" + channel + "_offset", 0);
                dut.WriteSetting("id" + channel + "_int", 0);
                dut.WriteSetting("id" + channel + "_n", 0);
                dut.WriteSetting("id" + channel + "_r", 0);
                dut.WriteSetting("id" + channel + "b_int", 0);
                dut.WriteSetting("id" + channel + "b_n", 0);
                dut.WriteSetting("id" + channel + "b_r", 0);
            }
            dut.WriteSetting(BitField51.id6_msdiv, 0);
            dut.WriteSetting(BitField51.id7_msdiv, 0);
            dut.WriteSetting(BitField51.fba_int, 0);
            dut.WriteSetting(BitField51.fba_r, 0);
            dut.WriteSetting(BitField51.fba_n, 0);
            dut.WriteSetting(BitField51.fba2_int, 0);
            dut.WriteSetting(BitField51.fba2_r, 0);
            dut.WriteSetting(BitField51.fba2_n, 0);
            dut.WriteSetting(BitField51.fbb_int, 0);
            dut.WriteSetting(BitField51.fbb_r, 0);
            dut.WriteSetting(BitField51.fbb_n, 0);
            dut.WriteSetting(BitField51.fbb2_r, 0);

        }

        /// <summary>
        /// Sets the Multisynth/Output divider for all of the output clocks.
        /// </summary>
        /// <remarks>This method loops through each of the output clocks and sets the multisynth and rate multiplier.</remarks>
        /// <param name="clocks">List of output clocks to be configured.</param>
        public void SetOutputClock(Si5350FreqPlan.PllProfile pll, Si5350OutputClockList clocks)
        {
            string channel = "";
            Multisynth.IDRegisters registerValue = new Multisynth.IDRegisters();
            Si5350OutputClock clock = null;
            
            for(byte counter = 0; counter < clocks.Count; counter++)
            {
                // Register names come from the clock's own channelNumber, not the loop index, so
                // list order does not change which registers are written.
                channel = clocks.GetChannel(counter).channelNumber.ToString();
                clock = clocks.GetChannel(counter);
                // An Either source throws here. Clocks earlier in the list have already been
                // written by that point.
                if(clock.pllSource == Si5350OutputClock.PllLocation.Either)
                {
                    throw new ArgumentOutOfRangeException("PLL location", "The PLL location for an output clock needs to be either A or B not Either, when setting up the register map.");
                }
                // Disabled clocks are skipped. When called from ApplyConfiguration, their
                // registers keep the zeros written by ResetChannels.
                if (clock.isEnabled == true)
                { 
                    // The PLL source enum value is written unchanged into insel.
                    dut.WriteSetting("id" + channel + "_insel", (byte)(Si5350OutputClock.PllLocation)(int)clock.pllSource);
                    dut.WriteSettingDecimalFormat("id" + channel + "_div", (decimal)clock.rDivider);
                    dut.WriteSetting("drv" + channel + "_clksel", 3);
                    if (clock.isIDChannel)
                    {
                        if (clock.divider.IsWholeNumber() && clock.divider.ConvertToDouble() == 4)
                        {
                            dut.SetIDDivideBy4(channel);
                        }
                        else
                        {
                            registerValue = Multisynth.GetRegisterValues(clock.divider);


                            if (clock.divider.IsWholeNumber() && (clock.divider.w % 2) == 0)
                            {
                                dut.WriteSetting("id" + channel + "_pibyp", 1);
                            }
                            else
                            {
                                dut.WriteSetting("id" + channel + "_pibyp", 0);
                            }

                            dut.WriteSetting("id" + channel + "_int", (long)registerValue.intreg);
                            dut.WriteSetting("id" + channel + "_n", (long)registerValue.nreg);
                            dut.WriteSetting("id" + channel + "_r", (long)registerValue.resreg);
                        }
                    }
                    else
                    {
                        // Channels that are not ID channels take an integer msdiv. The cast drops
                        // any fraction, so 10.7 is written as 10.
                        dut.WriteSetting("id" + channel + "_msdiv", (long)clock.divider.ConvertToDouble());
                    }


                }
            }
        }

        /// <summary>
        /// Sets the intial phase offset for each output clock. This offset allows you to time correlate outputs.
        /// </summary>
        /// <remarks>This method loops through each of the output clocks and sets the offset.</remarks>
        /// <param name="clocks">List of output clocks to be configured.</param>
        public void SetPhaseOffset(Si5350OutputClockList clocks, RationalFraction fvcoA, RationalFraction fvcoB)
        {
            string channel = "";

            Si5350OutputClock clock = null;

            for (byte counter = 0; counter < clocks.Count; counter++)
            {
                // Channels 6 and 7 get no offset write at all, whether enabled or not.
                if ((clocks.GetChannel(counter).channelNumber == 6)
                  || (clocks.GetChannel(counter).channelNumber == 7))
                {
                    // No proper way to check for FracN class at this time
                }
                else
                {
                    channel = clocks.GetChannel(counter).channelNumber.ToString();
                    clock = clocks.GetChannel(counter);
                    
                    if (clock.isEnabled == true)
                    {
                        if (clock.isIDChannel)
                        {
                            if (clock.phaseOffsetns == 0) // if phase offset is 0 write register to 0
                            {
                                dut.WriteSetting("u" + channel + "_offset", 0);
                            }
                            else
                            {
                                // A nonzero offset needs a nonzero VCO frequency on the clock's
                                // source PLL; without one the offset is written as 0. The
                                // frequency is passed as a whole number, so any fraction of a
                                // hertz is dropped.
                                if ((clock.pllSource == Si5350OutputClock.PllLocation.PLLA) && fvcoA.ConvertToDouble() != 0) // if phase offset is in ns and PLL source is PLLA set it
                                {
                                    dut.SetPhaseInitialOffset(channel, clock.phaseOffsetns, (long)fvcoA.ConvertToDouble());
                                }
                                else if ((clock.pllSource == Si5350OutputClock.PllLocation.PLLB) && fvcoB.ConvertToDouble() != 0)// if phase offset is in ns and PLL source is PLLB set it
                                {
                                    dut.SetPhaseInitialOffset(channel, clock.phaseOffsetns, (long)fvcoB.ConvertToDouble());
                                }
                                else
                                {
                                    dut.WriteSetting("u" + channel + "_offset", 0);
                                }
                            }
                        }
                    }
                    else
                    {
                        // Disabled clocks always get offset 0. Enabled clocks that are not ID
                        // channels get nothing written.
                        dut.WriteSetting("u" + channel + "_offset", 0);
                    }

                }            
            }
        }
        /// <summary>
        /// Reads the intial phase offset for each output clock.
        /// </summary>
        /// <remarks>This method loops through each of the output clocks and reads the offset.</remarks>
        /// <param name="clocks">List of output clocks to be updated.</param>
        public void GetPhaseOffset(ref Si5350OutputClockList clocks, RationalFraction fvco)
        {
            string channel = "";

            Si5350OutputClock clock = null;

            for (byte counter = 0; counter < clocks.Count; counter++)
            {
                channel = clocks.GetChannel(counter).channelNumber.ToString();
                clock = clocks.GetChannel(counter);
                    
                if (clock.isEnabled == true)
                {
                    // Only enabled ID channels are read, and only when fvco is nonzero. Every
                    // other clock keeps the phaseOffsetns it already had.
                    if (clock.isIDChannel && fvco.ConvertToDouble() != 0)
                    {
                        clock.phaseOffsetns = dut.ReadPhaseInitialOffset(channel, (long)fvco.ConvertToDouble());
        
                    }
                }          
            }
        }

        /// <summary>
        /// Writes drive strength, disable state, inversion and power-down for each driver. The
        /// clock source is not written here; SetOutputClock writes clksel 3 for each enabled clock
        /// instead.
        /// </summary>
        public void SetOutputDriver(Si5350OutputDriverList  drivers, bool useXtalPlanA, bool useXtalPlanB)
        {
            string channel = "";

            // determines powerdown based on whether a crystal is being used.
            if ((useXtalPlanA || useXtalPlanB))
            {
                dut.PowerDownDrivers(true, dut.Connected);
                
            }
            else
            {
                dut.PowerDownDrivers(false, dut.Connected);
                
            }
            
            for (int counter = 0; counter < drivers.Count; counter++)
            {
                // Entries with a negative channel number are skipped entirely.
                if (drivers.GetDriver(counter).channelNumber > -1)
                {
                    channel = drivers.GetDriver(counter).channelNumber.ToString();
                    dut.WriteSetting("drv" + channel + "_icmos", drivers.GetDriver(counter).driveStrength);
                    dut.WriteSetting("drv" + channel + "_state", (byte)drivers.GetDriver(counter).disableState);

                    if (drivers.GetDriver(counter).invert == true)
                    {
                        dut.WriteSetting("drv" + channel + "_invert", 1);
                    }
                    else
                    {
                        dut.WriteSetting("drv" + channel + "_invert", 0);
                    }

                    // ch_pdn is only ever cleared here, never set. A driver marked powerDown keeps
                    // whatever state PowerDownDrivers left it in.
                    if (drivers.GetDriver(counter).powerDown == false)
                    {
                        dut.WriteSetting("ch" + channel + "_pdn", 0);
                    }
                }
            }
        }


        public Si5350Blocks ReadConfiguration(Si5350FindDividers.Si5350Mode mode,
                                              RationalFraction xtal,
                                              RationalFraction clkin)
        {
            RationalFraction fvcoA = new RationalFraction(0);
            RationalFraction fvcoB =  new RationalFraction(0);
            Si5350Blocks flow = new Si5350Blocks();

            // Dividers are read once for all eight channels, then split between the plans by
            // source PLL.
            Si5350OutputClockList clocks = GetOutputDividers();  // reads dividers. Returns a Si5350OutputClockList object
            
            flow.drivers = GetOutputDriver();

            if (mode != Si5350FindDividers.Si5350Mode.PLL)
            {
                flow.planA = GetPLL(Si5350FreqPlan.PllProfile.PLLA, xtal);//reads PLL a
                flow.planB = GetPLL(Si5350FreqPlan.PllProfile.PLLB, xtal);//reads PLL b

            }
            else if(mode == Si5350FindDividers.Si5350Mode.PLL)
            {
                
                // In PLL mode each PLL's input follows its own xoselb: 1 means CLKIN and 0 means
                // the crystal. Generator and VCXO mode always use the crystal for both.
                if (dut.ReadSettingDecimalFormat(BitField51.plla_xoselb) == 1 && dut.ReadSettingDecimalFormat(BitField51.pllb_xoselb) == 1)
                {
                    flow.planA = GetPLL(Si5350FreqPlan.PllProfile.PLLA, clkin);//reads PLL a
                    flow.planB = GetPLL(Si5350FreqPlan.PllProfile.PLLB, clkin);//reads PLL b
                }
                else if (dut.ReadSettingDecimalFormat(BitField51.plla_xoselb) == 0 && dut.ReadSettingDecimalFormat(BitField51.pllb_xoselb) == 1)
                {
                    flow.planA = GetPLL(Si5350FreqPlan.PllProfile.PLLA, xtal);//reads PLL a
                    flow.planB = GetPLL(Si5350FreqPlan.PllProfile.PLLB, clkin);//reads PLL b
                }
                else if (dut.ReadSettingDecimalFormat(BitField51.plla_xoselb) == 1 && dut.ReadSettingDecimalFormat(BitField51.pllb_xoselb) == 0)
                {
                    flow.planA = GetPLL(Si5350FreqPlan.PllProfile.PLLA, clkin);//reads PLL a
                    flow.planB = GetPLL(Si5350FreqPlan.PllProfile.PLLB, xtal);//reads PLL b
                }
                else
                {
                    flow.planA = GetPLL(Si5350FreqPlan.PllProfile.PLLA, xtal);//reads PLL a
                    flow.planB = GetPLL(Si5350FreqPlan.PllProfile.PLLB, xtal);//reads PLL b
                }
                
            }

            if (flow.planA != null)
            {
                fvcoA = flow.planA.fvco;

                Si5351DUT.SpreadDirection sscDir = dut.ReadSpreadSpectrumDirection();

                if (sscDir != Si5351DUT.SpreadDirection.Off)
                {
                    // Spread spectrum is read for PLL A only. For center spread the value read is
                    // halved, so 1.0 is stored as 0.5.
                    flow.planA.spreadAmount = dut.ReadSpreadSpectrumSpreadRate(sscDir, flow.planA.fbDivider);

                    if (sscDir == Si5351DUT.SpreadDirection.Center)
                        flow.planA.spreadAmount = flow.planA.spreadAmount / 2;

                    flow.planA.sscDir = sscDir;
                }

                // Each plan gets only the clocks whose pllSource matches it, with fout worked out
                // from that plan's fvco.
                flow.planA.clocks = CalculateMultisynthFrequencies(clocks, fvcoA, Si5350OutputClock.PllLocation.PLLA);

                GetPhaseOffset(ref flow.planA.clocks, fvcoA);
            }

            if (flow.planB != null)
            {
                fvcoB = flow.planB.fvco;
                
                dut.SetVCXO(flow.planB.Kv, 3.3, flow.planB.fbDivider, false);

                flow.planB.clocks = CalculateMultisynthFrequencies(clocks, fvcoB, Si5350OutputClock.PllLocation.PLLB);

                GetPhaseOffset(ref flow.planB.clocks, fvcoB);
            }

            // Actual output frequencies come last because they need the fout of every clock in
            // both plans.
            CalculateActualOutputFrequencies(xtal, clkin, flow.drivers, flow.GetCombinedClockList());

            return flow; // returns Si5350 object.
        }

        /// <summary>
        /// Sets all of the register values on the Si5350. This also resets all registers.
        /// </summary>
        /// <remarks>Use this method to set all the output drivers, the PLLS, and the output clocks
        /// on the si5350 based upon the inputs from the frequency planner user interface
        /// </remarks>
        /// <param name="config">Flow object contaning all of the individual objects needed to 
        /// set a configuration including the output drivers, the PLLs, and output clocks.</param>
        public void ApplyConfigurationLab(Si535xDef deviceType, Si5350Blocks config)
        {
            RationalFraction fvcoA = new RationalFraction(0);
            RationalFraction fvcoB = new RationalFraction(0);
 
            // Unlike ApplyConfiguration, every clock in the combined list is written, enabled or
            // not. The driver clock source comes from the plan instead of being fixed at 3.
            Si5350OutputClockList clocks = config.GetCombinedClockList();

            ResetChannels();

            if (deviceType.mode == Si5350FindDividers.Si5350Mode.Generator)
            {
                dut.WriteSetting(BitField51.xo_reflos_mask, 0);
                dut.WriteSetting(BitField51.cmos_reflos_mask, 1);
                dut.PowerDownDrivers(true, dut.Connected);
            }
            else    // PLL Mode
            {
                // Same mask choice as ApplyConfiguration, plus the driver power-down. Both plans
                // must be present here.
                if (config.planA.useCrystal == true && config.planB.useCrystal == true)
                {
                    dut.PowerDownDrivers(true, dut.Connected);
                    dut.WriteSetting(BitField51.xo_reflos_mask, 0);
                    dut.WriteSetting(BitField51.cmos_reflos_mask, 1);
                    
                }
                
                else if (config.planA.useCrystal == false && config.planB.useCrystal == false)
                {
                    dut.PowerDownDrivers(false, dut.Connected);
                    dut.WriteSetting(BitField51.xo_reflos_mask, 1);
                    dut.WriteSetting(BitField51.cmos_reflos_mask, 0);

                }
                
                else 
                {
                    dut.PowerDownDrivers(true, dut.Connected);
                    dut.WriteSetting(BitField51.xo_reflos_mask, 0);
                    dut.WriteSetting(BitField51.cmos_reflos_mask, 0);
                }
            }
            
            SetOutputChannel(config.drivers, clocks);

            SetPLL(deviceType.mode, config.planA, config.planB);

            if (config.planA != null)
            {
                fvcoA = config.planA.fvco;

                if (config.planA.sscDir == Si5351DUT.SpreadDirection.Off)
                {
                    dut.SetSpreadSpectrum(0, MODULATION_RATE, 1, Si5351DUT.SpreadDirection.Off, new RationalFraction(0), new RationalFraction(0));
                }
                else
                {
                    dut.SetSpreadSpectrum(config.planA.spreadAmount, MODULATION_RATE, 1,
                        config.planA.sscDir, config.planA.pfd, config.planA.fbDivider);
                }
            }


            if (config.planB != null)
            {
                fvcoB = config.planB.fvco;

                if (deviceType.mode != Si5350FindDividers.Si5350Mode.PLL)
                    dut.SetVCXO(config.planB.Kv, 3.3, config.planB.fbDivider, false);
            }
            SetPhaseOffset(clocks, fvcoA, fvcoB);
        }


        /// <summary>
        /// Reads all of the register the values from the Si5350 and sets the frequency plan object.
        /// </summary>
        /// <remarks>This method reads all register values from the IC to determine what the current
        /// configuaration is. All output dividers and clock frequencies are calculated.
        /// </remarks>
        /// <returns>the current frequency plan object</returns>
        public Si5350Blocks GetConfiguration(Si5350FindDividers.Si5350Mode mode,
                                             RationalFraction xtal,
                                             RationalFraction clkin)
        {
            RationalFraction fvcoA = new RationalFraction(0);
            RationalFraction fvcoB = new RationalFraction(0);
            Si5350Blocks flow = new Si5350Blocks();

            Si5350OutputClockList clocks = GetOutputDividers();  // reads dividers. Returns a Si5350OutputClockList object

            flow.drivers = GetOutputDriver();

            if (mode != Si5350FindDividers.Si5350Mode.PLL)
            {
                flow.planA = GetPLL(Si5350FreqPlan.PllProfile.PLLA, xtal);//reads PLL a
                flow.planB = GetPLL(Si5350FreqPlan.PllProfile.PLLB, xtal);//reads PLL b

            }
            else if (mode == Si5350FindDividers.Si5350Mode.PLL)
            {

                // Same input selection as ReadConfiguration: xoselb 1 means CLKIN and 0 means the
                // crystal.
                if (dut.ReadSettingDecimalFormat(BitField51.plla_xoselb) == 1 && dut.ReadSettingDecimalFormat(BitField51.pllb_xoselb) == 1)
                {
                    flow.planA = GetPLL(Si5350FreqPlan.PllProfile.PLLA, clkin);//reads PLL a
                    flow.planB = GetPLL(Si5350FreqPlan.PllProfile.PLLB, clkin);//reads PLL b
                }
                else if (dut.ReadSettingDecimalFormat(BitField51.plla_xoselb) == 0 && dut.ReadSettingDecimalFormat(BitField51.pllb_xoselb) == 1)
                {
                    flow.planA = GetPLL(Si5350FreqPlan.PllProfile.PLLA, xtal);//reads PLL a
                    flow.planB = GetPLL(Si5350FreqPlan.PllProfile.PLLB, clkin);//reads PLL b
                }
                else if (dut.ReadSettingDecimalFormat(BitField51.plla_xoselb) == 1 && dut.ReadSettingDecimalFormat(BitField51.pllb_xoselb) == 0)
                {
                    flow.planA = GetPLL(Si5350FreqPlan.PllProfile.PLLA, clkin);//reads PLL a
                    flow.planB = GetPLL(Si5350FreqPlan.PllProfile.PLLB, xtal);//reads PLL b
                }
                else
                {
                    flow.planA = GetPLL(Si5350FreqPlan.PllProfile.PLLA, xtal);//reads PLL a
                    flow.planB = GetPLL(Si5350FreqPlan.PllProfile.PLLB, xtal);//reads PLL b
                }

            }

            if (flow.planA != null)
            {
                fvcoA = flow.planA.fvco;

                Si5351DUT.SpreadDirection sscDir = dut.ReadSpreadSpectrumDirection();

                if (sscDir != Si5351DUT.SpreadDirection.Off)
                {
                    flow.planA.spreadAmount = dut.ReadSpreadSpectrumSpreadRate(sscDir, flow.planA.fbDivider);

                    if (sscDir == Si5351DUT.SpreadDirection.Center)
                        flow.planA.spreadAmount = flow.planA.spreadAmount / 2;

                    flow.planA.sscDir = sscDir;
                }

                flow.planA.clocks = CalculateMultisynthFrequencies(clocks, fvcoA, Si5350OutputClock.PllLocation.PLLA);

                GetPhaseOffset(ref flow.planA.clocks, fvcoA);
            }

            if (flow.planB != null)
            {
                fvcoB = flow.planB.fvco;

                dut.SetVCXO(flow.planB.Kv, 3.3, flow.planB.fbDivider, false);

                flow.planB.clocks = CalculateMultisynthFrequencies(clocks, fvcoB, Si5350OutputClock.PllLocation.PLLB);

                GetPhaseOffset(ref flow.planB.clocks, fvcoB);
            }

            CalculateActualOutputFrequencies(xtal, clkin, flow.drivers, flow.GetCombinedClockList());

            return flow; // returns Si5350 object.
        }
    
        /// <summary>
        /// Calculates the FVCO based on the mode from the current configuration
        /// </summary>
        /// <param name="deviceType">Defines the mode (Generator/PLL), and CMOS vs Differential;</param>
        /// <param name="config">Defines the entire configuration</param>
        /// <returns></returns>
        public Si5350Blocks CalculateFvcos(Si535xDef deviceType, Si5350Blocks config)
        {
            // fvco = pfd × fbDivider. In Generator mode pfd is the input itself. In PLL mode each
            // plan divides by fdiv only when it is not on the crystal, as GetPLL does.
            // For example, 50 MHz with fdiv 2 and fbDivider 36 gives pfd 25 MHz and
            // fvco 900 MHz. Both plans must be present, and the same config object is changed and
            // returned.
            if (deviceType.mode == Si5350FindDividers.Si5350Mode.Generator)
            {
                config.planA.pfd = config.planA.fin;  // Xtal
                config.planB.pfd = config.planB.fin;  // CMOS

                config.planA.fvco = config.planA.pfd * config.planA.fbDivider;
                config.planB.fvco = config.planB.pfd * config.planB.fbDivider;
            }
            else
            {
                if (config.planA.useCrystal)
                {
                    config.planA.pfd = config.planA.fin;
                }
                else
                {
                    config.planA.pfd = config.planA.fin / (decimal)config.planA.fdiv;
                }
                config.planA.fvco = config.planA.pfd * config.planA.fbDivider;

                if (config.planB.useCrystal)
                {
                    config.planB.pfd = config.planB.fin;
                }
                else
                {
                    config.planB.pfd = config.planB.fin / (decimal)config.planB.fdiv;
                }
                config.planB.fvco = config.planB.pfd * config.planB.fbDivider;
            }

            return config;
        }

        /// <summary>
        /// Calculates the output frequencies after the outut drivers (FOUT)
        /// </summary>
        /// <param name="xtal">the xtal frequency</param>
        /// <param name="clkin">the clock input frequency</param>
        /// <param name="drivers">List of the output driver objects</param>
        /// <param name="allclocks">List of the ouput multiwynth objects</param>
        public void CalculateActualOutputFrequencies(
                        RationalFraction xtal,
                        RationalFraction clkin,
                        Si5350OutputDriverList drivers,
                        Si5350OutputClockList allclocks)
        {
            Si5350OutputClock clock = null;
            Si5350OutputDriver driver = null;

            // get clock 0
            Si5350OutputClock fs0 = allclocks.GetChannelByNumber(0);

            // This stays 0 when channel 0 is absent, so channels 1 to 3 on Fs0 then report 0.
            RationalFraction c0Fout = new RationalFraction(0);

            if (fs0 != null)
            {
                c0Fout = fs0.fout;
            }

            Si5350OutputClock C4F = allclocks.GetChannelByNumber( 4 );
            RationalFraction c4Fout = new RationalFraction(0);

            if (C4F != null)
            {
               c4Fout = C4F.fout;
            }

            // loop through all channels and grab the mutiwynth and driver object
            for (byte count = 0; count < allclocks.Count; count++)
            {
                // Clocks and drivers are looked up by channel number, using the loop index as that
                // number.
                clock = allclocks.GetChannelByNumber(count);
                driver = drivers.GetDriverByNumber(count);

                if (clock != null && driver != null)
                {
                    driver = drivers.GetDriverByNumber(count);

                    // if output channel source is xtal save FOUT as xtal
                    if (driver.clockSource == (byte)Si535xOutputClockSource.Xo)
                    {
                        clock.actualFout = (RationalFraction)xtal.Clone();
                    }
                    // if output channel source is clockIn save FOUT as clockIn
                    else if (driver.clockSource == (byte)Si535xOutputClockSource.ClkIn)
                    {
                        clock.actualFout = (RationalFraction)clkin.Clone();
                    }
                    //take fout 0 out of fs0 if source is fs0
                    else if (driver.clockSource == (byte)Si535xOutputClockSource.Fs0
                        && (count == 1 || count == 2 || count == 3))
                    {
                        clock.actualFout = (RationalFraction)c0Fout.Clone();
                    }
                    // assign actual fout to 0 for outputs 0 and 4 as they can not come
                    // from a source of fs0
                    else if (driver.clockSource == (byte)Si535xOutputClockSource.Fs0
                        && (count == 0 || count == 4))
                    {
                        clock.actualFout = new RationalFraction(0.0);
                    }
                    else if (driver.clockSource == (byte)Si535xOutputClockSource.Fs0
                        && (count == 5 || count == 6 || count == 7))
                    {
                        clock.actualFout = (RationalFraction)c4Fout.Clone();
                    }
                    else if (driver.clockSource == 3)
                    {
                        clock.actualFout = (RationalFraction)clock.fout.Clone();
                    }
                }
            }
        }

        /// <summary>
        /// Determines if planA or PlanB uses the crystal otherwises determinds a pfd using fdiv;
        /// Sets fvco for PLLA and PLLB.
        /// </summary>
        /// <param name="profile">PLLA or PLLB</param>
        /// <param name="fin">The freqquency as either the cyrstal frequency or the clkin</param>
        /// <returns></returns>
        public Si5350FreqPlan GetPLL(Si5350FreqPlan.PllProfile profile, RationalFraction fin)
        {
            // xoselb 0 means the crystal and 1 means CLKIN.
            byte xoSelect = 0;  // clkin = 1
            byte fDiv = 1;
            Multisynth.IDRegisters registers = new Multisynth.IDRegisters();

            Si5350FreqPlan flowPLL = new Si5350FreqPlan();

            flowPLL.profile = profile;

            // gets the XO_CLTO or CLKIN for PLLA or PLLB, the 
            // IDA_A, IDA_N, Ida_r for PLLA or IDB_A, IDB_N, IDB_R for PLLB
            if (profile == Si5350FreqPlan.PllProfile.PLLA)
            {
                // A profile other than PLLA or PLLB leaves the registers at their defaults.
                xoSelect = (byte)dut.ReadSetting(BitField51.plla_xoselb);
                registers.intreg = (ulong)dut.ReadSetting(BitField51.fba_int);
                registers.nreg = (ulong)dut.ReadSetting(BitField51.fba_n);
                registers.resreg = (ulong)dut.ReadSetting(BitField51.fba_r);
                
            }
            else if (profile == Si5350FreqPlan.PllProfile.PLLB)
            {
                xoSelect = (byte)dut.ReadSetting(BitField51.pllb_xoselb);
                registers.intreg = (ulong)dut.ReadSetting(BitField51.fbb_int);
                registers.nreg = (ulong)dut.ReadSetting(BitField51.fbb_n);
                registers.resreg = (ulong)dut.ReadSetting(BitField51.fbb_r);
                
            }
            // translates the IDx_int, IDx_n, IDx_r into a fractional value then sets the value for fbDivider.
            flowPLL.fbDivider = Multisynth.GetFractionalValue(registers);

            // fdiv_ratio is read as a decimal and cast to byte. Any fraction is dropped, and a
            // value above 255 throws OverflowException.
            fDiv = (byte)dut.ReadSettingDecimalFormat(BitField51.fdiv_ratio);

            if (xoSelect == 0)
            {
                flowPLL.useCrystal = true;
            }
            else
            {
                flowPLL.useCrystal = false;
            }

            flowPLL.fin = (RationalFraction)fin.Clone();

            // On the crystal, pfd is fin, fvco = fin × fbDivider, and the load capacitance is
            // read. On CLKIN, fin is divided by fdiv_ratio first, so 50 MHz / 2 × 36 gives 900
            // MHz, and fdiv is stored only in this case.
            if (flowPLL.useCrystal == true)
            {
                flowPLL.loadCap = (byte)dut.ReadSetting(BitField51.xo_cl);
                flowPLL.pfd = (RationalFraction)fin.Clone();
                flowPLL.fvco = flowPLL.fin * flowPLL.fbDivider;
            }
            else
            {
                flowPLL.fdiv = fDiv;
                flowPLL.fvco = (flowPLL.fin / new RationalFraction(fDiv)) * flowPLL.fbDivider;
                flowPLL.pfd = flowPLL.fin / new RationalFraction(fDiv);
            }

            return flowPLL;
        }

        /// <summary>
        /// Calculate the output frequencies (before output dividers) based upon the PLL and the multiwnth
        /// for each output channel / driver.
        /// </summary>
        /// <param name="allclocks">Object defining all the output clocks</param>
        /// <param name="fvco">FVCO used to generate the output clocks</param>
        /// <param name="location">THe PLL that drives this output clock</param>
        /// <returns>Object of the calculated output clocks</returns>
        public Si5350OutputClockList CalculateMultisynthFrequencies(Si5350OutputClockList allclocks, RationalFraction fvco, Si5350OutputClock.PllLocation location)
        {
            Si5350OutputClockList outputclocks = new Si5350OutputClockList();
            Si5350OutputClock clock = null;
            Si5350OutputClock calculatedClock = null;

            for (byte count = 0; count < allclocks.Count; count++)
            {
                clock = allclocks.GetChannel(count);

                if (clock.pllSource == location)
                {
                    // Matching clocks are cloned into a new list; this method does not change the
                    // input entries.
                    calculatedClock = (Si5350OutputClock)clock.Clone();

                    if (clock.divider.ConvertToDouble() != 0)
                    {

                        // fout = fvco / (divider × rDivider). For example, 900 MHz / (36 × 1)
                        // gives 25 MHz, and rDivider 4 gives 6.25 MHz. A zero divider leaves fout
                        // at the cloned value.
                        calculatedClock.fout = fvco / (calculatedClock.divider * (int)calculatedClock.rDivider);
                    }
                    if (clock.dividerFS.ConvertToDouble() != 0)
                    {
                        // foutFS uses dividerFS alone, without rDivider.
                        calculatedClock.foutFS = fvco / calculatedClock.dividerFS;
                    }

    
                    outputclocks.AddChannel(calculatedClock);
                }
            }
            return outputclocks;
        }

        /// <summary>
        /// Sets all the output clock settings including dividers, PLL source, and rdivider.
        /// </summary>
        /// <param name="clocks">Object of all the output clocks and settings.</param>
        public void SetOutputChannel(Si5350OutputDriverList drivers, Si5350OutputClockList clocks)
        {
            string channel = "";
            Multisynth.IDRegisters registerValue = new Multisynth.IDRegisters();
            Si5350OutputClock clock = null;
            byte counter;

            for (counter = 0; counter < clocks.Count; counter++)
            {
                channel = clocks.GetChannel(counter).channelNumber.ToString();
                clock = clocks.GetChannel(counter);
                dut.WriteSetting("id" + channel + "_insel", (byte)(Si5350OutputClock.PllLocation)(int)clock.pllSource); // doesn't have an inmux field
                dut.WriteSettingDecimalFormat("id" + channel + "_div", clock.rDivider);
                dut.WriteSetting("drv" + channel + "_clksel", 3);
                if (clock.isIDChannel)
                {
                    if (clock.divider.IsWholeNumber() && clock.divider.ConvertToDouble() == 4)
                    {
                        dut.SetIDDivideBy4(channel);
                    }
                    else if(clock.divider.ConvertToDouble() == 0)   // Sets multisynth to 0 if clock divider field is 0
                    {
                        // A zero divider is written as int 0, n 1, r 0. GetOutputDividers treats
                        // int 0 with r 0 as a zero divider whatever n holds, so this reads back as
                        // 0.
                        dut.WriteSetting("id" + channel + "_int", 0);
                        dut.WriteSetting("id" + channel + "_n", 1);
                        dut.WriteSetting("id" + channel + "_r", 0);
                        dut.WriteSetting("id" + channel + "_pibyp", 0);
                    }
                    else
                    {
                        registerValue = Multisynth.GetRegisterValues(clock.divider);

                        if (clock.divider.IsWholeNumber() && (clock.divider.w % 2) == 0)
                        {
                            dut.WriteSetting("id" + channel + "_pibyp", 1);
                        }
                        else
                        {
                            dut.WriteSetting("id" + channel + "_pibyp", 0);
                        }

                        dut.WriteSetting("id" + channel + "_int", (long)registerValue.intreg);
                        dut.WriteSetting("id" + channel + "_n", (long)registerValue.nreg);
                        dut.WriteSetting("id" + channel + "_r", (long)registerValue.resreg);
                      
                    }
                    // The FS divider gets no bypass bit. A zero value uses the same int 0, n 1, r
                    // 0 pattern as the main divider.
                    if (clock.dividerFS.ConvertToDouble() == 0)   // Sets multisynth to 0 if clock divider field is 0
                    {
                        dut.WriteSetting("id" + channel + "b_int", 0);
                        dut.WriteSetting("id" + channel + "b_n", 1);
                        dut.WriteSetting("id" + channel + "b_r", 0);
                    }
                    else
                    {
                        registerValue = Multisynth.GetRegisterValues(clock.dividerFS);
                        dut.WriteSetting("id" + channel + "b_int", (long)registerValue.intreg);
                        dut.WriteSetting("id" + channel + "b_n", (long)registerValue.nreg);
                        dut.WriteSetting("id" + channel + "b_r", (long)registerValue.resreg);
                    }
                }
                else
                {
                    dut.WriteSetting("id" + channel + "_msdiv", (long)clock.divider.ConvertToDouble());
                }

            }


            Si5350OutputDriver driver = null;
            for (byte count = 0; count < drivers.Count; count++)
            {
                channel = drivers.GetDriver(count).channelNumber.ToString();
                driver = drivers.GetDriver(count);
                dut.WriteSetting("drv" + channel + "_icmos", driver.driveStrength);
                // This overwrites the clksel of 3 written in the clock loop above. For any channel
                // with a driver entry, the driver's clockSource is what the chip keeps, so the
                // clock loop has to run first.
                dut.WriteSetting("drv" + channel + "_clksel", driver.clockSource);
                dut.WriteSetting("drv" + channel + "_state", (byte)driver.disableState);
                if (driver.invert == true)
                {
                    dut.WriteSetting("drv" + channel + "_invert", 1);
                }
                else
                {
                    dut.WriteSetting("drv" + channel + "_invert", 0);
                }
                if (driver.powerDown == true)
                {
                    dut.WriteSetting("ch" + channel + "_pdn", 1);
                }
                else
                {
                    dut.WriteSetting("ch" + channel + "_pdn", 0);
                }
            }
        }

        /// <summary>
        /// Gets the Rdivider, Integer Multisynth, Faction Multisynth, MSDIV Divider
        /// for FracN and IndPFD
        /// </summary>
        /// <returns>List of output clock(s)</returns>
        public Si5350OutputClockList GetOutputDividers()
        {
            Multisynth.IDRegisters registerValue = new Multisynth.IDRegisters();
            Si5350OutputClockList outputclocks = new Si5350OutputClockList();
            Si5350OutputClock clock;

            // Always returns eight clocks, all marked enabled. Channels 6 and 7 use the integer
            // msdiv, and the rest use the fractional registers.
            for (byte count = 0; count < 8; count++)
            {
                clock = new Si5350OutputClock();  // Construct plus set defaults
                clock.pllSource = (Si5350OutputClock.PllLocation)dut.ReadSetting("id" + count.ToString() + "_insel");
                clock.channelNumber = count;
                // rDivider is read as a decimal and cast to byte.
                clock.rDivider = (byte)dut.ReadSettingDecimalFormat("id" + count.ToString() + "_div");
                clock.isEnabled = true;

                if (count == 6 || count == 7)
                {
                    clock.isIDChannel = false;
                }
                else
                {
                    clock.isIDChannel = true;
                }

                if (clock.isIDChannel)
                {
                    if (dut.IsIDDivideBy4(count.ToString()))
                    {
                        clock.divider = new RationalFraction(4.0);
                    }
                    else
                    {
                        registerValue.intreg = (ulong)dut.ReadSetting("id" + count.ToString() + "_int");
                        registerValue.nreg = (ulong)dut.ReadSetting("id" + count.ToString() + "_n");
                        registerValue.resreg = (ulong)dut.ReadSetting("id" + count.ToString() + "_r");

                        // int 0 together with r 0 means no divider is set, and n is ignored. This
                        // matches what SetOutputChannel writes for a zero divider.
                        if (registerValue.intreg == 0 && registerValue.resreg == 0)
                        {
                            clock.divider = new RationalFraction(0);
                        }
                        else
                        {
                            clock.divider = Multisynth.GetFractionalValue(registerValue);
                        }
                    }
                    // registerValue is reused here; all three fields are overwritten before use.
                    registerValue.intreg = (ulong)dut.ReadSetting("id" + count.ToString() + "b_int");
                    registerValue.nreg = (ulong)dut.ReadSetting("id" + count.ToString() + "b_n");
                    registerValue.resreg = (ulong)dut.ReadSetting("id" + count.ToString() + "b_r");

                    if (registerValue.intreg == 0 && registerValue.resreg == 0)
                    {
                        clock.dividerFS = new RationalFraction(0);
                    }
                    else
                    {
                        clock.dividerFS = Multisynth.GetFractionalValue(registerValue);
                    }
                }
                else
                {
                    long tempDivider = dut.ReadSetting("id" + count.ToString() + "_msdiv");
                    clock.divider = new RationalFraction(tempDivider);
                }

                outputclocks.AddChannel(clock);
            }

            return outputclocks;
        }

        public Si5350OutputDriverList GetOutputDriver()
        {
            Si5350OutputDriverList outputdrivers = new Si5350OutputDriverList();
            Si5350OutputDriver driver;

            //loop for each output channel
            for (byte count = 0; count < 8; count++)
            {
                driver = new Si5350OutputDriver();

                driver.driveStrength = (byte)dut.ReadSetting("drv" + count.ToString() + "_icmos");
                driver.disableState = (Si5350OutputDriver.OutputDisableState)dut.ReadSetting("drv" + count.ToString() + "_state");
                driver.channelNumber = count;

                // Only a value of 1 counts as set; any other value reads as false.
                if (dut.ReadSetting("drv" + count.ToString() + "_invert") == 1)
                {
                    driver.invert = true;
                }
                else
                {
                    driver.invert = false;
                }
                if (dut.ReadSetting("ch" + count.ToString() + "_pdn") == 1)
                {
                    driver.powerDown = true;
                }
                else
                {
                    driver.powerDown = false;
                }

                driver.clockSource = (byte)dut.ReadSetting("drv" + count.ToString() + "_clksel");

                outputdrivers.AddChannel(driver);
            }

            return outputdrivers;
        }
    }
}
