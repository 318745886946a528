namespace FlexClock
{
    using System;
    using System.Globalization;

    /// <summary>
    /// For performing helper level functions for the Si5338 based device driver.
    /// </summary>
    public class FlexClkHelper
    {
        /// <summary>
        /// 0x1B is register 27. Bits 0 to 6 hold the address, and bit 7 is read as the 1.8 V select
        /// in SetProfileNVMRegisters.
        /// </summary>
        private const byte I2C_ADDR_REG = 0x1B;
        private const byte I2C_ADDR_MASK = 0x7F;

        /// <summary>
        /// For enabling the SSC in NVM mode.
        /// </summary>
        public static bool USE_SI5356A_NVM = false;

        /// <summary>
        /// Every register access in this class goes through this device object.
        /// </summary>
        private FlexClk dut;

        // constants for the calculations
        private const double KVU = 53.3;
        /// <summary>
        /// KVU, KPU and FVCO0 feed only the KPHI formula. FVCO0 is 2500 MHz, so (FVCO0 / Fvco)^3 is
        /// exactly 1 at a 2500 MHz VCO and grows as the VCO falls.
        /// </summary>
        private const double KPU = 10;
        private const double FVCO0 = 2500;
        /// <summary>
        /// Indexed by PLL_BWSELB. The wide-bandwidth path only reaches indices 0 to 2, and the
        /// narrow path does not read this table.
        /// </summary>
        private static readonly int[] GOPT = {925, 325, 185, 75};
        
        /// <summary>
        /// Fpfd thresholds in MHz: below REF_LOW selects PLL_BWSELB 2, below REF_HIGH selects 1,
        /// and anything higher selects 0.
        /// </summary>
        private const long REF_LOW = 8; // For 2500 MHz VCO
        private const long REF_HIGH = 15;
        /// <summary>
        /// KPHI is clamped to this range before it is written. KPHI_MAX (127, that is 0x7F) is also
        /// used as the seven-bit mask for the I2C address register.
        /// </summary>
        private const int KPHI_MAX = 127;
        private const int KPHI_MIN = 1;

        /// <summary>
        /// Written to ID_PICAL by both SetPllSettings overloads. The single-argument overload
        /// writes it only when usePLL is set.
        /// </summary>
        private const int ID_PICAL_VAL = 7;

        /// <summary>
        /// Constructor for the FlexClkHelper.
        /// </summary>
        /// <param name="device">Instance of the FlexClk class.</param>
        public FlexClkHelper(FlexClk device)
        {
            this.dut = device;
        }

        /// <summary>
        /// For going through and setting the register map including the I2C address.
        /// </summary>
        /// <param name="chipType">Enumerator for the chip type.</param>
        /// <param name="newMap">The new register map to be written.</param>
        /// <param name="setI2CAddr">True to set the I2C address to the value in the new map with the 1.8v selection setting.</param>
        public void SetCustomerRegisters(ChipTypeOption chipType, MCUInterfaceExpanded.RegisterMap newMap, bool setI2CAddr)
        {
            // Only addresses listed for the chip type are written. Write-all addresses go out
            // whole, modify addresses go through their mask, and any address in neither list is
            // ignored.
            int address;
            
            // Used for deciding to select Page 0 or Page 1
            int lastAddress = 0;
            byte regData;

            // Arrays to hold write masks or write all masks
            int[] WM = RegisterLists.GetWriteAllMasks(chipType);
            System.Collections.Hashtable MM = RegisterLists.GetModifyMasks(chipType);

            // Reset Work Map
            dut.ResetInternalMap();

            // Set to zero initially
            dut.WriteSetting(FCSettingType.PAGEBIT, 0);

            // Go through and change registers as listed
            for (int i = 0; i < newMap.Count; i++)
            {
                address = newMap.Address(i);
                regData = newMap.Register(i);

                // Set Page 1
                if (lastAddress < 256 && address > 255)
                {
                    // The page changes only when consecutive entries straddle 256, so a map sorted
                    // by address switches page once. An unsorted map switches back and forth as
                    // needed.
                    dut.WriteSetting(FCSettingType.PAGEBIT, 1);
                }
                    // Set Page 0
                else if (lastAddress > 255 && address < 256)
                {
                    dut.WriteSetting(FCSettingType.PAGEBIT, 0);
                }

                // I2C Address Modify
                if (address == I2C_ADDR_REG)
                {
                    // Register 0x1B is tested before the write lists, so it never gets a full-byte
                    // write even if a list includes it. With setI2CAddr false it is skipped
                    // entirely.
                    if (setI2CAddr)
                    {
                        // Mask off the I2C data to be set.
                        byte i2cReg = (byte) (regData & KPHI_MAX);
                        // The mask passed as KPHI_MAX is 127, the same value as I2C_ADDR_MASK, so
                        // only the seven address bits are targeted and bit 7 is left to the
                        // device.
                        dut.ReadModifyWrite(I2C_ADDR_REG, i2cReg, KPHI_MAX);
                        // SlaveAddress is updated right after register 0x1B changes, so the
                        // remaining map entries are sent with the new address value.
                        dut.SlaveAddress = i2cReg;
                    }
                }
                    // Write All Registers
                else if (System.Array.IndexOf(WM, address, 0, WM.Length) > -1) 
                {
                    dut.WriteRegister(address, regData);
                }
                    // Write to the Modify Registers
                else if (MM.Contains(address))
                {
                    // The Hashtable maps each address to its write mask, boxed and unboxed as
                    // byte.
                    dut.ReadModifyWrite(address, regData, (byte) MM[address]);
                }
                // lastAddress follows every entry, written or skipped, so the page bit tracks map
                // order rather than the writes actually made.
                lastAddress = address;
            }

            // Return to page zero when finished.
            dut.WriteSetting(FCSettingType.PAGEBIT, 0);
        }


        /// <summary>
        /// Uses the default NVM register and mask lists from a fresh RegisterLists.
        /// </summary>
        public void SetProfileNVMRegisters(MCUInterfaceExpanded.RegisterMap newMap, bool setI2CAddr)
        {
            RegisterLists lists = new RegisterLists();
            SetProfileNVMRegisters(newMap, setI2CAddr, lists.NVM_REGS, lists.NVM_MASKS);
        }


        /// <summary>
        /// No page bit is written here, so every address goes to whichever page is currently
        /// selected.
        /// </summary>
        public void SetProfileNVMRegisters(MCUInterfaceExpanded.RegisterMap newMap, bool setI2CAddr, int[] nvmRegs, System.Collections.Hashtable nvmMasks)
        {
            int address;
            byte regData;

            // Go through and change registers as listed
            for (int i = 0; i < newMap.Count; i++)
            {
                address = newMap.Address(i);
                regData = newMap.Register(i);

                // I2C Address Modify
                if (address == I2C_ADDR_REG)
                {
                    if (setI2CAddr)
                    {
                        // Mask off the I2C data to be set.
                        byte i2cReg = (byte) (regData & KPHI_MAX);
                        dut.ReadModifyWrite(I2C_ADDR_REG, i2cReg, KPHI_MAX);
                        dut.SlaveAddress = i2cReg;
                        // Bit 7 of the map's register 0x1B, shifted down to 0 or 1, becomes the
                        // 1.8 V select. The address bits and this select come from the same map
                        // byte.
                        dut.WriteSetting(FCSettingType.I2C_1P8_SEL, newMap.GetRegister(I2C_ADDR_REG) >> 7);
                    }
                }
                // Write All Registers
                else if (System.Array.IndexOf(nvmRegs, address, 0, nvmRegs.Length) > -1)
                {
                    dut.WriteRegister(address, regData);
                }
                // Write to the Modify Registers
                else if (nvmMasks.Contains(address))
                {
                    dut.ReadModifyWrite(address, regData, (byte) nvmMasks[address]);
                }
            }
        }


        /// <summary>
        /// Only addresses in RegisterLists.NVM_GP_REGS are written, in full. All other map entries
        /// are ignored.
        /// </summary>
        public void SetGPNVMRegisters(MCUInterfaceExpanded.RegisterMap newMap, int[] nvmRegs)
        {
            // Arrays to hold write masks or write all masks
            RegisterLists lists = new RegisterLists();
            int address;
            byte regData;

            // Go through and change registers as listed
            for (int i = 0; i < newMap.Count; i++)
            {
                address = newMap.Address(i);
                regData = newMap.Register(i);


                // Write All Registers
                if (System.Array.IndexOf(lists.NVM_GP_REGS, address, 0, lists.NVM_GP_REGS.Length) > -1)
                {
                    dut.WriteRegister(address, regData);
                }
            }
        }

        /// <summary>
        /// For going through and setting the register map while verifying each addition.
        /// </summary>
        /// <param name="chipType">Enumerator for the chip type.</param>
        /// <param name="newMap">The new register map to be written.</param>
        /// <param name="setI2CAddr">True to set the I2C address to the value in the new map with the 1.8v selection setting.</param>
        /// <exception cref="MCUInterfaceExpanded.DUTException">Thrown when there was an error writing a value.</exception>
        public void SetAndVerifyCustomerRegisters(ChipTypeOption chipType, MCUInterfaceExpanded.RegisterMap newMap, bool setI2CAddr)
        {
            // Same dispatch as SetCustomerRegisters, but every write is read back. The first
            // mismatch throws DUTException, and earlier writes stay in place. No page bit is
            // written before the loop, so page 0 must already be selected.
            int address;

            // Used for deciding to select Page 0 or Page 1
            int lastAddress = 0;
            byte regData, regReadBack, regReadBackAfterModify;

            // Arrays to hold write masks or write all masks
            int[] WM = RegisterLists.GetWriteAllMasks(chipType);
            System.Collections.Hashtable MM = RegisterLists.GetModifyMasks(chipType);

            // Go through and change registers as listed
            for (int i = 0; i < newMap.Count; i++)
            {
                address = newMap.Address(i);
                regData = newMap.Register(i);

                // Set Page 1
                if (lastAddress < 256 && address > 255)
                {
                    dut.WriteSetting(FCSettingType.PAGEBIT, 1);
                }
                    // Set Page 0
                else if (lastAddress > 255 && address < 256)
                {
                    dut.WriteSetting(FCSettingType.PAGEBIT, 0);
                }

                // I2C Address Modify
                if (address == I2C_ADDR_REG)
                {
                    if (setI2CAddr)
                    {
                        // Mask off the I2C data to be set.
                        byte i2cReg = (byte) (regData & KPHI_MAX);
                        dut.ReadModifyWrite(I2C_ADDR_REG, i2cReg, KPHI_MAX);
                        dut.SlaveAddress = i2cReg;
                    }
                }
                    // Write All Registers
                else if (System.Array.IndexOf(WM, address, 0, WM.Length) > -1)
                {
                    dut.WriteRegister(address, regData);
                    regReadBack = dut.ReadRegister(address);

                    // A write-all register must read back exactly the byte written.
                    if (regData != regReadBack)
                    {
                        throw new MCUInterfaceExpanded.DUTException(
                            "Cannot verify the register write at address " + address + " data written = 0x" +
                            regData.ToString("X") + " data read = 0x" + regReadBack.ToString("X"));
                    }
                }
                    // Write to the Modify Registers
                else if (MM.Contains(address))
                {
                    regReadBackAfterModify = dut.ReadModifyWrite(address, regData, (byte) MM[address]);
                    regReadBack = dut.ReadRegister(address);

                    // For a masked register, the reference is the value ReadModifyWrite returns
                    // rather than regData, since bits of regData outside the mask are not written.
                    if (regReadBackAfterModify != regReadBack)
                    {
                        throw new MCUInterfaceExpanded.DUTException(
                            "Cannot verify the register write at address " + address + " data written = 0x" +
                            regData.ToString("X") + " data read = 0x" + regReadBack.ToString("X"));
                    }
                }
                lastAddress = address;
            }

            // Return to page zero when finished.
            dut.WriteSetting(FCSettingType.PAGEBIT, 0);
        }

        /// <summary>
        /// AFTER setting initial register map, use to change decrement vs increment for 56_1 feature by itself
        /// </summary>
        public void SetIncDecControl()
        {
            // Register 13 selects the behaviour. 0xA9 turns on phase step pin control for all four
            // clocks. 0x32 turns on frequency step pin control for CLK0 only and clears it on CLK1
            // to CLK3. Any other value writes nothing. Register 13 must already hold the map's
            // value.
            byte regValue = dut.ReadRegister(13);

            // Use phase increment/decrement control
            if (regValue == 0xA9)
            {
                dut.WriteSetting(FCSettingType.CLK0_PHASESTEPCTRL, 1);
                dut.WriteSetting(FCSettingType.CLK1_PHASESTEPCTRL, 1);
                dut.WriteSetting(FCSettingType.CLK2_PHASESTEPCTRL, 1);
                dut.WriteSetting(FCSettingType.CLK3_PHASESTEPCTRL, 1);
            }
                // Use frequency increment/decrement control.
            else if (regValue == 0x32)
            {
                dut.WriteSetting(FCSettingType.CLK0_FRQSTEPCTRL, 1);
                dut.WriteSetting(FCSettingType.CLK1_FRQSTEPCTRL, 0);
                dut.WriteSetting(FCSettingType.CLK2_FRQSTEPCTRL, 0);
                dut.WriteSetting(FCSettingType.CLK3_FRQSTEPCTRL, 0);
            }
        }

        /// <summary>
        /// Applies the frequency plan for Si5356b.
        /// </summary>
        /// <param name="plan">The frequency plan, from GetFrequencyPlanSi5335</param>
        public void ApplyFrequencyPlanSi5356B(FrequencyPlanner.FreqPlanComponents plan)
        {
            // Unlike ApplyFrequencyPlan, this path has no POR reset, no OEB_ALL toggle and no
            // FCAL_OVRD write.
            dut.ResetInternalMap();
            dut.PersistConnection = true;
            
            // The input paths go first because SetFdbkInputPath writes LOS_FDBK_MASK itself. The
            // mux checks below only ever clear masks, so they must run after it.
            this.SetClkinInputPath(plan);
            this.SetFdbkInputPath(plan);

            // CLKIN loss of signal is unmasked when either mux draws from the CLKIN side. That
            // means RefClk or DivRefClk on either mux, or XoClk on the reference mux.
            if (plan.muxOutRef == FrequencyPlanner.MuxOutType.RefClk || plan.muxOutRef == FrequencyPlanner.MuxOutType.DivRefClk || plan.muxOutRef == FrequencyPlanner.MuxOutType.XoClk || plan.muxOutFb == FrequencyPlanner.MuxOutType.RefClk || plan.muxOutFb == FrequencyPlanner.MuxOutType.DivRefClk)
            {
                dut.WriteSetting(FCSettingType.LOS_CLKIN_MASK, 0);
            }

            // The feedback input follows the same rule: it is unmasked when either mux uses FbClk
            // or DivFbClk.
            if (plan.muxOutRef == FrequencyPlanner.MuxOutType.FbClk || plan.muxOutRef == FrequencyPlanner.MuxOutType.DivFbClk || plan.muxOutFb == FrequencyPlanner.MuxOutType.FbClk || plan.muxOutFb == FrequencyPlanner.MuxOutType.DivFbClk)
            {
                dut.WriteSetting(FCSettingType.LOS_FDBK_MASK, 0);
            }

            this.SetPllSettings(plan);

            for (byte i = 0; i < plan.outClks.Length; i++)
            {
                this.SetOutputChannel(i, plan.GetOutputChannel(i));

                // PI bypass is set only for a powered ID divider with an integer ratio; fractional
                // or unpowered channels get 0. The setting name is built from the channel number,
                // e.g. id_pibypass2.
                if (plan.GetOutputChannel(i).dividerID.IsWholeNumber() && plan.GetOutputChannel(i).isIDPoweredOn)
                {
                    dut.WriteSetting("id_pibypass" + i, 1);
                }
                else
                {
                    dut.WriteSetting("id_pibypass" + i, 0);
                }
            }

            if (plan.usePLL)
            {
                // if the fb path is set to integer divide mode, we need to set the FEATURE_5 bit
                if (plan.dividerFBID.IsWholeNumber())
                {
                    dut.WriteRegister(0xE2, 0x02);
                }

                // Do all the LOS here
                dut.WriteSetting(FCSettingType.DIS_FBLOS, 1);
                dut.WriteSetting(FCSettingType.DIS_REFLOS, 1);

                // Issued after both LOS disables and before the 10 ms wait.
                dut.WriteSetting(FCSettingType.SOFT_SM_RESET, 1);    // clear lol for pll cal

                // wait 10ms for clocks to stabilize before turning LOS back on.
                System.Threading.Thread.Sleep(10);
            }

            dut.PersistConnection = false;
        }

        // Keeping this for backwards compatibility with Evaluation Wizard
        /// <summary>
        /// For setting the frequency plan to the device.
        /// </summary>
        /// <remarks>The driver must be in bank 0/page 0 throughout. Reference manual suggests setting FCAL_OVRD = 0 since it is the known value after POR.</remarks>
        /// <param name="plan">Frequency Plan Components</param>
        public void ApplyFrequencyPlan(FrequencyPlanner.FreqPlanComponents plan)
        {
            // All three options are off: no XO features, no truncation, and no NVM preparation.
            ApplyFrequencyPlan(plan, false, false, false);
        }

        /// <summary>
        /// For setting the frequency plan to the device.
        /// </summary>
        /// <remarks>
        /// The driver must be in bank 0/page 0 throughout.
        /// Reference manual suggests setting FCAL_OVRD = 0 since it is the known
        /// value after POR.
        /// Do not forget to check the LOL_CLKIN status bit after setting this plan.
        /// The fcal calibrated values will be read back and updated in the registers during LOL_CLKIN disruption.
        /// </remarks>
        /// <param name="plan">Frequency Plan Components</param>
        /// <param name="run_55_56">Boolean for deciding to use the XO features.</param>
        /// <param name="testForTruncation">Set to true to run the truncation algorithm.  It will iterate all combinations of divider values to attempt to find a VCO that fits all the dividers.</param>
        /// <param name="useForNVM">True to be able to save the plan to NVM.  Defaults to false to work around an issue with the Si5338 datasheet.</param>
        public void ApplyFrequencyPlan(FrequencyPlanner.FreqPlanComponents plan, bool run_55_56, bool testForTruncation, bool useForNVM)
        {
            dut.ResetInternalMap();
            
            // PersistConnection stays true for the whole sequence and is cleared as the final
            // step.
            dut.PersistConnection = true;
            
            dut.WriteSetting(FCSettingType.POR_RESET, 1);

            // Need to create a delay after this setting.
            System.Threading.Thread.Sleep(10);

            // Disable all output clocks during the programming
            dut.WriteSetting(FCSettingType.OEB_ALL, 1);

            // These settings must be set before PLL operation and prior to FB configuration in DBL mode
            if (run_55_56)
            {
                // This branch sets up both pre-dividers and mux outputs directly instead of
                // calling SetClkinInputPath and SetFdbkInputPath. The feedback mux output is
                // forced to code 5, which GetFrequencyPlan reads back as NoClk.
                dut.WriteSetting(FCSettingType.XO_REFREG_PDN, 0);
                dut.WriteSetting(FCSettingType.XO_FBREG_PDN, 0);
                dut.WriteSetting(FCSettingType.XO_NOTERMR_REF, 1);
                dut.WriteSetting(FCSettingType.XO_HYSTCTRLREF, 1);
                dut.WriteSetting(FCSettingType.XO_HYSTCTRLFB, 1);

                // Following must be configured for input pre-divide
                dut.WriteSettingDecimalFormat(FCSettingType.XO_REFPDIVRATIO, plan.dividerP0);

                // Need to set by default to xtal for Si5338
                dut.WriteSetting(FCSettingType.XO_NOTERMR_FB, 1);
                dut.WriteSettingDecimalFormat(FCSettingType.XO_FBPDIVRATIO, plan.dividerP1);

                // For DBL mode, must use pre-divide for FB clock as well as ref
                dut.WriteSetting(FCSettingType.XO_FBMUXOUT, 5);
                // The MuxOutType value is written as the register code, the same as in
                // SetClkinInputPath.
                dut.WriteSetting(FCSettingType.XO_REFMUXOUT, (int) plan.muxOutRef);
                dut.WriteRegister(0x1C, 0x37);

                // Need to enable the clk2 path for external feedback
                if (plan.inputModeFdbk == FrequencyPlanner.InputModeType.CMOS_SSTL_HSTL)
                {
                    // The LOS masks set in this branch are not written again later in the method.
                    dut.WriteSetting(FCSettingType.XO_FBMUXIN, 1);
                    dut.WriteSetting(FCSettingType.LOS_CLKIN_MASK, 1);
                }

                if (plan.inputModeClkin == FrequencyPlanner.InputModeType.Crystal)
                {
                    dut.WriteSetting(FCSettingType.LOS_FDBK_MASK, 1);
                }

                // Override the FCAL when the PLL calibration value is set or no device is connected.
                long pllOn = dut.ReadSetting(FCSettingType.PLL_FCAL);
                // This amounts to !dut.Connected || pllOn != 0. The override goes on when no
                // device is present or a calibration value is already there; otherwise FCAL_OVRD
                // is not written in this branch.
                if ((dut.Connected && pllOn != 0) || (!dut.Connected))
                {
                    dut.WriteSetting(FCSettingType.FCAL_OVRD, 1);
                }
                
                if (useForNVM)
                {
                    // Data and mask are both 0x80, so only bit 7 of register 41 is targeted, and
                    // it is set.
                    dut.ReadModifyWrite(41, 0x80, 0x80); // rf52 bit 7 have to be zero for FCAL values to be stored into Non-vol

                    dut.WriteRegister(16, 0xF1); /* DSPLL loop bandwidth (non-volatile) */
                    dut.WriteRegister(17, 0x65); /* DSPLL loop bandwidth (non-volatile) */
                    // USE_SI5356A_NVM is static, so this choice is shared by every helper instance
                    // in the process. It is read only here, with both run_55_56 and useForNVM set.
                    if (USE_SI5356A_NVM)
                    {
                        dut.WriteRegister(14, 0xEA); /* UPPER BW 475 */
                        dut.WriteRegister(15, 0x78); /* LOWER BW 475 */
                    }
                }
            }
            else
            {
                // Disable LOS_CLKIN_MASK and LOS_FDBK_MASK and LOS status bits until after frequency plan programmed.
                dut.WriteSetting(FCSettingType.DIS_LOL, 1);
                // Outside run_55_56 the calibration override is cleared rather than set.
                dut.WriteSetting(FCSettingType.FCAL_OVRD, 0);

                // The input path calls come before the LOS mask writes because SetFdbkInputPath
                // writes LOS_FDBK_MASK itself. The writes below decide the final value.
                this.SetClkinInputPath(plan);
                this.SetFdbkInputPath(plan);
                
                // Both masks go to 1 first and are cleared below only for an input that feeds a
                // mux.
                dut.WriteSetting(FCSettingType.LOS_CLKIN_MASK, 1);
                dut.WriteSetting(FCSettingType.LOS_FDBK_MASK, 1);

                // XoClk is tested only on the reference side. A feedback XoClk has already thrown
                // inside SetFdbkInputPath.
                if (plan.muxOutRef == FrequencyPlanner.MuxOutType.RefClk || plan.muxOutRef == FrequencyPlanner.MuxOutType.DivRefClk || plan.muxOutRef == FrequencyPlanner.MuxOutType.XoClk || plan.muxOutFb == FrequencyPlanner.MuxOutType.RefClk || plan.muxOutFb == FrequencyPlanner.MuxOutType.DivRefClk)
                {
                    dut.WriteSetting(FCSettingType.LOS_CLKIN_MASK, 0);
                }
                
                if (plan.muxOutRef == FrequencyPlanner.MuxOutType.FbClk || plan.muxOutRef == FrequencyPlanner.MuxOutType.DivFbClk || plan.muxOutFb == FrequencyPlanner.MuxOutType.FbClk || plan.muxOutFb == FrequencyPlanner.MuxOutType.DivFbClk)
                {
                    dut.WriteSetting(FCSettingType.LOS_FDBK_MASK, 0);
                }
                
                if (useForNVM)
                {
                    dut.WriteRegister(14, 0xF1); // added for NVM programming, glitch after SET
                    dut.WriteRegister(15, 0x65); // added for NVM programming, glitch after SET

                    // Same effect as the ReadModifyWrite in the other branch: bit 7 of register 41
                    // is set and the remaining bits keep their read-back values.
                    byte rf52 = dut.ReadRegister(41);
                    dut.WriteRegister(41, (byte) (rf52 | 0x80)); // rf52 bit 7 have to be one to scramble MR
                }
            }

            // Register 49 bit 7 is set only for NVM use with the PLL powered. Its other bits keep
            // their read-back values.
            if (useForNVM && plan.isPLLPoweredOn)
            {
                byte rf57 = dut.ReadRegister(49);
                dut.WriteRegister(49, (byte) (rf57 | 0x80)); // rf57 bit 7 is one to scramble MS
            }

            // Do not force ID on CLK0
            dut.WriteSetting(FCSettingType.ID_EN_CLKOUT0, 0);

            // Truncation is a mode at the top level.  Choose one mode or the other.
            if (testForTruncation == false || FrequencyPlanner.PlanTruncation.IsTruncationNeeded(plan) == false)
            {
                // Uses the plan as contructed from the constructor.
                this.SetPllSettings(plan);
                // ID_EN_CLKOUT0 was cleared just above, and SetOutputChannel sets it again for any
                // channel whose input is ID0. The clear must therefore stay ahead of this loop.
                for (byte i = 0; i < plan.outClks.Length; i++)
                {
                    this.SetOutputChannel(i, plan.GetOutputChannel(i));
                }
            }
            else
            {
                // Create a new one containing the truncated values
                FrequencyPlanner.FreqPlanComponents truncatedPlan = FrequencyPlanner.PlanTruncation.Run(plan);
                // Reached only when testForTruncation is true and IsTruncationNeeded returns true.
                // The || short-circuits, so IsTruncationNeeded is not called when
                // testForTruncation is false.
                this.SetPllSettings(truncatedPlan);
                // The channel count comes from the original plan while the settings come from
                // truncatedPlan. The truncated plan must carry at least as many channels.
                for (byte i = 0; i < plan.outClks.Length; i++)
                {
                    this.SetOutputChannel(i, truncatedPlan.GetOutputChannel(i));
                }
            }

            if (run_55_56)
            {
                // Written after SetPllSettings, so this fixed value replaces the slew computed
                // from the VCO frequency.
                dut.WriteSetting(FCSettingType.ID_SLEWCAL, 30);
            }
            
            // With the PLL, both LOS detectors are disabled and the state machine is reset.
            // Without it, only DIS_LOL is cleared.
            if (plan.usePLL)
            {
                // Do all the LOS here
                dut.WriteSetting(FCSettingType.DIS_FBLOS, 1);
                dut.WriteSetting(FCSettingType.DIS_REFLOS, 1);

                dut.WriteSetting(FCSettingType.SOFT_SM_RESET, 1);    // clear lol for pll cal

                // wait 10ms for clocks to stabilize before turning LOS back on.
                System.Threading.Thread.Sleep(10);
            }
            else
            {
                // DIS_LOL was set to 1 only outside run_55_56; this write clears it whenever no
                // PLL is used.
                dut.WriteSetting(FCSettingType.DIS_LOL, 0);
            }

            // Outputs come back only after every plan setting and the reset above have been
            // written.
            dut.WriteSetting(FCSettingType.OEB_ALL, 0);

            dut.WriteRegister(0xF6, 0x00);

            dut.PersistConnection = false;
        }

        /// <summary>
        /// Sets the FCAL value to 54 to avoid FCAL measurement for stable frequencies in DBL configuration
        /// Can only be done after other settings are applied due to requirements for safely setting at this time.
        /// </summary>
        public void SetFixedRegsForOE()
        {
            // The caller is responsible for knowing when to use this function.
            if (dut.ChipType == ChipTypeOption.Si5338 || dut.ChipType == ChipTypeOption.Si5356)
            {
                // Only Si5338 and Si5356 are handled; other chip types return without writing.
                // Register 25 receives whatever register 0xE6 holds at call time, so this must
                // follow the settings that produce that value.
                dut.WriteRegister(24, 0xE6);
                dut.WriteRegister(25, dut.ReadRegister(0xE6));
            }
        }

        /// <summary>
        /// For setting the frequency plan to a Si5335 device with an input of either 27 MHz or 54 MHz.
        /// </summary>
        /// <param name="useForNVM">True to write the device into a lone NVM mode state.  For NVM back up only.  False for normal running conditions.</param>
        /// <param name="inputMode">Enumerator for the input source being either crystal, single-ended clock, or differential clock.</param>
        public void ApplyFrequencyPlanSi5335NVM_Buffer(bool useForNVM, FlexClkHelper.Si5335InputModeOption inputMode)
        {
            // With useGenMode false, the plan and the bandwidth option are never read.
            FrequencyPlanner.FreqPlanComponents plan = new FrequencyPlanner.FreqPlanComponents();
            this.ApplyFrequencyPlanSi5335NVM(false, useForNVM, inputMode, ref plan, Si5335LoopBandwidthOption.Bw1M6);
        }

        /// <summary>
        /// For setting the frequency plan to a Si5335 device with an input of either 27 MHz or 54 MHz.
        /// </summary>
        /// <param name="useForNVM">True to write the device into a lone NVM mode state.  For NVM back up only.  False for normal running conditions.</param>
        /// <param name="inputMode">Enumerator for the input source being either crystal, single-ended clock, or differential clock.</param>
        /// <param name="plan">Holds the frequency plan components.</param>
        /// <param name="bw">The loop bandwidth option.</param>
        public void ApplyFrequencyPlanSi5335NVM_Generator(bool useForNVM, FlexClkHelper.Si5335InputModeOption inputMode, ref FrequencyPlanner.FreqPlanComponents plan, FlexClkHelper.Si5335LoopBandwidthOption bw)
        {
            // Generator mode writes inputModeClkin, inputModeFdbk and muxOutFb back into the
            // caller's plan through ref.
            this.ApplyFrequencyPlanSi5335NVM(true, useForNVM, inputMode, ref plan, bw);
        }

        private void ApplyFrequencyPlanSi5335NVM(bool useGenMode, bool useForNVM, FlexClkHelper.Si5335InputModeOption inputMode, ref FrequencyPlanner.FreqPlanComponents plan, FlexClkHelper.Si5335LoopBandwidthOption bw)
        {
            dut.ResetInternalMap();
            
            // NVM mode skips the POR reset and the output disable. It sets the calibration
            // override, sets bit 7 of register 41, and writes registers 16 and 17.
            if (useForNVM)
            {
                // Skip certain sections to avoid any glitching.  Set the calibration override.
                dut.WriteSetting(FCSettingType.FCAL_OVRD, 1);
                
                // This creates the qualification of the nonvolatile settings.
                dut.ReadModifyWrite(41, 0x80, 0x80);

                // Create the attributes for the loop dynamic behavior.
                dut.WriteRegister(16, 0xF1);
                dut.WriteRegister(17, 0x65);
            }
            else
            {
                // Setup the standard operating conditions and verify the LOL status after running.

                dut.WriteSetting(FCSettingType.POR_RESET, 1);

                // Need to create a delay after this setting.
                System.Threading.Thread.Sleep(10);

                // Disable all output clocks during the programming
                dut.WriteSetting(FCSettingType.POR_RESET, 0);
                // POR_RESET is returned to 0 after the 10 ms wait, before outputs are disabled.
                dut.WriteSetting(FCSettingType.OEB_ALL, 1);
                dut.WriteSetting(FCSettingType.DIS_LOL, 1);
                dut.WriteSetting(FCSettingType.FCAL_OVRD, 0);
            }

            // Feedback loss of signal is always masked and CLKIN loss of signal unmasked, because
            // this method never drives the feedback input.
            dut.WriteSetting(FCSettingType.LOS_FDBK_MASK, 1);
            dut.WriteSetting(FCSettingType.LOS_CLKIN_MASK, 0);

            // Adjust for clock input mode.
            dut.WriteSetting(FCSettingType.XO_NOTERMR_REF, 1);
            dut.WriteSetting(FCSettingType.XO_NOTERMR_FB, 1);
            dut.WriteSetting(FCSettingType.XO_HYSTCTRLREF, 1);
            dut.WriteSetting(FCSettingType.XO_HYSTCTRLFB, 1);
            dut.WriteSetting(FCSettingType.XO_REFREG_PDN, 0);
            dut.WriteSetting(FCSettingType.XO_REFMUXIN, 0);
            dut.WriteSetting(FCSettingType.XO_RATE, 0x3);
            dut.WriteSetting(FCSettingType.XO_FBREG_PDN, 0);
            // GetFdbkPath reads feedback mux input 2 back as OFF, and GetFrequencyPlan reads mux
            // output 5 back as NoClk.
            dut.WriteSetting(FCSettingType.XO_FBMUXIN, 0x2);
            dut.WriteSetting(FCSettingType.XO_FBMUXOUT, 0x5);
            dut.WriteSetting(FCSettingType.XO_FBCLK_FMT, 1);

            if (useGenMode)
            {
                plan.inputModeFdbk = FrequencyPlanner.InputModeType.OFF;
                plan.muxOutFb = FrequencyPlanner.MuxOutType.Gnd;
            }
            
            if (inputMode == FlexClkHelper.Si5335InputModeOption.Xtal)
            {
                if (useGenMode)
                {
                    plan.inputModeClkin = FrequencyPlanner.InputModeType.Crystal;
                }

                dut.WriteSetting(FCSettingType.XO_XOCLK_SEL, 0x1);
                dut.WriteSetting(FCSettingType.XO_EXTCLK_SELB, 0x1);
                dut.WriteSetting(FCSettingType.XO_REFMUXOUT, 4);
            }
            else               // Differential or Single Ended
            {
                dut.WriteSetting(FCSettingType.XO_XOCLK_SEL, 0);
                dut.WriteSetting(FCSettingType.XO_EXTCLK_SELB, 0);
                if (useGenMode)
                {
                    // A pre-divider is used only when P0 exceeds 1. P0 of 0 or 1 selects mux
                    // output 0 and leaves XO_REFPDIVRATIO unwritten.
                    if (plan.dividerP0 > 1)
                    {
                        dut.WriteSettingDecimalFormat(FCSettingType.XO_REFPDIVRATIO, plan.dividerP0);
                        dut.WriteSetting(FCSettingType.XO_REFMUXOUT, 0x2);
                    }
                    else
                    {
                        dut.WriteSetting(FCSettingType.XO_REFMUXOUT, 0);
                    }
                }
                else
                {
                    dut.WriteSetting(FCSettingType.XO_REFMUXOUT, 0);
                }

                // Bypass pdiv
                dut.WriteSetting(FCSettingType.XO_EXTCLK_FMT, 0);

                if (inputMode == FlexClkHelper.Si5335InputModeOption.SingleEnded)
                {
                    if (useGenMode)
                    {
                        plan.inputModeClkin = FrequencyPlanner.InputModeType.CMOS_SSTL_HSTL;
                    }
                }
                else // Differential
                {
                    if (useGenMode)
                    {
                        plan.inputModeClkin = FrequencyPlanner.InputModeType.LVDS_LVPECL_HCSL;
                    }
                }
            }

            if (useGenMode)
            {
                // The bandwidth overload is used, so bw picks between the wide and narrow KPHI
                // formulas.
                this.SetPllSettings(plan, bw);

                for (byte i = 0; i < plan.outClks.Length; i++)
                {
                    this.SetOutputChannel(i, plan.GetOutputChannel(i));

                    if (plan.GetOutputChannel(i).dividerID.IsWholeNumber() && plan.GetOutputChannel(i).isIDPoweredOn)
                    {
                        dut.WriteSetting("id_pibypass" + i, 1);
                    }
                    else
                    {
                        dut.WriteSetting("id_pibypass" + i, 0);
                    }
                }
            }
            else
            {
                // Buffer mode powers down the PLL regulators and feeds each output from the input
                // mux: code 4 for a crystal and 1 otherwise.
                dut.WriteSetting(FCSettingType.SYS_LOL_MASK, 1);

                // Power down the PFD and VCO regulators for the PLL.
                dut.WriteSetting(FCSettingType.PLL_PFDLDOPDNB, 0);
                dut.WriteSetting(FCSettingType.PLL_VCOREGPDNB, 0);

                // Initialize the output clock pins to add some muxing for GND.
                for (byte i = 0; i < 4; i++)
                {
                    if (inputMode == FlexClkHelper.Si5335InputModeOption.Xtal)
                    {
                        dut.SetOutputChannelMux(i, 4);
                    }
                    else
                    {
                        dut.SetOutputChannelMux(i, 1);
                    }

                    // ID_EN_VDDB is inverted, as in SetOutputChannel: 1 turns each ID divider off.
                    dut.WriteSetting("ID_EN_VDDB" + i, 1);
                }
            }

            // Assert back the default settings for running both modes.
            if (!useForNVM)
            {
                // Only generator mode outside NVM gets the LOS disables, the state machine reset
                // and the 0xF6 write. The other modes go straight to the final OEB_ALL.
                if (useGenMode)
                {
                    dut.WriteSetting(FCSettingType.DIS_FBLOS, 1);
                    dut.WriteSetting(FCSettingType.DIS_REFLOS, 1);
                    dut.WriteSetting(FCSettingType.SOFT_SM_RESET, 1);
                    dut.WriteSetting(FCSettingType.OEB_ALL, 0);
                    dut.WriteRegister(0xf6, 0x00);
                }
            }

            // Always assert back.
            dut.WriteSetting(FCSettingType.OEB_ALL, 0);
        }


        /// <summary>
        /// For programming the frequency plan Si5335 for NVM purposes.
        /// </summary>
        /// <param name="plan">The frequency plan components.</param>
        /// <param name="opt">The loop bandwidth option.</param>
        public void SetPllSettings(FrequencyPlanner.FreqPlanComponents plan, FlexClkHelper.Si5335LoopBandwidthOption opt)
        {
            // ID_SLEWCAL
            double slew = -6.67 * (((double) plan.fvcoFrac.ConvertToDouble()) / 1e9) + 20.67;
            // The slew uses the VCO in GHz: a 2500 MHz VCO gives -6.67 * 2.5 + 20.67 = 3.995,
            // written as 4. This value is replaced later when ApplyFrequencyPlan runs with
            // run_55_56.
            dut.WriteSetting(FCSettingType.ID_SLEWCAL, (long) Math.Round(slew));
            dut.WriteSetting(FCSettingType.ID_PICAL, ID_PICAL_VAL);

            byte PLL_BWSELB, PLL_R3SEL, VCOAVARSEL;
            int Vcorecnt, KPHI;
            // Both frequencies are in MHz. Fvco is compared against the 2425 MHz split, and Fpfd
            // against REF_LOW and REF_HIGH (8 and 15 MHz).
            double Fvco = ((double) plan.fvcoFrac.ConvertToDouble()) / 1e6;
            double Fpfd = ((double) plan.pfdInFrac.ConvertToDouble()) / 1e6;

            // Bw1M6 follows the same table as the single-argument overload. Every other option
            // takes the narrow branch, with PLL_BWSELB 3, PLL_R3SEL 3 and VCOAVARSEL 0 fixed.
            if (opt == FlexClkHelper.Si5335LoopBandwidthOption.Bw1M6) // for getting 10MHz jitter
            {
                // PLL_BWSELB and PLL_R3SEL
                if (Fpfd < REF_LOW)
                {
                    // Fpfd below 8 MHz selects PLL_BWSELB 2, below 15 MHz selects 1, and otherwise
                    // 0. The same value indexes GOPT.
                    PLL_BWSELB = 0x2;
                    PLL_R3SEL = 0x3;
                }
                else if (Fpfd < REF_HIGH)
                {
                    PLL_BWSELB = 0x1;
                    PLL_R3SEL = 0x1;
                }
                else
                {
                    PLL_BWSELB = 0x0;
                    PLL_R3SEL = 0x0;
                }

                // PLL_B_VAR_SEL
                if (Fvco < 2425)
                {
                    VCOAVARSEL = 0x1;
                }
                else
                {
                    VCOAVARSEL = 0x0;
                }

                // PLL_C_VAR
                Vcorecnt = 3 + (int) Int2Twos(VCOAVARSEL, 2);

                // PLL_SEL_KPHI_CUR_DBLR
                KPHI = (int) Math.Round(GOPT[PLL_BWSELB] / (KVU * Convert.ToDouble(Vcorecnt) * KPU) * (Fvco / Fpfd) *
                                        Math.Pow((FVCO0 / Fvco), 3));
            }
            else // for getting 100kHz jitter
            {
                // The narrow branch never reads GOPT and never uses Vcorecnt. Its KPHI formula
                // carries its own constant.
                PLL_BWSELB = 0x3;
                PLL_R3SEL = 0x3;
                VCOAVARSEL = 0x0;

                KPHI = (int) Math.Round(0.085 * (Fvco / Fpfd) * Math.Pow((FVCO0 / Fvco), 3));
            }

            // KPHI comes from whichever branch ran. Wide example: Fvco 2500 MHz and Fpfd 25 MHz
            // give PLL_BWSELB 0, GOPT 925 and Vcorecnt 3, so 925 / 1599 * 100 ≈ 57.85, giving 58.
            // Narrow example: 0.085 * (2500 / 10) * 1 = 21.25, giving 21. A small Fpfd drives KPHI
            // up, so anything above 127 is cut to KPHI_MAX and anything below 1 is raised to
            // KPHI_MIN.
            if (KPHI > KPHI_MAX)
            {
                KPHI = KPHI_MAX;
            }
            else if (KPHI < KPHI_MIN)
            {
                KPHI = KPHI_MIN;
            }

            dut.WriteSetting(FCSettingType.PLL_AVARSEL, VCOAVARSEL);
            dut.WriteSetting(FCSettingType.PLL_BWSELB, PLL_BWSELB);
            dut.WriteSetting(FCSettingType.PLL_R3SEL, PLL_R3SEL);
            dut.WriteSetting(FCSettingType.PLL_KPHI, KPHI);
            dut.WriteSetting(FCSettingType.VCOREGTRIMOVRD, 1);


            // -------------------- MULTISYNTH DIVIDER ---------------
            dut.SetIDFB(plan.dividerFBID.w, plan.dividerFBID.n, plan.dividerFBID.d);

            dut.WriteSetting(FCSettingType.ID_EN_VDDFBB, 0);

            // PLL_FBCLKEXTSEL 0 means internal feedback. GetFrequencyPlan decodes it the same way,
            // so both must change together.
            if (plan.useInternalFB)
            {
                dut.WriteSetting(FCSettingType.PLL_FBCLKEXTSEL, 0);
            }
            else
            {
                dut.WriteSetting(FCSettingType.PLL_FBCLKEXTSEL, 1);
            }

            // Allow power to go to the PFD/LDO and VCO circuits for the PLL depending on isPLLPoweredOn flag.
            if (plan.isPLLPoweredOn)
            {
                // Let power be supplied to the PFD/LDO and VCO regulators
                dut.WriteSetting(FCSettingType.PLL_PFDLDOPDNB, 1);
                dut.WriteSetting(FCSettingType.PLL_VCOREGPDNB, 1);
            }
            else
            {
                // Remove power to the PFD/LDO and VCO regulators
                dut.WriteSetting(FCSettingType.PLL_PFDLDOPDNB, 0);
                dut.WriteSetting(FCSettingType.PLL_VCOREGPDNB, 0);
            }
        }

        /// <summary>
        /// For setting up the Si5338 device to talk to the FlexClkHelper class.
        /// </summary>
        /// <param name="plan">The FreqPlanComponent structure that contains the frequencies for all channels.</param>
        public void SetPllSettings(FrequencyPlanner.FreqPlanComponents plan)
        {
            // Without usePLL, the VCO-dependent fields (slew, PICAL, bandwidth and KPHI) are not
            // written. The feedback divider, feedback select and PLL power bits below are still
            // written on every call.
            if (plan.usePLL) // Only use VCO parameters when the PLL for the FlexClkHelper is used.
            {
                // ID_SLEWCAL
                double slew = -6.67 * (((double) plan.fvcoFrac.ConvertToDouble()) / 1e9) + 20.67;
                // Same slew formula as the two-argument overload. A 2400 MHz VCO gives -6.67 * 2.4
                // + 20.67 = 4.662, written as 5.
                dut.WriteSetting(FCSettingType.ID_SLEWCAL, (long) Math.Round(slew));

                // The Si5338 and Si5335 need this correction due to the device errata.
                dut.WriteSetting(FCSettingType.ID_PICAL, ID_PICAL_VAL);


                byte PLL_BWSELB, PLL_R3SEL, VCOAVARSEL;
                int Vcorecnt, KPHI;
                double Fvco = ((double) plan.fvcoFrac.ConvertToDouble()) / 1e6;
                double Fpfd = ((double) plan.pfdInFrac.ConvertToDouble()) / 1e6;

                // PLL_BWSELB and PLL_R3SEL
                if (Fpfd < REF_LOW)
                {
                    PLL_BWSELB = 0x2;
                    PLL_R3SEL = 0x3;
                }
                else if (Fpfd < REF_HIGH)
                {
                    PLL_BWSELB = 0x1;
                    PLL_R3SEL = 0x1;
                }
                else
                {
                    PLL_BWSELB = 0x0;
                    PLL_R3SEL = 0x0;
                }

                // PLL_B_VAR_SEL
                if (Fvco < 2425)
                {
                    VCOAVARSEL = 0x1;
                }
                else
                {
                    VCOAVARSEL = 0x0;
                }

                // PLL_C_VAR
                Vcorecnt = 3 + (int) Int2Twos(VCOAVARSEL, 2);

                // PLL_SEL_KPHI_CUR_DBLR
                KPHI = (int) Math.Round(GOPT[PLL_BWSELB] / (KVU * Convert.ToDouble(Vcorecnt)*KPU)*(Fvco/Fpfd)*
                           Math.Pow((FVCO0/Fvco), 3));

                // KPHI was just computed as GOPT[PLL_BWSELB] / (KVU * Vcorecnt * KPU) * (Fvco /
                // Fpfd) * (FVCO0 / Fvco)^3. For example, Fvco 2500 MHz and Fpfd 10 MHz give
                // PLL_BWSELB 1, GOPT 325 and Vcorecnt 3. That is 325 / 1599 * 250 * 1 ≈ 50.81,
                // which Math.Round turns into 51 (exact halves go to the even neighbour).
                if (KPHI > KPHI_MAX)
                {
                    KPHI = KPHI_MAX;
                }
                else if (KPHI < KPHI_MIN)
                {
                    KPHI = KPHI_MIN;
                }

                dut.WriteSetting(FCSettingType.PLL_AVARSEL, VCOAVARSEL);
                dut.WriteSetting(FCSettingType.PLL_BWSELB, PLL_BWSELB);
                dut.WriteSetting(FCSettingType.PLL_R3SEL, PLL_R3SEL);
                dut.WriteSetting(FCSettingType.PLL_KPHI, KPHI);
                dut.WriteSetting(FCSettingType.VCOREGTRIMOVRD, 1);
            }

            // -------------------- MULTISYNTH DIVIDER ---------------
            dut.SetIDFB(plan.dividerFBID.w, plan.dividerFBID.n, plan.dividerFBID.d);

            dut.WriteSetting(FCSettingType.ID_EN_VDDFBB, 0);

            if (plan.useInternalFB)
            {
                dut.WriteSetting(FCSettingType.PLL_FBCLKEXTSEL, 0);
            }
            else
            {
                dut.WriteSetting(FCSettingType.PLL_FBCLKEXTSEL, 1);
            }

            // Allow power to go to the PFD/LDO and VCO circuits for the PLL depending on isPLLPoweredOn flag.
            if (plan.isPLLPoweredOn)
            {
                // Let power be supplied to the PFD/LDO and VCO regulators
                dut.WriteSetting(FCSettingType.PLL_PFDLDOPDNB, 1);
                dut.WriteSetting(FCSettingType.PLL_VCOREGPDNB, 1);
            }
            else
            {
                // Remove power to the PFD/LDO and VCO regulators
                dut.WriteSetting(FCSettingType.PLL_PFDLDOPDNB, 0);
                dut.WriteSetting(FCSettingType.PLL_VCOREGPDNB, 0);
            }
        }

        // convert an unsigned n-bit integer into 2's complement signed integer
        private long Int2Twos(long x, int signbit)
        {
            long val = (long) Math.Pow(2, signbit);
            // Worked numbers for signbit 2, where val is 4. x = 1 gives 1 % 4 - (1 / 4) * 4 = 1,
            // and x = 0 gives 0, so any x from 0 to 3 comes back unchanged. Callers pass
            // VCOAVARSEL, which is only 0 or 1, so Vcorecnt becomes 4 when VCOAVARSEL is 1 and 3
            // when it is 0.
            return x%val - x/val*val;
        }

        /// <summary>
        /// For configuring the FlexClkHelper class to talk with Si5338.  Meant for internal use only.
        /// <remarks>
        /// Only interacts with external crystal tuning caps.  Please see the messages required to
        /// not disturb the crystal tuning caps or inadvertently set them to internal capacitance.
        /// </remarks>
        /// </summary>
        /// <param name="plan"></param>
        public void SetClkinInputPath(FrequencyPlanner.FreqPlanComponents plan)
        {
            // enable the input buffer
            dut.WriteSetting(FCSettingType.XO_NOTERMR_REF, 1);

            dut.WriteSetting(FCSettingType.XO_HYSTCTRLREF, 1);

            // INVALID and unlisted modes skip the selects, but P0 and the reference mux output
            // below are still written.
            switch (plan.inputModeClkin)
            {
                case FrequencyPlanner.InputModeType.Crystal:
                    dut.WriteSetting(FCSettingType.XO_XOCLK_SEL, 1);
                    dut.WriteSetting(FCSettingType.XO_EXTCLK_SELB, 1);
                    dut.WriteSetting(FCSettingType.XO_REFMUXIN, 2);
                    // A crystal also sets the XO rate from finFrac.
                    dut.SetXoRate(plan.finFrac.ConvertToDouble());

                    // Power on the PDIVREG
                    dut.WriteSetting(FCSettingType.XO_REFREG_PDN, 0);
                    break;
                case FrequencyPlanner.InputModeType.LVDS_LVPECL_HCSL:
                    dut.WriteSetting(FCSettingType.XO_EXTCLK_SELB, 0);
                    dut.WriteSetting(FCSettingType.XO_EXTCLK_FMT, 0);
                    dut.WriteSetting(FCSettingType.XO_XOCLK_SEL, 0);
                    dut.WriteSetting(FCSettingType.XO_REFMUXIN, 0);

                    // Power on the PDIVREG
                    dut.WriteSetting(FCSettingType.XO_REFREG_PDN, 0);
                    break;
                case FrequencyPlanner.InputModeType.CMOS_SSTL_HSTL:
                    dut.WriteSetting(FCSettingType.XO_EXTCLK_SELB, 0);
                    dut.WriteSetting(FCSettingType.XO_EXTCLK_FMT, 1);
                    dut.WriteSetting(FCSettingType.XO_XOCLK_SEL, 0);
                    dut.WriteSetting(FCSettingType.XO_REFMUXIN, 1);

                    // Power on the PDIVREG
                    dut.WriteSetting(FCSettingType.XO_REFREG_PDN, 0);
                    break;
                // OFF powers the reference regulator down. GetClkinPath reads any nonzero
                // XO_REFREG_PDN back as OFF.
                case FrequencyPlanner.InputModeType.OFF:
                    // Power off the PDIVREG
                    dut.WriteSetting(FCSettingType.XO_REFREG_PDN, 1);

                    dut.WriteSetting(FCSettingType.XO_REFMUXIN, 2);
                    break;
                default:
                    break;
            }


            // The predivider value
            dut.WriteSettingDecimalFormat(FCSettingType.XO_REFPDIVRATIO, plan.dividerP0);

            // Choose a clock source after the PDIV
            dut.WriteSetting(FCSettingType.XO_REFMUXOUT, (int) plan.muxOutRef);
        }

        /// <summary>
        /// For configuring the FlexClkHelper class to talk with Si5338.  Meant for internal use only.
        /// <remarks>
        /// Only interacts with external crystal tuning caps.  Please see the messages required to
        /// not disturb the crystal tuning caps or inadvertently set them to internal capacitance.
        /// </remarks>
        /// </summary>
        /// <param name="plan"></param>
        public void SetFdbkInputPath(FrequencyPlanner.FreqPlanComponents plan)
        {
            dut.WriteSetting(FCSettingType.XO_NOTERMR_FB, 1);    // these two settings work whenever PLL is used.
            dut.WriteSetting(FCSettingType.XO_HYSTCTRLFB, 1);

            dut.WriteSettingDecimalFormat(FCSettingType.XO_FBPDIVRATIO, plan.dividerP1);

            // Note: cannot turn on the internal REFCLK without the external feedback clock enabled
            byte MUXOUT = 0;
            // Use internal FB clock for the feedback path to the PLL
            if (plan.muxOutFb == FrequencyPlanner.MuxOutType.RefClk)
            {
                // Feedback mux codes: FbClk 0, RefClk 1, DivFbClk 2, DivRefClk 3, Gnd 4, NoClk 5.
                // GetFrequencyPlan decodes XO_FBMUXOUT with the same table, so both must change
                // together.
                MUXOUT = 0x1;
            }
                // Use external FB clock for the feedback path to the PLL
            else if (plan.muxOutFb == FrequencyPlanner.MuxOutType.FbClk)
            {
                MUXOUT = 0x0;
            }
                // Use divided external FB clock for the feedback path to the PLL
            else if (plan.muxOutFb == FrequencyPlanner.MuxOutType.DivFbClk)
            {
                MUXOUT = 0x2;
            }
                // Use divided reference clock for the feedback path to the PLL
            else if (plan.muxOutFb == FrequencyPlanner.MuxOutType.DivRefClk)
            {
                MUXOUT = 0x3;
            }
            else if (plan.muxOutFb == FrequencyPlanner.MuxOutType.NoClk)
            {
                MUXOUT = 0x5;
            }
            else if (plan.muxOutFb == FrequencyPlanner.MuxOutType.Gnd)
            {
                MUXOUT = 4;
            }
            else
            {
                // XoClk and any other MuxOutType throw here. The termination, hysteresis and P1
                // writes above have already been issued, but XO_FBMUXOUT keeps its previous value.
                throw new System.ArgumentOutOfRangeException("FB MUX OUT", "The feedback MUX out cannot be set to XO clk.");
            }

            // Choose the muxout to drive the FB PLL clock
            dut.WriteSetting(FCSettingType.XO_FBMUXOUT, MUXOUT);

            // Set the input path to select the external feedback clock
            switch (plan.inputModeFdbk)
            {
                // Placing default first changes nothing, since cases match by value. INVALID
                // leaves the feedback input path as it was.
                default: // No input
                    break;
                // Crystal throws after XO_FBMUXOUT has already been written.
                case FrequencyPlanner.InputModeType.Crystal:
                    // Disallowed for FB input for the moment.
                    throw new System.ArgumentOutOfRangeException("FDBK input path configuration", "The input path configuration for FDBK cannot be set to Crystal.");
                // Both differential and CMOS feedback inputs power the feedback regulator and
                // clear LOS_FDBK_MASK.
                case FrequencyPlanner.InputModeType.LVDS_LVPECL_HCSL:
                    dut.WriteSetting(FCSettingType.XO_FBCLK_FMT, 0);
                    dut.WriteSetting(FCSettingType.XO_FBMUXIN, 0);

                    // Power on the PDIVREG
                    dut.WriteSetting(FCSettingType.XO_FBREG_PDN, 0);
                    dut.WriteSetting(FCSettingType.LOS_FDBK_MASK, 0);
                    break;
                case FrequencyPlanner.InputModeType.CMOS_SSTL_HSTL:
                    dut.WriteSetting(FCSettingType.XO_FBCLK_FMT, 1);
                    dut.WriteSetting(FCSettingType.XO_FBMUXIN, 1);

                    // Power on the PDIVREG
                    dut.WriteSetting(FCSettingType.XO_FBREG_PDN, 0);
                    dut.WriteSetting(FCSettingType.LOS_FDBK_MASK, 0);
                    break;
                case FrequencyPlanner.InputModeType.OFF:
                    // Power on the PDIVREG
                    dut.WriteSetting(FCSettingType.XO_FBREG_PDN, 0);
                    // OFF selects feedback mux input 2 and sets LOS_FDBK_MASK while the regulator
                    // stays powered. GetFdbkPath reads mux input 2 or 3 back as OFF.
                    dut.WriteSetting(FCSettingType.XO_FBMUXIN, 2);
                    dut.WriteSetting(FCSettingType.LOS_FDBK_MASK, 1);
                    break;
            }
        }

        /// <summary>
        /// For fetching the frequency profile back on a Si5335 device.
        /// </summary>
        /// <param name="inputMode">Enumerator to show how the input source is being used: xtal, differential, single ended.</param>
        /// <param name="inputFreqHz">Rational fraction of the input frequency.</param>
        /// <returns>Frequency plan structure with all values filled in for the Si5335 device.</returns>
        public FrequencyPlanner.FreqPlanComponents GetFrequencyPlanSi5335(FlexClkHelper.Si5335InputModeOption inputMode, FrequencyPlanner.RationalFraction inputFreqHz)
        {
            // Call the multiple profile function with an empty frequency for the fdbk path.
            FrequencyPlanner.FreqPlanComponents plan = this.GetFrequencyPlan(inputFreqHz, new FrequencyPlanner.RationalFraction(0));

            // Only the CLKIN mode is replaced from inputMode. The feedback frequency is passed as
            // 0, so any feedback-derived PFD or output frequency works out to 0.
            if (inputMode == Si5335InputModeOption.Xtal)
            {
                plan.inputModeClkin = FrequencyPlanner.InputModeType.Crystal;
            }
            else if (inputMode == Si5335InputModeOption.SingleEnded)
            {
                plan.inputModeClkin = FrequencyPlanner.InputModeType.CMOS_SSTL_HSTL;
            }
            else if (inputMode == Si5335InputModeOption.Diff)
            {
                plan.inputModeClkin = FrequencyPlanner.InputModeType.LVDS_LVPECL_HCSL;
            }

            return plan;
        }

        /// <summary>
        /// For reading the frequency plan back from the chip.
        /// </summary>
        /// <remarks>Does not fill in all subfields of the frequency plan components only the minimum for running actual operations.</remarks>
        /// <param name="clkinFreqHz">Rational fraction of the clkin input.</param>
        /// <param name="fdbkFreqHz">Rational fraction of the fdkbk input.</param>
        /// <returns>New filled out frequency plan is returned.</returns>
        public FrequencyPlanner.FreqPlanComponents GetFrequencyPlan(FrequencyPlanner.RationalFraction clkinFreqHz, FrequencyPlanner.RationalFraction fdbkFreqHz)
        {
            // The input frequencies come from the caller; everything else is read from device
            // registers.
            FrequencyPlanner.FreqPlanComponents plan = new FrequencyPlanner.FreqPlanComponents();
            FrequencyPlanner.Multisynth.IDRegisters FBID = new FrequencyPlanner.Multisynth.IDRegisters();

            plan.finFrac = clkinFreqHz;
            plan.fdbkFrac = fdbkFreqHz;

            plan.inputModeClkin = this.GetClkinPath();
            plan.inputModeFdbk = this.GetFdbkPath();

            if (dut.ReadSetting(FCSettingType.PLL_FBCLKEXTSEL) == 0)
            {
                plan.useInternalFB = true;
            }
            else
            {
                plan.useInternalFB = false;
            }


            // Pre-divider
            plan.dividerP0 = (byte) dut.ReadSettingDecimalFormat(FCSettingType.XO_REFPDIVRATIO);

            // Feedback pre-divider
            plan.dividerP1 = (byte) dut.ReadSettingDecimalFormat(FCSettingType.XO_FBPDIVRATIO);

            // Reference MUX
            plan.muxOutRef = (FrequencyPlanner.MuxOutType) (int) dut.ReadSetting(FCSettingType.XO_REFMUXOUT);
            
            // Feedback ID
            FBID.intreg = (ulong) dut.ReadSetting(FCSettingType.FB_INTDIV);
            FBID.resreg = (ulong) dut.ReadSetting(FCSettingType.FB_RES);
            FBID.nreg = (ulong) dut.ReadSetting(FCSettingType.FB_N);
            plan.dividerFBID = FrequencyPlanner.Multisynth.GetFractionalValue(FBID);

            // Feedback MUX
            byte code = (byte) dut.ReadSetting(FCSettingType.XO_FBMUXOUT);
            // muxOutRef above is the raw XO_REFMUXOUT code cast to MuxOutType, so those enum
            // values double as reference mux codes. The feedback code instead goes through this
            // table. Codes 6 and 7 leave muxOutFb at its default.
            if (code == 1)
            {
                plan.muxOutFb = FrequencyPlanner.MuxOutType.RefClk;
            }
            else if (code == 0)
            {
                plan.muxOutFb = FrequencyPlanner.MuxOutType.FbClk;
            }
            else if (code == 2)
            {
                plan.muxOutFb = FrequencyPlanner.MuxOutType.DivFbClk;
            }
            else if (code == 3)
            {
                plan.muxOutFb = FrequencyPlanner.MuxOutType.DivRefClk;
            }
            else if (code == 5)
            {
                plan.muxOutFb = FrequencyPlanner.MuxOutType.NoClk;
            }
            else if (code == 4)
            {
                plan.muxOutFb = FrequencyPlanner.MuxOutType.Gnd;
            }

            // PLL power settings
            byte vcoRegister = (byte) dut.ReadSetting(FCSettingType.PLL_VCOREGPDNB);
            // isPLLPoweredOn requires both regulator bits to be 1. FillInThePlan then copies it
            // into usePLL.
            byte pfdLDORegister = (byte) dut.ReadSetting(FCSettingType.PLL_PFDLDOPDNB);

            // This will be true when both registers are at 1 per the manual
            plan.isPLLPoweredOn = vcoRegister == 1 && pfdLDORegister == 1;

            // All four channels are read whether powered or not. channelsUsedCount gains one per
            // channel.
            for (byte i = 0; i < (byte) 4; i++)
            {
                // Read the output channel dependent registers and fill them into the plan.
                FrequencyPlanner.OutputClockComponents outChannel = this.GetOutputChannelProfile(i);
                plan.SetOutputChannel(i, outChannel);

                plan.channelsUsedCount++;
            }

            // FillInThePlan throws when external feedback is selected and channel 3 is not
            // enabled.
            return FillInThePlan(plan);
        }

        /// <summary>
        /// For filling in the remaining fields of the structure given the basic frequency plan components.
        /// </summary>
        /// <remarks>VCO should be 2,500 MHz for proper operation.  The class will not check for plausible VCO frequency.</remarks>
        /// <param name="original">The frequency plan components that are at least partially filled out.</param>
        /// <returns>A frequency plan that is filled to it's maximum extent.</returns>
        /// <exception cref="MCUInterfaceExpanded.DUTException">Thrown if the feedback channel is not enabled for external feedback.</exception>
        public FrequencyPlanner.FreqPlanComponents FillInThePlan(FrequencyPlanner.FreqPlanComponents original)
        {
            // Some information needs to be calculated.
            original.usePLL = original.isPLLPoweredOn; // The PLL will be used when the PLL is powered on
            
            // PFD frequency
            if (original.usePLL)
            {
                // Different methods depending on the fb path being utilized.
                if (original.useInternalFB)
                {
                    // With the internal signal come from different places
                    switch (original.muxOutRef)
                    {
                        // With internal feedback, the PFD input follows the reference mux
                        // (muxOutRef). External feedback below follows muxOutFb instead. DivFbClk
                        // divides the feedback input by P1, and DivRefClk divides the clock input
                        // by P0.
                        case FrequencyPlanner.MuxOutType.DivFbClk: // Pre-divide X by P1 (Si5338 and Si5356 only value)
                            original.pfdInFrac = original.fdbkFrac/new FrequencyPlanner.RationalFraction(original.dividerP1);
                            break;
                        case FrequencyPlanner.MuxOutType.DivRefClk: // Pre-divide X by P0 (Si5338 and Si5356 only value)
                            original.pfdInFrac = original.finFrac/new FrequencyPlanner.RationalFraction(original.dividerP0);
                            break;
                        case FrequencyPlanner.MuxOutType.FbClk: // External input to feedback clock
                            original.pfdInFrac = original.fdbkFrac;
                            break;
                        case FrequencyPlanner.MuxOutType.RefClk: // The external input to the CLKIN
                            original.pfdInFrac = original.finFrac;
                            break;
                        case FrequencyPlanner.MuxOutType.XoClk: // The fractional xtal frequency
                            // FINFRAC remains unchanged for a crystal oscillator input
                            original.pfdInFrac = original.finFrac;
                            break;
                        case FrequencyPlanner.MuxOutType.NoClk:
                            // FPDF = 0
                            original.pfdInFrac = new FrequencyPlanner.RationalFraction(0);
                            break;
                        // Gnd and any unlisted code leave pfdInFrac at whatever the incoming plan
                        // held.
                        default:
                            break;
                    }

                    // VCO frequency
                    if (original.usePLL)
                    {
                        // Internal feedback gives Fvco = Fpfd * FBID, e.g. 25 MHz * 100 = 2500
                        // MHz.
                        original.fvcoFrac = original.pfdInFrac*original.dividerFBID;
                    }
                }
                else // External feedback
                {

                    // Sets the FPDF using the output channel feedback mux, IDM1.
                    switch (original.muxOutFb)
                    {
                        case FrequencyPlanner.MuxOutType.DivFbClk: // Pre-divide the external feedback by P1
                            original.pfdInFrac = original.fdbkFrac/new FrequencyPlanner.RationalFraction(original.dividerP1);
                            break;
                        case FrequencyPlanner.MuxOutType.DivRefClk: // Pre-divide the input clock by P0
                            original.pfdInFrac = original.finFrac/new FrequencyPlanner.RationalFraction(original.dividerP0);
                            break;
                        case FrequencyPlanner.MuxOutType.FbClk: // External feedback
                            original.pfdInFrac = original.fdbkFrac;
                            break;
                        case FrequencyPlanner.MuxOutType.RefClk: // Same as the input clock
                            original.pfdInFrac = original.finFrac;
                            break;
                        case FrequencyPlanner.MuxOutType.NoClk: // 0
                            original.pfdInFrac = new FrequencyPlanner.RationalFraction(0);
                            break;
                        // Gnd, XoClk and any other code leave pfdInFrac unchanged on the external
                        // path.
                        default:
                            break;
                    }

                    if (original.usePLL)
                    {
                        // External feedback runs through output channel 3, so its ID divider and
                        // P1 both enter the VCO. Example: 25 MHz * 10 * 10 = 2500 MHz. If channel
                        // 3 is not enabled, the plan cannot be evaluated and this throws.
                        if (original.IsOutputChannelEnabled(3))
                        {
                            // Fvco = FPFD*IDM{FB}*P1
                            original.fvcoFrac = original.pfdInFrac*original.GetOutputChannel(3).dividerID*
                                                new FrequencyPlanner.RationalFraction(original.dividerP1);
                        }
                        else
                        {
                            throw new MCUInterfaceExpanded.DUTException(
                                "Cannot program this frequency plan. Use the CLK3 for external feedback only.");
                        }
                    }
                }
            }
            else
            {
                // usePLL was overwritten from isPLLPoweredOn at the top of this method. A plan
                // with the PLL powered down therefore always gets zero PFD and VCO frequency here,
                // whatever usePLL the caller passed in.
                original.fvcoFrac = new FrequencyPlanner.RationalFraction(0);
                original.pfdInFrac = new FrequencyPlanner.RationalFraction(0);
            }

            // Output Channel Frequencies
            for (byte i = 0; i < 4; i++)
            {
                FrequencyPlanner.OutputClockComponents outClock = original.GetOutputChannel(i);
                switch (outClock.odInputMode)
                {
                    case FrequencyPlanner.OutputClockComponents.ODInputModeType.CLKIN:
                        outClock.freqFrac = original.finFrac;
                        break;
                    case FrequencyPlanner.OutputClockComponents.ODInputModeType.XO:
                        outClock.freqFrac = original.finFrac;
                        break;
                    case FrequencyPlanner.OutputClockComponents.ODInputModeType.CLKINdivP0:
                        outClock.freqFrac = original.finFrac/new FrequencyPlanner.RationalFraction(original.dividerP0);
                        break;
                    case FrequencyPlanner.OutputClockComponents.ODInputModeType.FDBK:
                        outClock.freqFrac = original.fdbkFrac;
                        break;
                    // This mode divides the feedback input by dividerP1.
                    case FrequencyPlanner.OutputClockComponents.ODInputModeType.FDBKdivP0:
                        outClock.freqFrac = original.fdbkFrac/new FrequencyPlanner.RationalFraction(original.dividerP1);
                        break;
                    case FrequencyPlanner.OutputClockComponents.ODInputModeType.NoClk:
                        outClock.freqFrac = new FrequencyPlanner.RationalFraction(0);
                        break;
                    // ID0 always divides by channel 0's ID divider, even when another channel
                    // selects it. IDn uses the channel's own divider.
                    case FrequencyPlanner.OutputClockComponents.ODInputModeType.ID0:
                        // Will not be the right operating mode when outside the PLL.  This checks the PLL for proper support.
                        if (original.usePLL)
                        {
                            outClock.freqFrac = original.fvcoFrac/original.GetOutputChannel(0).dividerID;
                        }
                        else
                        {
                            outClock.freqFrac = new FrequencyPlanner.RationalFraction(0);
                        }
                        break;
                    case FrequencyPlanner.OutputClockComponents.ODInputModeType.IDn:
                        // Will not be the right operating mode when outside the PLL.  This checks the PLL for proper support.
                        if (original.usePLL)
                        {
                            // Example: a 2500 MHz VCO with dividerID 25 gives 100 MHz, before the
                            // output divider is applied.
                            outClock.freqFrac = original.fvcoFrac/outClock.dividerID;
                        }
                        else
                        {
                            outClock.freqFrac = new FrequencyPlanner.RationalFraction(0);
                        }
                        break;
                    default:
                        break;
                }

                // Every mode, including NoClk, is divided by the output divider last. 100 MHz with
                // dividerOD 4 gives 25 MHz, and a zero frequency stays zero.
                outClock.freqFrac /= new FrequencyPlanner.RationalFraction(outClock.dividerOD);
            }

            return original;
        }

        /// <summary>
        /// For reading the input clock path setup.
        /// </summary>
        /// <returns>Enumerator that has the input path data.</returns>
        public FrequencyPlanner.InputModeType GetClkinPath()
        {
            FrequencyPlanner.InputModeType retVal;
            byte regCode = (byte) dut.ReadSetting(FCSettingType.XO_REFREG_PDN);

            if (regCode == 0) // Power on
            {
                byte refMuxCode = (byte) dut.ReadSetting(FCSettingType.XO_REFMUXIN);
                byte xtalCode = (byte) dut.ReadSetting(FCSettingType.XO_XOCLK_SEL);
                byte intExtCode = (byte) dut.ReadSetting(FCSettingType.XO_EXTCLK_SELB);
                byte extFmtCode = (byte) dut.ReadSetting(FCSettingType.XO_EXTCLK_FMT);

                if (refMuxCode == 0 && xtalCode == 0 && intExtCode == 0)
                {
                    if (extFmtCode == 0)
                    {
                        retVal = FrequencyPlanner.InputModeType.LVDS_LVPECL_HCSL;
                    }
                    else
                    {
                        // When the mux and select bits point at an input but the format bit
                        // disagrees, the result is INVALID.
                        retVal = FrequencyPlanner.InputModeType.INVALID;
                    }
                }
                else if (refMuxCode == 1 && xtalCode == 0 && intExtCode == 0)
                {
                    if (extFmtCode == 1)
                    {
                        retVal = FrequencyPlanner.InputModeType.CMOS_SSTL_HSTL;
                    }
                    else
                    {
                        retVal = FrequencyPlanner.InputModeType.INVALID;
                    }
                }
                else if ((refMuxCode == 2 || refMuxCode == 0) && xtalCode == 1 && intExtCode == 1)
                {
                    // Reached with reference mux input 2 (the value SetClkinInputPath writes for a
                    // crystal) or 0, provided both crystal select bits are 1.
                    retVal = FrequencyPlanner.InputModeType.Crystal;
                }
                else
                {
                    retVal = FrequencyPlanner.InputModeType.INVALID;
                }
            }
            else
            {
                // Any nonzero XO_REFREG_PDN reads back as OFF, whatever the mux and format bits
                // hold.
                retVal = FrequencyPlanner.InputModeType.OFF;
            }

            return retVal;
        }

        /// <summary>
        /// For reading the feedback clock path setup.
        /// </summary>
        /// <returns>Enumerator that has the feedback path data.</returns>
        public FrequencyPlanner.InputModeType GetFdbkPath()
        {
            FrequencyPlanner.InputModeType retVal;

            byte fbMuxIn = (byte) dut.ReadSetting(FCSettingType.XO_FBMUXIN);
            byte fbClkFmt = (byte) dut.ReadSetting(FCSettingType.XO_FBCLK_FMT);

            if (fbMuxIn == 0 && fbClkFmt == 0)
            {
                retVal = FrequencyPlanner.InputModeType.LVDS_LVPECL_HCSL;
            }
            else if (fbMuxIn == 1 && fbClkFmt == 1)
            {
                retVal = FrequencyPlanner.InputModeType.CMOS_SSTL_HSTL;
            }
            else if (fbMuxIn == 2 || fbMuxIn == 3)
            {
                // Mux input 2 or 3 means OFF whatever XO_FBCLK_FMT holds. SetFdbkInputPath powers
                // the feedback regulator even for OFF, so XO_FBREG_PDN is not consulted.
                retVal = FrequencyPlanner.InputModeType.OFF;
            }
            else
            {
                retVal = FrequencyPlanner.InputModeType.INVALID;
            }

            return retVal;
        }

        /// <summary>
        /// For setting a given output channel with a frequency plan.
        /// </summary>
        /// <param name="channel">The output channel.</param>
        /// <param name="outClk">The output clock profile to use.</param>
        public void SetOutputChannel(byte channel, FrequencyPlanner.OutputClockComponents outClk)
        {
            // ID_EN_CLKOUT0 is only ever set here, never cleared. ApplyFrequencyPlan clears it
            // before its channel loop.
            if (outClk.odInputMode == FrequencyPlanner.OutputClockComponents.ODInputModeType.ID0)
            {
                dut.WriteSetting(FCSettingType.ID_EN_CLKOUT0, 1);
            }

            // Sets OUTx divider input as the ID[x] divider
            dut.SetOutputChannelMux(channel, (byte) outClk.odInputMode);

            // Sets P[x]
            dut.WriteSettingDecimalFormat("DRV_DIV" + channel, outClk.dividerOD);

            // Control is inverted from what the FreqPlanComponents class has for the channel start
            dut.WriteSetting("ID_EN_VDDB" + channel, outClk.isIDPoweredOn ? 0 : 1);

            // NOTE internal latch trigger:  The next statement MUST be set last in the list for the channel.
            dut.SetID(channel, (long)outClk.dividerID.w, (long)outClk.dividerID.n, (long)outClk.dividerID.d);
        }

        /// <summary>
        /// For reading back the register data that reflects a given output channel profile.
        /// </summary>
        /// <param name="channel">Choose one of the four output channels.</param>
        /// <returns>Structure filled with the register data from an output channel describing it's state.</returns>
        public FrequencyPlanner.OutputClockComponents GetOutputChannelProfile(byte channel)
        {
            // This is the reverse of SetOutputChannel. The ID divider is rebuilt from the
            // U<n>_IntDiv, _Res and _N fields.
            FrequencyPlanner.OutputClockComponents retVal = new FrequencyPlanner.OutputClockComponents();
            FrequencyPlanner.Multisynth.IDRegisters IDRegs = new FrequencyPlanner.Multisynth.IDRegisters();

            IDRegs.intreg = (ulong) dut.ReadSetting("U" + channel + "_IntDiv");
            IDRegs.resreg = (ulong) dut.ReadSetting("U" + channel + "_Res");
            IDRegs.nreg = (ulong) dut.ReadSetting("U" + channel + "_N");

            // ID_EN_VDDB 0 means powered on, the inverse of the register value, matching
            // SetOutputChannel.
            retVal.isIDPoweredOn = dut.ReadSetting("ID_EN_VDDB" + channel) == 0;

            retVal.dividerOD = (byte) dut.ReadSettingDecimalFormat("DRV_DIV" + channel);

            // ODInputModeType values are used directly as XO_MUXBUF codes, here and in
            // SetOutputChannel. The enum numbering must therefore match the register encoding.
            retVal.odInputMode = (FrequencyPlanner.OutputClockComponents.ODInputModeType) (int) dut.ReadSetting("XO_MUXBUF" + channel);

            retVal.dividerID = FrequencyPlanner.Multisynth.GetFractionalValue(IDRegs);

            return retVal;
        }

        /// <summary>
        /// For pushing the profile for all the drivers to the device.
        /// </summary>
        /// <param name="drv">Array of driver components.  It has a length of 4.</param>
        public void SetOutputDrivers(FrequencyPlanner.OutputDriverComponents[] drv)
        {
            // Disable all clocks during this step
            dut.WriteSetting(FCSettingType.OEB_ALL, 1);
           
            // Default each output driver
            for (byte i = 0; i < drv.Length; i++)
            {
                // Grab the confgured output driver profile
                OutputDriver.OutputDriverValues next = OutputDriver.GetDriverValues(drv[i].drvConfig);

                // Should be in PDN first
                dut.WriteSetting("DRV_PDN" + i, 1);

                // VDDO select bit
                dut.WriteSetting("DRV_VDDID" + i, next.vddo);

                // Set the state
                dut.WriteSetting("DRV_STATE" + i, drv[i].drvStateCode);

                // If intended to power down, skip this step
                if (drv[i].isPowered)
                {
                    // Driver type bits
                    dut.WriteSetting("DRV_TYPE" + i, next.driver);
                }
                else // Leave in PDN and clear the DRV_TYPE
                {
                    // An unpowered driver gets DRV_TYPE 0 and stays in the power-down state set at
                    // the top of the loop. Its VDDO, state, trim, slew and inversion are still
                    // written.
                    dut.WriteSetting("DRV_TYPE" + i, 0);
                }

                // Current settings and terminations
                dut.WriteSetting("DRV_TRIM" + i, next.trim);

                // Slew control
                dut.WriteSetting("DRV_SLEW" + i, drv[i].drvSlewCode);

                // Operate in normal mode or inverted CTRL=INVERT
                dut.WriteSetting("DRV_INVERT" + i, drv[i].drvInversionCode);

                // Enables the clock channel.
                if (drv[i].isEnabled)
                {
                    dut.WriteSetting("OEB_" + i, 0);
                }
                else
                {
                    dut.WriteSetting("OEB_" + i, 1);
                }

                // Power up the driver after everything is set.
                if (drv[i].isPowered == true)
                {
                    // DRV_PDN is cleared only after type, trim, slew, inversion and output enable
                    // are written, so a driver is powered only once its full setup is in place.
                    dut.WriteSetting("DRV_PDN" + i, 0);
                }
            }

            dut.WriteSetting(FCSettingType.OEB_ALL, 0);
        }

        /// <summary>
        /// For reading the output driver profile back from Si5338 on all four channels.
        /// </summary>
        /// <remarks>The interconnect between Si5338 and the class must exist for this functionality to operate properly.</remarks>
        /// <returns>Array of output driver components.  Each index is a channel profile.</returns>
        public FrequencyPlanner.OutputDriverComponents[] GetOutputDriverProfile()
        {
            // Create a new array to hold the 4 output driver profiles.
            FrequencyPlanner.OutputDriverComponents[] drv = new FrequencyPlanner.OutputDriverComponents[4];

            // Always returns four entries. The drive type is decoded only for powered drivers;
            // unpowered ones report LVDS_3V3 whatever their registers hold.
            OutputDriver.OutputDriverValues currentDrv;
            byte registerData = 0;

            // Go through and build profiles
            for (int i = 0; i < drv.Length; i++)
            {
                // Capture the enable or disable output clock status
                drv[i] = new FrequencyPlanner.OutputDriverComponents();
                registerData = (byte) dut.ReadSetting("OEB_" + i);
                drv[i].isEnabled = registerData == 0 ? true : false;

                // Capture the power down or power up status
                registerData = (byte) dut.ReadSetting("DRV_PDN" + i);
                drv[i].isPowered = registerData == 0 ? true : false;

                // Grab all the three register values if the driver is powered and we can take a reading of the driver values.
                if (drv[i].isPowered)
                {
                    currentDrv = new OutputDriver.OutputDriverValues(
                        (byte) dut.ReadSetting("DRV_TRIM" + i),
                        (byte) dut.ReadSetting("DRV_TYPE" + i),
                        (byte) dut.ReadSetting("DRV_VDDID" + i)
                    );

                    drv[i].drvConfig = OutputDriver.GetOutputType(currentDrv);
                }
                else // Default output type
                {
                    drv[i].drvConfig = OutputDriver.OutputType.LVDS_3V3;
                }

                // State and inversion are read for every channel, powered or not.
                drv[i].drvStateCode = (byte) dut.ReadSetting("DRV_STATE" + i);
                drv[i].drvInversionCode = (byte) dut.ReadSetting("DRV_INVERT" + i);
            }

            return drv;
        }

        /// <summary>
        /// Same as the GetOutputDriverProfile except only CMOS values are permitted.
        /// </summary>
        /// <remarks>Intended for the Si5356 platform which does not have all the drive values.</remarks>
        /// <returns>Array of four output drivers.  Index identifies the profile.</returns>
        public FrequencyPlanner.OutputDriverComponents[] GetOutputDriverProfile5356()
        {
            // Create a new array to hold the 4 output driver profiles.
            FrequencyPlanner.OutputDriverComponents[] drv = new FrequencyPlanner.OutputDriverComponents[4];

            // Same as GetOutputDriverProfile, except types decode through the CMOS-only table and
            // unpowered drivers report CMOS_PN_3V3.
            OutputDriver.OutputDriverValues currentDrv;
            byte registerData = 0;
            
            // Go through and build profiles
            for (int i = 0; i < drv.Length; i++)
            {
                // Capture the enable or disable output clock status
                drv[i] = new FrequencyPlanner.OutputDriverComponents();
                registerData = (byte) dut.ReadSetting("OEB_" + i);
                drv[i].isEnabled = registerData == 0 ? true : false;

                // Capture the power down or power up status
                registerData = (byte) dut.ReadSetting("DRV_PDN" + i);
                drv[i].isPowered = registerData == 0 ? true : false;

                // Grab all the three register values if the driver is powered and we can take a reading of the driver values.
                if (drv[i].isPowered)
                {
                    currentDrv = new OutputDriver.OutputDriverValues(
                        (byte) dut.ReadSetting("DRV_TRIM" + i),
                        (byte) dut.ReadSetting("DRV_TYPE" + i),
                        (byte) dut.ReadSetting("DRV_VDDID" + i)
                        );

                    drv[i].drvConfig = OutputDriver.GetOutputTypeCMOSOnly(currentDrv);
                }
                else // Default output type
                {
                    drv[i].drvConfig = OutputDriver.OutputType.CMOS_PN_3V3;
                }

                drv[i].drvStateCode = (byte)dut.ReadSetting("DRV_STATE" + i);
                drv[i].drvInversionCode = (byte)dut.ReadSetting("DRV_INVERT" + i);
            }

            return drv;
        }

        /// <summary>
        /// For setting the spread spectrum profile.  Assumes that all of the output divider IDs have been set prior to using this function.
        /// </summary>
        /// <remarks>Uses the SS profile as a base to determine which channels to turn on with what parameters.</remarks>
        /// <param name="profile">An array of FrequencyPlanner.SSComponents that has the parameter profiles for each channel.</param>
        /// <param name="useRevACalc">True to use the Rev A calculation.</param>
        public FlexClkHelper.SSC_CenterSpreadRevB SetSSProfile(FrequencyPlanner.SSComponents[] profile, bool useRevACalc)
        {
            FrequencyPlanner.SSComponents current = null;
            // Only profile[0].useNVM is read, so one flag decides NVM or register mode for every
            // channel. The array must hold at least one entry.
            bool usingNVM = profile[0].useNVM; // Assuming that all channels use the NVM set up for this calculation
            double nvmSSCFrequency = 0;

            FlexClkHelper.SSC_CenterSpreadRevB ssc = new FlexClkHelper.SSC_CenterSpreadRevB();
            // enabled is true only for the Rev B calculation. offsetMS entries are filled only for
            // Rev B center-spread channels and stay at 1 otherwise.
            ssc.enabled = !useRevACalc;

            dut.WriteSetting(FCSettingType.OEB_ALL, 1);
           
            for (byte i = 0; i < profile.Length; i++)
            {
                current = profile[i];

                if (!usingNVM)
                {
                    if (useRevACalc)
                    {
                        dut.SetSpreadSpectrum(i, current.spreadRate, current.modulationRateHz, current.numClocks, current.direction, current.multisynthFreqHz, current.multisynth);
                    }
                    else // Rev B Calculation
                    {
                        if (current.direction == FlexClk.SpreadDirection.Center)
                        {
                            ssc.offsetMS[i] = dut.SetSpreadSpectrumCenterModeRevB(i, current.spreadRate, current.modulationRateHz, current.numClocks, current.direction, current.multisynthFreqHz, current.multisynth);
                        }
                        else
                        {
                            dut.SetSpreadSpectrum(i, current.spreadRate, current.modulationRateHz, current.numClocks, current.direction, current.multisynthFreqHz, current.multisynth);
                        }
                    }
                }
                // NVM Mode
                else
                {
                    // Only down spread on channel 0 is supported in NVM mode.
                    if (current.direction == FlexClk.SpreadDirection.Down && i == 0)
                    {
                        dut.SetSpreadSpectrumNVM(current.multisynthFreqHz, current.multisynth, current.spreadRate, ref nvmSSCFrequency);
                        // current refers to the caller's array element, so the rounded rate is
                        // visible after return. The cast truncates to a whole multiple of 100 Hz:
                        // 31,987.6 becomes 319, then 31,900.
                        current.modulationRateHz = ((int) (nvmSSCFrequency/100.0))*100.0;
                    }
                    else
                    {
                        // Any entry other than a down spread on channel 0 throws. An NVM profile
                        // must therefore hold exactly that single entry.
                        throw new System.ArgumentOutOfRangeException("SSC in NVM", "SSC cannot go into channels 1, 2, or 3 and can only be downspread. attempted channel = " + i.ToString() + " attempted direction " + current.direction.ToString());
                    }
                }
            }

            // SOFT_RESET is issued while OEB_ALL still holds the outputs off.
            dut.WriteSetting(FCSettingType.SOFT_RESET, 1);
            dut.WriteSetting(FCSettingType.OEB_ALL, 0);

            return ssc;
        }

        /// <summary>
        /// For getting the I2C configuration of the device.
        /// </summary>
        /// <param name="addr">Writes the I2C address to address port.</param>
        public void GetI2CConfig(ref int addr)
        {
            // Masking bit 7 leaves the seven-bit address, 0 to 127.
            addr = dut.ReadRegister(I2C_ADDR_REG) & I2C_ADDR_MASK; // mask bit 7
        }

        /// <summary>
        /// For setting the I2C configuration of the device.
        /// </summary>
        /// <param name="addr">The I2C address to write into register 27.</param>
        /// <param name="use1_8V">True to set the I2C voltage level to 1.8v clock pins.</param>
        public void SetI2CConfig(int addr, bool use1_8V)
        {
            // Only the low seven bits are targeted, so the 1.8 V select in bit 7 is set separately
            // below. dut.SlaveAddress is not changed here.
            dut.ReadModifyWrite(I2C_ADDR_REG, (byte) addr, I2C_ADDR_MASK);
            if (use1_8V)
            {
                dut.WriteSetting(FCSettingType.I2C_1P8_SEL, 0x01);
            }
            else
            {
                dut.WriteSetting(FCSettingType.I2C_1P8_SEL, 0x00);
            }
        }

        /// <summary>
        /// For enabling SSC with a given VCO frequency and output frequency.
        /// </summary>
        /// <remarks>Use this function after setting all output divider IDs and the VCO.</remarks>
        /// <param name="fvco">The VCO frequency to be used.</param>
        /// <param name="outClk">The array of output clocks being used.  Only 100 MHz outputs with isIDPoweredOn set are enabled.</param>
        /// <exception cref="System.ArgumentException">Thrown when the output clock frequencies have too little values or too many values.</exception>
        public void EnableSSCinNVM(FrequencyPlanner.RationalFraction fvco, FrequencyPlanner.OutputClockComponents[] outClk)
        {
            // The NVM spread below uses a fixed 100 MHz multisynth, a 0.0045 (0.45 %) spread, and
            // the ratio fvco / 100 MHz, e.g. 2500 MHz gives 25. Only channels whose frequency
            // equals 100 MHz and whose ID is powered get the spread bits.
            if (outClk.Length < 1)
                throw new System.ArgumentException("output clock array",
                    "There needs to be at least one element in the output clock array to set the SSC in NVM.");
            if (outClk.Length > 4)
                throw new System.ArgumentException("output clock array", 
                    "There can only be up to 4 elements in the output clock array.");


            // Convert the spread rate into the NVM SSC values
            dut.SetSpreadSpectrumNVM(new FrequencyPlanner.RationalFraction(100000000), fvco/new FrequencyPlanner.RationalFraction(100000000), 0.0045);

            // Write the one time set parameter
            for (int i = 0; i < outClk.Length; i++)
            {
                // Enable only 100Mhz outputs
                if (outClk[i].isIDPoweredOn && outClk[i].freqFrac == new FrequencyPlanner.RationalFraction(100000000))
                {
                    // PI bypass is cleared on every spread channel, replacing the bypass the plan
                    // appliers set for integer dividers.
                    dut.WriteSetting("U" + i.ToString() + "_SSC_NVM", 1);
                    dut.WriteSetting("U" + i.ToString() + "_SSCMODE", 3);
                    dut.WriteSetting("id_pibypass" + i, 0);
                }
            }
        }

        /// <summary>
        /// For enabling SSC in NVM mode on a single output channel.
        /// </summary>
        /// <param name="fvco"></param>
        /// <param name="outClk"></param>
        /// <param name="channel"></param>
        /// <param name="spreadrate"></param>
        /// <param name="sscFreq"></param>
        /// <exception cref="System.ArgumentException">Thrown when the number of output clocks is insufficient or too high.</exception>
        public void EnableSSCinNVMPerChannel(FrequencyPlanner.RationalFraction fvco, FrequencyPlanner.OutputClockComponents[] outClk, int channel, decimal spreadrate, ref double sscFreq)
        {
            // channel indexes outClk directly and must be less than outClk.Length.
            int i = channel;

            if (outClk.Length < 1)
                throw new System.ArgumentException("output clock array",
                    "There needs to be at least one element in the output clock array to set the SSC in NVM.");
            if (outClk.Length > 4)
                throw new System.ArgumentException("output clock array",
                    "There can only be up to 4 elements in the output clock array.");

            // Convert the spread rate into the NVM SSC values
            dut.SetSpreadSpectrumNVM(outClk[i].freqFrac, fvco/outClk[i].freqFrac, (double) (double) spreadrate*(0.01), ref sscFreq);

            // spreadrate is in percent: 0.5 becomes 0.005 before the call. The returned frequency
            // is truncated to whole 100 Hz, so 33,123.4 becomes 33,100.
            sscFreq = ((int) (sscFreq/100.0))*100.0;

            // Write the one time set parameter
            // Enable only the output channels in here
            if (outClk[i].isIDPoweredOn)
            {
                // The spread is computed even for an unpowered channel, but its enable bits are
                // written only when the ID is powered.
                dut.WriteSetting("U" + i.ToString() + "_SSC_NVM", 1);
                dut.WriteSetting("U" + i.ToString() + "_SSCMODE", 3);
                dut.WriteSetting("id_pibypass" + i, 0);
            }
        }

        /// <summary>
        /// For reading the spread spectrum profile for a preassigned configuration.
        /// </summary>
        /// <param name="outClks">The output clock profile that informs which channels are enabled/disabled.</param>
        /// <returns>An array of SSComponents that has the parameters for spread spectrum clocking.</returns>
        public FrequencyPlanner.SSComponents[] GetSSProfile(FrequencyPlanner.OutputClockComponents[] outClks)
        {
            // One entry per element of outClks. Unpowered channels get only useNVM, direction and
            // isSSOn.
            FrequencyPlanner.SSComponents[] profile = new FrequencyPlanner.SSComponents[outClks.Length];

            for (byte i = 0; i < outClks.Length; i++)
            {
                profile[i] = new FrequencyPlanner.SSComponents();

                profile[i].useNVM = dut.IsSSCNVMEnabled(i);
                profile[i].direction = dut.ReadSpreadSpectrumDirection(i);
                profile[i].isSSOn = profile[i].direction == FlexClk.SpreadDirection.Off ? false : true;

                if (outClks[i].isIDPoweredOn)
                {
                    profile[i].multisynth = outClks[i].dividerID;
                    // The multisynth frequency is the output frequency times the output divider:
                    // 100 MHz with dividerOD 2 gives 200 MHz.
                    profile[i].multisynthFreqHz = outClks[i].freqFrac*new FrequencyPlanner.RationalFraction(outClks[i].dividerOD);
                    profile[i].outputFreqHz = outClks[i].freqFrac;

                    if (profile[i].direction != FlexClk.SpreadDirection.Off)
                    {
                        // Rate, spread and clocks per step are read only when spread is on.
                        profile[i].modulationRateHz = dut.ReadSpreadSpectrumModulationRate(i, profile[i].multisynthFreqHz.ConvertToDouble());
                        profile[i].spreadRate = dut.ReadSpreadSpectrumSpreadRate(i, profile[i].direction, outClks[i].dividerID, profile[i].useNVM);
                        profile[i].numClocks = dut.ReadSpreadSpectrumNumberClocksPerStep(i);
                    }
                }
            }

           return profile;
        }

        /// <summary>
        /// For enabling/disabling the increments/decrement pins for frequency/phase.
        /// </summary>
        /// <param name="profile"></param>
        public void SetFreqPhaseAdjustPinControl(FrequencyPlanner.FreqPhaseAdjust[] profile)
        {
            FrequencyPlanner.FreqPhaseAdjust current = null;
            for (byte i = 0; i < profile.Length; i++)
            {
                current = profile[i];

                // Frequency pin control is handled only for channel 0, and enabling it there
                // forces the CLK1 to CLK3 frequency pins to 0. U0_FRQSTEPCTRL is never written as
                // 0 here.
                if (current.isFreqAdjustOn)
                {
                    // Follows booleans.
                    if (i == 0)
                    {
                        if (current.useFreqAdjustPin)
                        {
                            dut.WriteSetting("U0_FRQSTEPCTRL", 1);
                        }

                        dut.WriteSetting("U1_FRQSTEPCTRL", 0);
                        dut.WriteSetting("U2_FRQSTEPCTRL", 0);
                        dut.WriteSetting("U3_FRQSTEPCTRL", 0);
                    }
                }

                // Phase pin control is written for every channel in the array, on or off.
                if (current.usePhasePinCtrl)
                {
                    dut.WriteSetting("U" + i + "_PHASESTEPCTRL", 1);
                }
                else
                {
                    dut.WriteSetting("U" + i + "_PHASESTEPCTRL", 0);
                }
            }
        }

        /// <summary>
        /// For setting the increment/decrement value for the frequency adjust and phase adjust profile.
        /// </summary>
        /// <param name="profile"></param>
        public void SetFreqPhaseAdjustProfile(FrequencyPlanner.FreqPhaseAdjust[] profile)
        {
            this.SetFreqPhaseAdjustProfile(profile, false);
        }

        /// <summary>
        /// For setting the increment/decrement value for the frequency adjust and phase adjust profile.
        /// </summary>
        /// <param name="profile"></param>
        /// <param name="skipIncDec"></param>
        public void SetFreqPhaseAdjustProfile(FrequencyPlanner.FreqPhaseAdjust[] profile, bool skipIncDec)
        {
            this.SetFreqPhaseAdjustProfile(profile, skipIncDec, false);
        }
        
        /// <summary>
        /// For setting the increment/decrement value for the frequency adjust and phase adjust profile.
        /// </summary>
        /// <param name="profile"></param>
        /// <param name="skipIncDec"></param>
        /// <param name="sscInNvm"></param>
        public void SetFreqPhaseAdjustProfile(FrequencyPlanner.FreqPhaseAdjust[] profile, bool skipIncDec, bool sscInNvm)
        {
            // Outputs are held off for the whole update and released only after SOFT_RESET.
            FrequencyPlanner.FreqPhaseAdjust current = null;

            // If not 0, then the DCLK_DIS should be cleared for the frequency increment/decrement feature.
            byte anyOutputChannelEnablesIncDec = 0;
            
            dut.WriteSetting(FCSettingType.OEB_ALL, 1);
           
            for (byte i = 0; i < profile.Length; i++)
            {
                current = profile[i];

                if (current.isMSEnabled)
                {
                    // With skipIncDec set, frequency and phase step setup are skipped and only the
                    // initial phase offset is written.
                    if (!skipIncDec)
                    {
                        // Disable or enable the freq adjust channel
                        if (current.isFreqAdjustOn)
                        {
                            // Freq step dis is the inverse of this value.
                            dut.WriteSetting("U" + i + "_FRQSTEPDIS", 0);

                            dut.SetFreqStepSize(i, current.freqStepSize_Hz, current.multsynth, current.foutHz);

                            // Counts channels with frequency adjust on. DCLK_DIS ends at 0 only if
                            // at least one was counted.
                            anyOutputChannelEnablesIncDec++;
                        }
                        else
                        {
                            dut.WriteSetting("U" + i + "_FRQSTEPDIS", 1);
                            dut.WriteSetting("U" + i + "_DENINIT", 0);
                            dut.WriteSetting("U" + i + "_DENSTEP", 0);
                            dut.WriteSetting("U" + i + "_NUM", 0);
                        }

                        // Jump to the phase step size calculation
                        if (!sscInNvm)
                        {
                            // sscInNvm leaves the phase step size untouched, both here and for
                            // disabled channels. fvcoHz is passed in whole hertz through the long
                            // cast.
                            dut.SetPhaseStepSize(i, current.phaseStepSize_ns, (long) current.fvcoHz.ConvertToDouble());
                        }
                    }

                    // Jump to the initial phase offset calculation
                    dut.SetPhaseInitialOffset(i, current.initialPhaseOffset_ns, (long) current.fvcoHz.ConvertToDouble());
                }
                else // disable code
                {
                    // Disable or enable the freq adjust channel
                    if (!skipIncDec)
                    {
                        dut.WriteSetting("U" + i + "_FRQSTEPDIS", 1);
                        dut.WriteSetting("U" + i + "_DENINIT", 0);
                        dut.WriteSetting("U" + i + "_DENSTEP", 0);
                        dut.WriteSetting("U" + i + "_NUM", 0);

                        if (!sscInNvm)
                        {
                            dut.WriteSetting("U" + i + "_PHASESTEPSIZE", 0);
                        }
                    }

                    // The phase offset is cleared on disabled channels whatever skipIncDec says.
                    dut.WriteSetting("U" + i + "_PHASEOFFSET", 0);
                }
            }

            if (anyOutputChannelEnablesIncDec == 0) // None of the output channels in use with multisynth enable feature.
            {
                dut.WriteSetting(FCSettingType.DCLK_DIS, 1);
            }
            else // One of the output channels in use with multisynth enable feature.
            {
                dut.WriteSetting(FCSettingType.DCLK_DIS, 0);
            }

            dut.WriteSetting(FCSettingType.SOFT_RESET, 1);
            dut.WriteSetting(FCSettingType.OEB_ALL, 0);
        }

        /// <summary>
        /// For reading the FreqPhaseAdjust profile back from the device.
        /// </summary>
        /// <param name="fvcoHz">The VCO frequency that is in use.</param>
        /// <param name="outClks">The output clock channel profile.</param>
        /// <returns>Array containing the channel profiles for the output clocks.</returns>
        public FrequencyPlanner.FreqPhaseAdjust[] GetFreqPhaseAdjustProfile(FrequencyPlanner.RationalFraction fvcoHz, FrequencyPlanner.OutputClockComponents[] outClks)
        {
            // Entries for unpowered channels carry only fvcoHz, foutHz and isMSEnabled false.
            FrequencyPlanner.FreqPhaseAdjust[] profile = new FrequencyPlanner.FreqPhaseAdjust[outClks.Length];

            for (byte i = 0; i < outClks.Length; i++)
            {
                profile[i] = new FrequencyPlanner.FreqPhaseAdjust();

                profile[i].fvcoHz = fvcoHz;
                profile[i].foutHz = outClks[i].freqFrac;
                profile[i].isMSEnabled = outClks[i].isIDPoweredOn;

                if (profile[i].isMSEnabled)
                {
                    profile[i].multsynth = outClks[i].dividerID;
                    // FRQSTEPDIS 0 means frequency adjust is on.
                    profile[i].isFreqAdjustOn = dut.ReadSetting("U" + i + "_FRQSTEPDIS") == 0 ? true : false;

                    // Does not need a check as to the feature being enabled.
                    profile[i].usePhasePinCtrl = dut.ReadSetting("U" + i + "_PHASESTEPCTRL") == 1 ? true : false;
                    profile[i].useFreqAdjustPin = dut.ReadSetting("U" + i + "_FRQSTEPCTRL") == 1 ? true : false;

                    if (profile[i].isFreqAdjustOn)
                    {
                        // The step size is read against the multisynth frequency, which is the
                        // output frequency times dividerOD.
                        profile[i].freqStepSize_Hz = dut.ReadFreqStepSize(i, outClks[i].freqFrac*new FrequencyPlanner.RationalFraction(outClks[i].dividerOD));
                    }

                    // These may be incorrect if not enabled.
                    profile[i].initialPhaseOffset_ns = dut.ReadPhaseInitialOffset(i, (long) fvcoHz.ConvertToDouble());
                    profile[i].phaseStepSize_ns = dut.ReadPhaseStepSize(i, (long) fvcoHz.ConvertToDouble());
                }
            }

            return profile;
        }
        
        /// <summary>
        /// For outputting the new spread spectrum settings to the Si5356B platform.
        /// </summary>
        public class SSC_CenterSpreadRevB
        {
            /// <summary>
            /// Holds up to 4 offsets for each multisynth.
            /// </summary>
            public FrequencyPlanner.RationalFraction[] offsetMS;
            
            /// <summary>
            /// Holds up to 4 multisynth new frequencies that have been changed to accomodate the center spread calculation.
            /// </summary>
            public FrequencyPlanner.RationalFraction[] offsetMSFrequency;

            /// <summary>
            /// Contains true if the Rev B calculation is in use.
            /// </summary>
            public bool enabled;

            /// <summary>
            /// Initializes to default values to make all operations off.
            /// </summary>
            public SSC_CenterSpreadRevB()
            {
                // All four offsets start at 1, which CalculateFrequencies and PrintString treat as
                // unused.
                offsetMS = new FrequencyPlanner.RationalFraction[4];
                offsetMSFrequency = new FrequencyPlanner.RationalFraction[4];

                for (int i = 0; i < offsetMSFrequency.Length; i++)
                {
                    offsetMS[i] = new FrequencyPlanner.RationalFraction(1);
                    offsetMSFrequency[i] = new FrequencyPlanner.RationalFraction(1);
                }

                enabled = false;
            }

            /// <summary>
            /// For calculating the new MS frequency given a new VCO parameter.
            /// </summary>
            /// <param name="fvco"></param>
            public void CalculateFrequencies(FrequencyPlanner.RationalFraction fvco)
            {
                // Nothing changes unless the Rev B calculation was used.
                if (enabled)
                {
                    for (int i = 0; i < offsetMS.Length; i++)
                    {
                        // Entries still at 1 were not set by a center-spread channel and are
                        // skipped.
                        if (offsetMS[i] != new FrequencyPlanner.RationalFraction(1))
                        {
                            // Example: a 2500 MHz VCO over an offset ratio of 25 gives 100 MHz.
                            offsetMSFrequency[i] = fvco/offsetMS[i];
                        }
                    }
                }
            }

            /// <summary>
            /// Adapted to write out the readable values of the new center spread calculation.
            /// </summary>
            /// <param name="forRegMap"></param>
            /// <param name="forSi5338"></param>
            /// <param name="commentFlag"></param>
            /// <returns></returns>
            public string PrintString(bool forRegMap, bool forSi5338, string commentFlag = "#")
            {
                string buf = "";

                if (forRegMap)
                {
                    // The header is written even when enabled is false, so register map output
                    // always carries it.
                    buf += commentFlag + "***Center Spread using Rev B Calculation***\r\n";
                }

                if (enabled)
                {
                    for (int i = 0; i < offsetMS.Length; i++)
                    {
                        if (offsetMS[i] != new FrequencyPlanner.RationalFraction(1))
                        {
                            string mark;

                            // First format
                            if (forRegMap)
                            {
                                double MHz = ((double)offsetMSFrequency[i].ConvertToDouble() / 1e6);
                                // InvariantCulture keeps the decimal point independent of the
                                // machine locale. f9 prints nine decimals, e.g. 100.000000000.
                                mark = MHz.ToString("f9", System.Globalization.CultureInfo.InvariantCulture) + "\r\n";
                                buf += commentFlag + "Output Clock " + i + "\r\n";
                                buf += commentFlag + " Output Frequency (MHz) = " + mark;
                                buf += commentFlag + " Multisynth = " + offsetMS[i].ToString() + "   (" + offsetMS[i].ConvertToDouble().ToString("f4", System.Globalization.CultureInfo.InvariantCulture) + ")" + "\r\n";
                            }
                            else // Second format
                            {
                                mark = ((double)offsetMSFrequency[i].ConvertToDouble() / 1e6).ToString("f9", System.Globalization.CultureInfo.InvariantCulture) + " MHz" + "\r\n";
                                
                                // Si5338 or non-Si5338(possibly 5356)
                                if (forSi5338)
                                {
                                    buf += "Channel " + i + ": " + mark;
                                }
                                else
                                {
                                    // Non-Si5338 labels name a channel pair, so index 1 prints as
                                    // Channel 2/3.
                                    byte ch = (byte)(i * 2);
                                    buf += "Channel " + ch + "/" + (ch + 1) + ": " + mark;
                                }
                            }
                        }
                    }
                }

                return buf;
            }

            /// <summary>
            /// For reading the results of a Rev B Spread Spectrum Setting for Si5338.
            /// </summary>
            /// <returns>String readable for Rev B Spread Spectrum settings.</returns>
            public override string ToString()
            {
                // Uses the Si5338 single-channel labels; ToStringSi5356 gives the paired ones.
                return this.PrintString(false, true, "#");
            }

            /// <summary>
            /// For reading the results of a Rev B Spread Spectrum Setting for Si5356.
            /// </summary>
            /// <returns>String readable for Rev B Spread Spectrum settings.</returns>
            public string ToStringSi5356()
            {
                return this.PrintString(false, false, "#");
            }

            /// <summary>
            /// For reading the results of PrintString with default values used.
            /// </summary>
            /// <param name="commentFlag"></param>
            /// <returns></returns>
            public string ToRegMapString(string commentFlag = "#")
            {
                return this.PrintString(true, true, commentFlag);
            }
        }
        
        /// <summary>
        /// Enumerator for picking the input source on the chip
        /// </summary>
        public enum Si5335InputModeOption
        {
            /// <summary>
            /// Input clock source is a crystal.
            /// </summary>
            Xtal,

            /// <summary>
            /// Input clock source is a single-ended clock.
            /// </summary>
            SingleEnded,

            /// <summary>
            /// Input clock source is a differential signal.
            /// </summary>
            Diff
        }

        /// <summary>
        /// Enumerator for loop bandwidth setting on the Si5335.
        /// </summary>
        public enum Si5335LoopBandwidthOption
        {
            /// <summary>
            /// Wide loop bandwitdh for 10 MHz jitter.  1.6 MHz.
            /// </summary>
            Bw1M6,

            /// <summary>
            /// Narrow loop bandwidth for 100kHz jitter. 475 kHz.
            /// </summary>
            Bw475k,

            /// <summary>
            /// Loop bandwidth of 975 kHz.
            /// </summary>
            Bw975k
        }
    }
}
