/*
 * Turns a clock chip's configuration into text output: C header tables for the JumpStart
 * application note and factory NVM programming files. All output goes through the inherited
 * ClockFileWriter calls, such as WriteComment, WriteLine, WriteHeader, WriteRegister and the
 * profile and register-map markers. Register values come from the shared RegisterMap, which is
 * walked by list position with Address(i) and read by address with GetRegister. Each public method
 * writes a whole file: a header, then descriptive text produced by the plan and driver objects,
 * then the register table. The NVM methods also append a checksum and return GetBytes, and every
 * method calls Close only when a file name was given.
 */
using System;
using System.Collections;
using System.Globalization;
using System.IO;

using MCUInterfaceExpanded;

using Si5351;


namespace FlexClock {
  public class NewFileWriter : ClockFileWriter {
    /// <summary>
    /// Source of every register value written, indexed by list position through Address and by
    /// register address through GetRegister.
    /// </summary>
    RegisterMap map;
    /// <summary>
    /// Empty when no file name was given; each public writer checks it before calling Close.
    /// </summary>
    String fileName;


    public NewFileWriter(String filename, RegisterMap mapin) : base(filename) {
      this.map = mapin;
      this.fileName = filename;
    }
    /// <summary>
    /// Builds a writer with an empty file name, so the public methods never call Close on it.
    /// </summary>
    public NewFileWriter(RegisterMap mapin) {
      this.map = mapin;
      this.fileName = "";
    }
    #region Si5351 Jump Start

    //
    // Writes Jump Start files for the Si5351 / Si5350 family
    public void Write5351JumpStartHeaderFile(FrequencyPlanner.Si5350Blocks freqPlan, Si535xDef chipType, int i2cAddr) {
      // Sets the comment marker to the C line-comment form, since this output is a C header.
      SetCommentFlag("//");
      WriteComment("Register map for use with AN428 (JumpStart)");
      WriteComment("http://www.clockvendor.example/clocks ");
      WriteComment("Copyright 2014 Clockvendor Corp");
      WriteComment("**************************************************");
      WriteComment("C-Code File version = 1");

      int i, rd;
      string BUILDER_VERSION = "6.5";
      string devType = "Si5351 ClockBuilder Desktop";
      WriteHeader(devType, BUILDER_VERSION, FlexClockEVB.Identifier.GLOBAL_BUILD_DATE, chipType.ToRegMapFileString(), false);
      // The address is ORed with 0x60, so a value of 0x00 prints as 0x60 and 0x01 prints as 0x61.
      WriteComment("I2C address = 0x" + (i2cAddr | 0x60).ToString("X2"));

    
      // The plan description is wrapped in a C block comment; removeCarriageReturn trims the
      // trailing line break from each generated block first.
      WriteLine("/*");
      WriteLine(removeCarriageReturn(freqPlan.PrintMainInputFrequency(chipType)));
      WriteLine(removeCarriageReturn(freqPlan.ToRegMapFileString()));
      WriteLine("*/");

      // Written in standard C used for embedded applications.
      WriteLine("\r\n#define NUM_REGS_MAX 100\r\n");
      // Each entry of the emitted table is an address and value byte pair.
      WriteLine("typedef struct Reg_Data{");
      WriteLine("   unsigned char Reg_Addr;");
      WriteLine("   unsigned char Reg_Val;");
      WriteLine("} Reg_Data;\r\n");
      WriteLine("Reg_Data const code Reg_Store[NUM_REGS_MAX] = {");

      // i is a position in the register map list, not a register address; positions 15 to 92 (78
      // entries) plus 149 to 170 (22 entries) give 100 rows, exactly NUM_REGS_MAX.
      for (i = 15; i <= 92; i++) { // per spec see AN428
        int addr = map.Address(i);
        rd = map.GetRegister(addr);
        // The address is right-aligned to three characters and the value is printed as two hex
        // digits, e.g. address 16 with value 5 gives "{ 16,0x05},".
        WriteLine("{" + addr.ToString().PadLeft(3, ' ') + ",0x" + rd.ToString("X").PadLeft(2, '0') + "},");
      }

      for (i = 149; i <= 170; i++) { // per spec see AN428
        int addr = map.Address(i);
        rd = map.GetRegister(addr);
        WriteLine("{" + addr.ToString().PadLeft(3, ' ') + ",0x" + rd.ToString("X").PadLeft(2, '0') + "},");
      }
    
      WriteLine("};");
      WriteComment("End of file");
      // Skipped for a writer built without a file name.
      if (fileName.Length != 0) {
        Close();
      }
    }

    #endregion Si5351 Jump Start

    #region Si5355/6 Jump Start
    //
    // Writes Jump Start file for the Si5355/54, Si5356A/B, Si5356A, Si5338B
    //
    public void WriteJumpStartHeaderFile(
      ChipTypeOption chipType,
      double coreVDD_volts,
      FrequencyPlanner.FreqPlanComponents plan,
      FrequencyPlanner.OutputDriverComponents[] driverConfig,
      FrequencyPlanner.FreqPhaseAdjust[] incDecConfig,
      FrequencyPlanner.SSComponents[] sscConfig,
      FlexClkHelper.SSC_CenterSpreadRevB centerInfo)
    {
      SetCommentFlag("//");
      // finFrac is converted to double before the plan is printed; this is skipped when no plan is
      // given.
      if (plan != null) {
        plan.finFrac.ConvertToDouble();
      }
      // Make list of registers that need to be written instead of queued writes. 

      int[] writeAll = RegisterLists.GetWriteAllMasks(chipType);
      // In the table below, registers in writeAll get mask 0xFF, registers in modify get the mask
      // stored for them, and all others get mask 0.
      Hashtable modify = RegisterLists.GetModifyMasks(chipType);

     
      int rd, regVal, i, exists;
      // Address of the last register written. It starts at 0, so the first register above 255 is
      // always preceded by a page-1 entry.
      int preAdd = 0; // previous addr
      int addrDummy = 0;
      byte mask;
      int count = 0; // used for file read/backwards compatiblity 
      WriteComment("Register map for use with AN428 (JumpStart)");
      WriteComment("http://www.clockvendor.example/clocks ");
      WriteComment("Copyright 2012 Clockvendor Corp");
      WriteHeader("ClockBuilder Desktop", "6.5", FlexClockEVB.Identifier.GLOBAL_BUILD_DATE, chipType.ToString(), false);

      // write the frequency plan and ssc--------------------
      WriteFreqPlan(plan, centerInfo);

      // The chip type decides which sections appear. Si5338 gets drivers, phase and frequency
      // inc/dec and initial phase. Si5356 and Si5356B get Si5356-format drivers and initial phase.
      // Si5335 gets drivers only. Other types get only the plan and SSC.
      if (chipType == ChipTypeOption.Si5338) {

        // write the output driver configuration
        WriteOutputDriverConfig(driverConfig, false);

        // write inc/dec phase info
        WritePINCDEC(incDecConfig);

        // write inc/dec freq info
        WriteFINCDEC(incDecConfig);

        // Reads incDecConfig[0] to [3], so the array needs at least four entries.
        double[] offsets = new double[4];
        for (int u = 0; u < 4; u++) {
          offsets[u] = incDecConfig[u].initialPhaseOffset_ns;
        }
        WriteInitialPhase(offsets);
      }
      else if (chipType == ChipTypeOption.Si5356 || chipType == ChipTypeOption.Si5356B) {

        // write the output driver configuration
        WriteOutputDriverConfig(driverConfig, true);

        double[] offsets = new double[4];
        for (int u = 0; u < 4; u++) {
          offsets[u] = incDecConfig[u].initialPhaseOffset_ns;
        }
        WriteInitialPhase(offsets);
      }
      else if (chipType == ChipTypeOption.Si5335) {
        // write the output driver configuration
        WriteOutputDriverConfig(driverConfig, false);
      }

      if (sscConfig != null) {
        WriteSSC(sscConfig);
      }

      // Written in standard C used for embedded applications.
      WriteLine("\r\n#define NUM_REGS_MAX 350\r\n");
      WriteLine("typedef struct Reg_Data{");
      WriteLine("   unsigned char Reg_Addr;");
      WriteLine("   unsigned char Reg_Val;");
      // Unlike the Si5351 table, each entry carries a third byte, the write mask.
      WriteLine("   unsigned char Reg_Mask;");
      WriteLine("} Reg_Data;\r\n");
      WriteLine("Reg_Data const code Reg_Store[NUM_REGS_MAX] = {");
     
      // write the rest of the register map */
      for (i = 0; i < map.Count; i++) // for every valid address in the reg map list
      {
        // rd is the register address at list position i; addresses above 350 and the four listed
        // ones are left out of the table.
        rd = map.Address(i);
        if (rd <= 350) {
          if (rd != 230 && rd != 255 && rd != 241 && rd != 246) {
            mask = 0;
            exists = Array.IndexOf(writeAll, rd);
            if (exists > -1)
              mask = 255;
            else if (modify.Contains(rd))
              mask = (byte)modify[rd];

            // Addresses 256 and up are written relative to the second page, e.g. 300 becomes 44.
            if (rd > 255)
              addrDummy = rd - 256;
            else
              addrDummy = rd;

            // When the address crosses 255 in either direction from the previous entry, a
            // register-255 entry that switches the page bit is emitted first, so the relative
            // address that follows lands on the right page.
            if (rd < 256 && preAdd > 255)
            {
              count++;
              WriteLine("{255, 0, 0xFF}, // set page bit to 0 ");
            }
            else if (rd > 255 && preAdd < 256) {
              count++;
              WriteLine("{255, 1, 0xFF}, // set page bit to 1 ");
            }

            regVal = map.GetRegister(rd);
            // Each row is address, value and mask, e.g. address 44 with value 0x1A and mask 0xFF
            // gives "{ 44,0x1A,0xFF},".
            WriteLine("{" + addrDummy.ToString().PadLeft(3, ' ') + ",0x" + regVal.ToString("X").PadLeft(2, '0') + ",0x" + mask.ToString("X").PadLeft(2, '0') + "},");
            count++;
            preAdd = rd;
          }
        }
      }       

      // The closing entry returns the page bit to 0 and ends the array initializer.
      WriteLine("{255, 0, 0xFF} }; // set page bit to 0");
      count++; // last item for NVM type file   
      count++;
      WriteComment("End of file");
      {
        if (fileName.Length != 0) {
          Close();

        }
      }
    }

    #endregion

    #region NVM file function


    //
    // Used to write text file for programmer.
    //
    public byte[] WriteCustomerNVMTextFile(String chipString, int i2cAddr, bool i2c18V,
      FrequencyPlanner.FreqPlanComponents plan,
      FrequencyPlanner.OutputDriverComponents[] driverConfig,
      double[] phaseOffsets,
      bool[] sscEnable,
      double sscSpreadRate,
      FrequencyPlanner.FreqPhaseAdjust[] freqPhaseConfigs, bool advancedTabChanged, double sscFrequency, ArrayList registerOverrides) 
    {

      WriteComment("Do not modify the contents of this file.");
      WriteComment("This file is for factory NVM programming.");
      // The whole file sits inside a profile that is begun here and ended by WriteEndProfile
      // before the checksum is appended.
      WriteBeginProfile("1");
      WriteLine("#Profile = 1");

      WriteHeader("ClockBuilder Desktop", "6.5", FlexClockEVB.Identifier.GLOBAL_BUILD_DATE, chipString, true);

      // Substring(0, 6) makes a chip string shorter than six characters throw; for Si5334 parts
      // the I2C lines are left out.
      if (chipString.Substring(0, 6) != "Si5334") {
        // dont' write these for the Si5334 since it's embedded
        WriteComment("I2C address = 0x" + i2cAddr.ToString("X2"));
        string i2cvolt = "2.5 or 3.3V";
        // Only two texts are possible: "1.8V" or "2.5 or 3.3V".
        if (i2c18V)
          i2cvolt = "1.8V";
        WriteComment("I2C bus voltage = " + i2cvolt);
      }

      if (advancedTabChanged) {
        WriteComment("");
        WriteComment("WARNING: ADVANCED TAB USED TO CHANGE FREQUENCY PLAN");
        WriteComment("");
      }

      // write the frequency plan
      WriteFreqPlan(plan);

      // Only the exact strings "Si5356" and "Si5356B" select the Si5356 driver text format.
      bool si5356 = (chipString == "Si5356" || chipString == "Si5356B");

      // write the output driver configuration
      WriteOutputDriverConfig(driverConfig, si5356);

      // write initial phase
      WriteInitialPhase(phaseOffsets);

      // write inc/dec phase info
      WritePINCDEC(freqPhaseConfigs);

      // write inc/dec freq info
      WriteFINCDEC(freqPhaseConfigs);

      // write SSC
      WriteSSCNVM(sscEnable, sscSpreadRate, sscFrequency);

      //// write the rest of the register map */
      WriteSi533xRegisterMap(true);

      WriteEndProfile();
      AppendChecksum();
      {
        if (fileName.Length != 0) {
          Close();

        }
      }
      return GetBytes();

    }//WriteCustomerNVMTextFile()

    #region writeNVM 535x
    /*****************************
    //
    //  Writes NVM output file for the Si535x
    //  June 2013
    //
    ******************************/
    public byte[] WriteCustomerNVMTextFile(
          Si5351.Si535xDef chipType,
          int i2cAddr, 
          FrequencyPlanner.Si5350Blocks plan,
          ArrayList registerOverrides,
          String[] comments) 
    {

      // Same profile, header and checksum framing as the Si533x variant, but the body is the
      // Si5350 plan text followed by the Si535x register map.
      String chipString = chipType.ToRegMapFileString();
      WriteComment("Do not modify the contents of this file.");
      WriteComment("This file is for factory NVM programming.");
      WriteBeginProfile("1");
      WriteLine("#Profile = 1");

      WriteHeader("ClockBuilder Desktop", "6.5", FlexClockEVB.Identifier.GLOBAL_BUILD_DATE, chipString, true);

      // As in the JumpStart header, the address is ORed with 0x60 before printing.
      WriteComment("I2C address = 0x" + (i2cAddr | 0x60).ToString("X2"));

      WriteLine(removeCarriageReturn(plan.PrintMainInputFrequency(chipType)));
      WriteLine(removeCarriageReturn(plan.ToRegMapFileString()));

      WriteSi535xRegisterMap();

      WriteEndProfile();
      AppendChecksum();
      if (fileName.Length != 0) {
        Close();
      }
      return GetBytes();

    }//WriteCustomerNVMTextFile()
    #endregion write NVM for Si535x

    /// <summary>
    /// Lists each clock that has frequency inc/dec enabled, with its step size, and each clock that
    /// uses pin control. A summary line is added only when no clock has the feature.
    /// </summary>
    private void WriteFINCDEC(FrequencyPlanner.FreqPhaseAdjust[] freqPhaseConfigs) {

      int onCount = 0;
      int pinCtrlCount = 0;
      for (int i = 0; i < freqPhaseConfigs.Length; i++) {
        if (freqPhaseConfigs[i].isFreqAdjustOn) {
          WriteComment("Clock " + i.ToString() + " frequency increment and decrement is enabled ");
          WriteComment("Clock " + i.ToString() + " frequency inc/dec step size (Hz) = " + freqPhaseConfigs[i].freqStepSize_Hz.ToString("f3", CultureInfo.InvariantCulture));
          onCount++;
        }
        if (freqPhaseConfigs[i].useFreqAdjustPin) {
          pinCtrlCount++;
          WriteComment("Clock " + i.ToString() + " frequency increment and decrement pin control is on ");
        }
      }
      // The two summaries are independent, so pin control can be reported on for a clock while
      // inc/dec is reported disabled, and the reverse.
      if (pinCtrlCount == 0) {
        WriteComment("Frequency increment and decrement pin control is off");
      }
      if (onCount == 0) {
        WriteComment("Frequency increment and decrement is disabled");
      }

    }//WriteFINCDEC()

    /// <summary>
    /// The step size is printed for every clock, while the pin-control line appears only for clocks
    /// that use it.
    /// </summary>
    private void WritePINCDEC(FrequencyPlanner.FreqPhaseAdjust[] freqPhaseConfigs) {

      int pinCtrlCount = 0;
      for (int i = 0; i < freqPhaseConfigs.Length; i++) {
        if (freqPhaseConfigs[i].usePhasePinCtrl) {
          WriteComment("Clock " + i.ToString() + " phase increment and decrement pin control is on");
          pinCtrlCount++;
        }
        WriteComment("Clock " + i.ToString() + " phase inc/dec step size (ns) = " + freqPhaseConfigs[i].phaseStepSize_ns.ToString("f3", CultureInfo.InvariantCulture));
      }

      if (pinCtrlCount == 0) {
        WriteComment("Phase increment and decrement pin control is off");
      }

    }//writePINCDEC();

    /// <summary>
    /// Only clocks with isSSOn contribute; each adds a "ssc is on" comment followed by its own
    /// description text.
    /// </summary>
    private void WriteSSC(FrequencyPlanner.SSComponents[] sscConfigs) {

      int onCount = 0; // tracks if ssc is on or not

      {
        string temp;
        for (int i = 0; i < sscConfigs.Length; i++) {
          if (sscConfigs[i].isSSOn) {
            WriteComment("Clock " + i.ToString() + " ssc is on");
            temp = sscConfigs[i].ToRegMapFileString(COM);
            onCount++;
            WriteLine(removeCarriageReturn(temp));
          }
        }
      }

      if (onCount == 0) {
        WriteComment("SSC is disabled");
      }

    }//WriteSSC()

    /// <summary>
    /// Spread rate, direction and modulation rate are shared settings, printed once if any clock is
    /// enabled and followed by one line per enabled clock. The direction is always reported as
    /// Down.
    /// </summary>
    private void WriteSSCNVM(bool[] enables, double spreadrate, double sscFrequency) {

      int onCount = 0; // tracks if ssc is on or not 
      for (int i = 0; i < enables.Length; i++) {
        if (enables[i]) {
          onCount++;
        }
      }
      if (onCount != 0) {
        WriteComment("Spread rate (%) = " + spreadrate.ToString(CultureInfo.InvariantCulture));
        WriteComment("Spread direction = Down");
        WriteComment("Modulation rate (kHz) = " + sscFrequency.ToString(CultureInfo.InvariantCulture));
        WriteComment("Number of clocks per step = 1");
      }

      for (int i = 0; i < enables.Length; i++) {
        if (enables[i]) {
          WriteComment("Clock " + i.ToString() + " spread spectrum is on");
        }
      }
      if (onCount == 0) {
        WriteComment("Spread spectrum is off");
      }

    }//WriteSSCNVM()

    private void WriteInitialPhase(double[] po) {

      // write phase offsets for each clock in ns
      for (int i = 0; i < po.Length; i++) {
        // "f3" with InvariantCulture gives three decimals and a period separator on any locale,
        // e.g. 1.5 prints as 1.500.
        WriteComment("Initial phase offset " + i.ToString() + " (ns) = " + po[i].ToString("f3", CultureInfo.InvariantCulture));
      }
    }//WriteInitialPhase()

    /// <summary>
    /// Drops the last two characters, which are the trailing line break of generated text; a string
    /// shorter than two characters makes Substring throw.
    /// </summary>
    private string removeCarriageReturn(string line) {
      return line.Substring(0, line.Length - 2);
    }//removeCarriageReturn()
    private void WriteOutputDriverConfig(FrequencyPlanner.OutputDriverComponents[] driverConfig, bool si5356) {
      { // for each driver
        // i is a byte because it is passed as the driver index to the Si5356 formatter.
        for (byte i = 0; i < driverConfig.Length; i++) {
          WriteComment("Driver " + i.ToString());
          string temp;
          if (si5356) {
            temp = driverConfig[i].ToRegMapFileStringSi5356(i, COM);
          }
          else {
            temp = driverConfig[i].ToRegMapFileString(COM);
          }
          WriteLine(removeCarriageReturn(temp));
        }
      }
    }//WriteOutputDriverConfig()
    private void WriteFreqPlan(FrequencyPlanner.FreqPlanComponents plan, FlexClkHelper.SSC_CenterSpreadRevB centerInfo) {
      string temp = plan.ToRegMapFileString(COM);
      // The center-spread text is appended before trimming, so only the combined block loses its
      // final line break.
      if ((centerInfo != null) && centerInfo.enabled) {
        temp += centerInfo.ToRegMapString(COM);
      }
      WriteLine(removeCarriageReturn(temp));
    }//WriteFreqPlan()
    private void WriteFreqPlan(FrequencyPlanner.FreqPlanComponents plan) {
      WriteFreqPlan(plan, null);
    }//WriteFreqPlan()

    //
    // "forNVM" -> if true, writes the register map for the NVM
    //
    private void WriteSi533xRegisterMap(bool forNVM) {

      if (forNVM) {
        WriteBeginRegMap();
      }
      for (int i = 0; i < map.Count; i++) // for every valid address in the reg map list
      {
        int addr = map.Address(i);
        // NVM output stops at address 145, while the other form writes every address up to 350;
        // addresses 241 and 246 are left out in both forms.
        if (addr <= 350 && addr != 241 && addr != 246)
        { 
          if (!forNVM || addr <= 145) 
          {
            WriteRegister((byte)addr, map.GetRegister(addr));
          }
        }
      }
      WriteEndRegMap();
    }//Write Si533x Register Map()

    private void WriteSi535xRegisterMap() {

        WriteBeginRegMap();
        
        for (int i = 0; i < map.Count; i++) // for every valid address in the reg map list
        {
          // The address is cast to a byte before the range check, and only addresses below 233 are
          // written.
          byte addr = (byte) map.Address(i);
          if (addr >= 0 && addr < 233) {
            WriteRegister(addr, map.GetRegister(addr));
          }
        }
        WriteEndRegMap();
    }//Write Si535x Register Map()

    #endregion
  }
}
