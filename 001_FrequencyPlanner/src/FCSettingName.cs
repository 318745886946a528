/// <summary>
/// Holds one public string constant per setting name and converts an FCSettingType value into the
/// matching string through GetSetting. Every constant's text is identical to its own identifier,
/// and GetSetting has one case per constant, so a caller holding an enum value gets back the text
/// spelled exactly like that enum member. The constants and the switch have no shared state and
/// need no call order: both are resolved by name alone. The constants form families repeated for
/// indices 0 to 3, and several families share a stem but differ in prefix or in where the index
/// sits, which makes them separate keys. Adding a setting takes three matching edits: the enum
/// member, the constant here and a case in GetSetting.
/// </summary>
public class FCSettingName
{

    /// <summary>
    /// Being a const, this text is copied into every assembly that reads REVID when that assembly
    /// is compiled. If the text is changed, callers built against the old text go on using it until
    /// they are rebuilt. The same holds for every constant in the class.
    /// </summary>
    public const string REVID = "REVID";
    /// <summary>
    /// The value repeats the identifier, as it does for all constants here. Renaming the identifier
    /// alone leaves the runtime string unchanged. Editing only the quoted text changes the key
    /// every caller receives, while the name stays the same.
    /// </summary>
    public const string PROFILE = "PROFILE";
    /// <summary>
    /// ID0 to ID3 are the first of many sets of four that differ only by an index digit from 0 to
    /// 3. Code that builds one of these names from an index has to produce exactly this spelling,
    /// with no separator before the digit.
    /// </summary>
    public const string ID0 = "ID0";
    public const string ID1 = "ID1";
    public const string ID2 = "ID2";
    public const string ID3 = "ID3";
    /// <summary>
    /// These five names end in _MASK. The same stems appear again with no suffix (SYS_CAL,
    /// LOS_CLKIN, LOS_FDBK, PLL_LOL) and with _STK. The NVM entry does not follow this pattern:
    /// NVMERR_MASK and NVMERR_STK sit beside NVM_DLD_ERR and a separate NVM_DLD_ERR_MASK. A name
    /// cannot be built by appending a suffix to another one. Every spelling must match these
    /// constants exactly.
    /// </summary>
    public const string SYS_CAL_MASK = "SYS_CAL_MASK";
    public const string NVMERR_MASK = "NVMERR_MASK";
    public const string LOS_CLKIN_MASK = "LOS_CLKIN_MASK";
    public const string LOS_FDBK_MASK = "LOS_FDBK_MASK";
    public const string PLL_LOL_MASK = "PLL_LOL_MASK";
    /// <summary>
    /// The constants from here through FDBK_PDN each stand alone, with no indexed siblings. Several
    /// of them also have XO_-prefixed relatives further down (XO_XOCLK_SEL, XO_FBREG_PDN and
    /// others). Those relatives are different strings, not aliases.
    /// </summary>
    public const string I2C_1P8_SEL = "I2C_1P8_SEL";
    public const string XTAL_FREQ = "XTAL_FREQ";
    public const string XO_ENABLE = "XO_ENABLE";
    public const string RX_POWER_SE = "RX_POWER_SE";
    public const string XOCLK_SEL = "XOCLK_SEL";
    public const string FDBK_RX_POWER_SE = "FDBK_RX_POWER_SE";
    public const string XO_REFREG_PDN = "XO_REFREG_PDN";
    public const string FDBK_PDN = "FDBK_PDN";
    /// <summary>
    /// REFP1DIV, REFMUXIN and REFMUXOUT are mirrored by FBP2DIV, FBMUXIN and FBMUXOUT. Note that
    /// the digit changes from 1 to 2 between REFP1DIV and FBP2DIV rather than staying the same. The
    /// XO_REFPDIVRATIO and XO_FBPDIVRATIO pairs later in the class are separate keys.
    /// </summary>
    public const string REFP1DIV = "REFP1DIV";
    public const string REFMUXIN = "REFMUXIN";
    public const string REFMUXOUT = "REFMUXOUT";
    public const string FBP2DIV = "FBP2DIV";
    public const string FBMUXIN = "FBMUXIN";
    public const string FBMUXOUT = "FBMUXOUT";
    /// <summary>
    /// Four blocks follow, each holding DRVn_PDN, MSn_PDN, RnDIV and MUXCLKn for n from 0 to 3. The
    /// index appears in a different place in each name: after DRV, after MS, after R and at the end
    /// of MUXCLK. A formatter that builds one of these names must place the digit in that same
    /// spot.
    /// </summary>
    public const string DRV0_PDN = "DRV0_PDN";
    public const string MS0_PDN = "MS0_PDN";
    public const string R0DIV = "R0DIV";
    public const string MUXCLK0 = "MUXCLK0";
    public const string DRV1_PDN = "DRV1_PDN";
    public const string MS1_PDN = "MS1_PDN";
    public const string R1DIV = "R1DIV";
    public const string MUXCLK1 = "MUXCLK1";
    public const string DRV2_PDN = "DRV2_PDN";
    public const string MS2_PDN = "MS2_PDN";
    public const string R2DIV = "R2DIV";
    public const string MUXCLK2 = "MUXCLK2";
    public const string DRV3_PDN = "DRV3_PDN";
    public const string MS3_PDN = "MS3_PDN";
    public const string R3DIV = "R3DIV";
    public const string MUXCLK3 = "MUXCLK3";
    /// <summary>
    /// DRVn_VDDO is given in index order 0 to 3. A second family, DRV_VDDIDn, puts the index at the
    /// end of the name and is a separate set of keys; there is no mapping between the two here.
    /// </summary>
    public const string DRV0_VDDO = "DRV0_VDDO";
    public const string DRV1_VDDO = "DRV1_VDDO";
    public const string DRV2_VDDO = "DRV2_VDDO";
    public const string DRV3_VDDO = "DRV3_VDDO";
    /// <summary>
    /// Each index has a triple of TYPE, INVERT and SLEW names, with the digit placed right after
    /// DRV. The DRV_TYPEn, DRV_INVERTn and DRV_SLEWn constants further down put the digit last.
    /// They are distinct strings, so a lookup keyed by one spelling will not find a value stored
    /// under the other.
    /// </summary>
    public const string DRV0_TYPE = "DRV0_TYPE";
    public const string DRV0_INVERT = "DRV0_INVERT";
    public const string DRV0_SLEW = "DRV0_SLEW";
    public const string DRV1_TYPE = "DRV1_TYPE";
    public const string DRV1_INVERT = "DRV1_INVERT";
    public const string DRV1_SLEW = "DRV1_SLEW";
    public const string DRV2_TYPE = "DRV2_TYPE";
    public const string DRV2_INVERT = "DRV2_INVERT";
    public const string DRV2_SLEW = "DRV2_SLEW";
    public const string DRV3_TYPE = "DRV3_TYPE";
    public const string DRV3_INVERT = "DRV3_INVERT";
    public const string DRV3_SLEW = "DRV3_SLEW";
    /// <summary>
    /// DRVn_TRIM completes the DRV-first family. Its suffix-index counterpart DRV_TRIMn appears
    /// later as four further constants.
    /// </summary>
    public const string DRV0_TRIM = "DRV0_TRIM";
    public const string DRV1_TRIM = "DRV1_TRIM";
    public const string DRV2_TRIM = "DRV2_TRIM";
    public const string DRV3_TRIM = "DRV3_TRIM";
    /// <summary>
    /// The names from VCOREGTRIMOVRD through ID_PICAL have no index. Lookups go by exact text, so
    /// their order in the class does not matter.
    /// </summary>
    public const string VCOREGTRIMOVRD = "VCOREGTRIMOVRD";
    public const string PLL_KPHI = "PLL_KPHI";
    public const string PFD_EXTFDBK = "PFD_EXTFDBK";
    public const string PLL_BWSELB = "PLL_BWSELB";
    public const string PLL_R3SEL = "PLL_R3SEL";
    public const string ID_SLEWCAL = "ID_SLEWCAL";
    public const string PLL_VCOREGPDNB = "PLL_VCOREGPDNB";
    public const string PLL_PFDLDOPDNB = "PLL_PFDLDOPDNB";
    public const string ID_PICAL = "ID_PICAL";
    /// <summary>
    /// MSn_BYPASS is given for all four indices. It shares the MSn prefix with MSn_PDN above, but
    /// the two names are separate keys.
    /// </summary>
    public const string MS0_BYPASS = "MS0_BYPASS";
    public const string MS1_BYPASS = "MS1_BYPASS";
    public const string MS2_BYPASS = "MS2_BYPASS";
    public const string MS3_BYPASS = "MS3_BYPASS";
    /// <summary>
    /// For each n from 0 to 3, CLKn has seven names in this order: PHASESTEPCTRL, SSCMODE,
    /// FRQSTEPDIS, FRQSTEPCTRL, INTDIV, NUM, DEN. The matching U-prefixed set near the end of the
    /// class has the same first five fields but replaces NUM and DEN with RES and N. Code that
    /// moves values between the two families must therefore translate the last two names.
    /// </summary>
    public const string CLK0_PHASESTEPCTRL = "CLK0_PHASESTEPCTRL";
    public const string CLK0_SSCMODE = "CLK0_SSCMODE";
    public const string CLK0_FRQSTEPDIS = "CLK0_FRQSTEPDIS";
    public const string CLK0_FRQSTEPCTRL = "CLK0_FRQSTEPCTRL";
    public const string CLK0_INTDIV = "CLK0_INTDIV";
    public const string CLK0_NUM = "CLK0_NUM";
    public const string CLK0_DEN = "CLK0_DEN";
    /// <summary>
    /// This is the CLK1 copy of the seven-field set. Its field order matches CLK0 exactly, so each
    /// name can be formed by replacing the digit.
    /// </summary>
    public const string CLK1_PHASESTEPCTRL = "CLK1_PHASESTEPCTRL";
    public const string CLK1_SSCMODE = "CLK1_SSCMODE";
    public const string CLK1_FRQSTEPDIS = "CLK1_FRQSTEPDIS";
    public const string CLK1_FRQSTEPCTRL = "CLK1_FRQSTEPCTRL";
    public const string CLK1_INTDIV = "CLK1_INTDIV";
    public const string CLK1_NUM = "CLK1_NUM";
    public const string CLK1_DEN = "CLK1_DEN";
    /// <summary>
    /// This is the CLK2 copy of the seven-field set, following the same order as CLK0 and CLK1.
    /// </summary>
    public const string CLK2_PHASESTEPCTRL = "CLK2_PHASESTEPCTRL";
    public const string CLK2_SSCMODE = "CLK2_SSCMODE";
    public const string CLK2_FRQSTEPDIS = "CLK2_FRQSTEPDIS";
    public const string CLK2_FRQSTEPCTRL = "CLK2_FRQSTEPCTRL";
    public const string CLK2_INTDIV = "CLK2_INTDIV";
    public const string CLK2_NUM = "CLK2_NUM";
    public const string CLK2_DEN = "CLK2_DEN";
    /// <summary>
    /// This is the CLK3 copy and the last of the indexed seven-field sets. The FB group that
    /// follows has only the final three fields.
    /// </summary>
    public const string CLK3_PHASESTEPCTRL = "CLK3_PHASESTEPCTRL";
    public const string CLK3_SSCMODE = "CLK3_SSCMODE";
    public const string CLK3_FRQSTEPDIS = "CLK3_FRQSTEPDIS";
    public const string CLK3_FRQSTEPCTRL = "CLK3_FRQSTEPCTRL";
    public const string CLK3_INTDIV = "CLK3_INTDIV";
    public const string CLK3_NUM = "CLK3_NUM";
    public const string CLK3_DEN = "CLK3_DEN";
    /// <summary>
    /// FB_INTDIV, FB_NUM and FB_DEN match the last three fields of each CLKn set. The FB group has
    /// no PHASESTEPCTRL, SSCMODE or FRQSTEP names under this spelling; those appear later in the
    /// FB_-prefixed set of six.
    /// </summary>
    public const string FB_INTDIV = "FB_INTDIV";
    public const string FB_NUM = "FB_NUM";
    public const string FB_DEN = "FB_DEN";
    /// <summary>
    /// NOTERMR_FB is paired with NOTERMR_REF, which is declared a few names below, inside the CLK2
    /// group. Where it is declared has no effect on its value or on how GetSetting finds it.
    /// </summary>
    public const string NOTERMR_FB = "NOTERMR_FB";
    /// <summary>
    /// For each index there is a triple of PHASEOFFSET, PHASESTEPSIZE and DRVSTATE. In the CLK2
    /// triple, NOTERMR_REF sits between the first and second member, so the triple's names are not
    /// next to each other there.
    /// </summary>
    public const string CLK0_PHASEOFFSET = "CLK0_PHASEOFFSET";
    public const string CLK0_PHASESTEPSIZE = "CLK0_PHASESTEPSIZE";
    public const string CLK0_DRVSTATE = "CLK0_DRVSTATE";
    public const string CLK1_PHASEOFFSET = "CLK1_PHASEOFFSET";
    public const string CLK1_PHASESTEPSIZE = "CLK1_PHASESTEPSIZE";
    public const string CLK1_DRVSTATE = "CLK1_DRVSTATE";
    public const string CLK2_PHASEOFFSET = "CLK2_PHASEOFFSET";
    /// <summary>
    /// This constant is the odd one out inside the CLK2 triple. The matching GetSetting case sits
    /// at the same point in the switch, which keeps the two lists in step.
    /// </summary>
    public const string NOTERMR_REF = "NOTERMR_REF";
    public const string CLK2_PHASESTEPSIZE = "CLK2_PHASESTEPSIZE";
    public const string CLK2_DRVSTATE = "CLK2_DRVSTATE";
    public const string CLK3_PHASEOFFSET = "CLK3_PHASEOFFSET";
    public const string CLK3_PHASESTEPSIZE = "CLK3_PHASESTEPSIZE";
    public const string CLK3_DRVSTATE = "CLK3_DRVSTATE";
    /// <summary>
    /// This group of four mixes prefixes: U0_DENINIT, CLK0_FRQNSTEP, U0_DENSTEP and U0_NUM. The
    /// name for a given field therefore cannot be found by swapping one prefix for the whole group.
    /// ID_EN_CLKOUT0 follows only the index 0 group; indices 1 to 3 have no constant of this form.
    /// </summary>
    public const string U0_DENINIT = "U0_DENINIT";
    public const string CLK0_FRQNSTEP = "CLK0_FRQNSTEP";
    public const string U0_DENSTEP = "U0_DENSTEP";
    public const string U0_NUM = "U0_NUM";
    public const string ID_EN_CLKOUT0 = "ID_EN_CLKOUT0";
    /// <summary>
    /// The index 1 copy keeps the same mixed U1 and CLK1 pattern as index 0, without the
    /// ID_EN_CLKOUT entry.
    /// </summary>
    public const string U1_DENINIT = "U1_DENINIT";
    public const string CLK1_FRQNSTEP = "CLK1_FRQNSTEP";
    public const string U1_DENSTEP = "U1_DENSTEP";
    public const string U1_NUM = "U1_NUM";
    public const string U2_DENINIT = "U2_DENINIT";
    public const string CLK2_FRQNSTEP = "CLK2_FRQNSTEP";
    public const string U2_DENSTEP = "U2_DENSTEP";
    public const string U2_NUM = "U2_NUM";
    public const string U3_DENINIT = "U3_DENINIT";
    public const string CLK3_FRQNSTEP = "CLK3_FRQNSTEP";
    public const string U3_DENSTEP = "U3_DENSTEP";
    public const string U3_NUM = "U3_NUM";
    /// <summary>
    /// These are the unsuffixed forms of the status stems. NVM_STORE_ERR has no _MASK form in this
    /// class, but it does have NVM_STORE_STK further down.
    /// </summary>
    public const string SYS_CAL = "SYS_CAL";
    public const string NVM_DLD_ERR = "NVM_DLD_ERR";
    public const string LOS_CLKIN = "LOS_CLKIN";
    public const string LOS_FDBK = "LOS_FDBK";
    public const string PLL_LOL = "PLL_LOL";
    public const string NVM_STORE_ERR = "NVM_STORE_ERR";
    /// <summary>
    /// The names from FCALEN through RDIV_RESET have no index except OEB_0 to OEB_3. OEB_ALL is a
    /// fifth, separate string; nothing in this class links it to the four indexed names.
    /// </summary>
    public const string FCALEN = "FCALEN";
    public const string MSYNTH_RESET = "MSYNTH_RESET";
    public const string OEB_0 = "OEB_0";
    public const string OEB_1 = "OEB_1";
    public const string OEB_2 = "OEB_2";
    public const string OEB_3 = "OEB_3";
    public const string OEB_ALL = "OEB_ALL";
    /// <summary>
    /// CLKIN_MUX and CLKINB_MUX, and FDBK_MUX and FDBKB_MUX, differ only by one B. A typo between
    /// them would still produce a valid key that refers to the other setting.
    /// </summary>
    public const string CLKIN_MUX = "CLKIN_MUX";
    public const string CLKINB_MUX = "CLKINB_MUX";
    public const string FDBK_MUX = "FDBK_MUX";
    public const string FDBKB_MUX = "FDBKB_MUX";
    public const string DIS_LOL = "DIS_LOL";
    public const string DCLK_DIS = "DCLK_DIS";
    public const string POR_RESET = "POR_RESET";
    public const string SOFT_RESET = "SOFT_RESET";
    public const string SOFT_DIG_RESET = "SOFT_DIG_RESET";
    public const string RDIV_RESET = "RDIV_RESET";
    /// <summary>
    /// The _STK names line up one to one with the stems listed above. NVMERR_STK follows the
    /// NVMERR_MASK spelling rather than NVM_DLD_ERR.
    /// </summary>
    public const string SYS_CAL_STK = "SYS_CAL_STK";
    public const string NVMERR_STK = "NVMERR_STK";
    public const string LOS_CLKIN_STK = "LOS_CLKIN_STK";
    public const string LOS_FDBK_STK = "LOS_FDBK_STK";
    public const string PLL_LOL_STK = "PLL_LOL_STK";
    public const string NVM_STORE_STK = "NVM_STORE_STK";
    /// <summary>
    /// NVM_STORE, NVM_BANK and PAGEBIT stand alone. CRC_EN1 to CRC_EN3 follow them, but CRC_EN0 is
    /// declared separately further down, so the four CRC_EN names are not next to each other.
    /// </summary>
    public const string NVM_STORE = "NVM_STORE";
    public const string NVM_BANK = "NVM_BANK";
    public const string PAGEBIT = "PAGEBIT";
    public const string CRC_EN1 = "CRC_EN1";
    public const string CRC_EN2 = "CRC_EN2";
    public const string CRC_EN3 = "CRC_EN3";
    /// <summary>
    /// PART_TYP is spelled without a final E, and INT_ID is a separate name. Keys must match these
    /// exact spellings.
    /// </summary>
    public const string PART_TYP = "PART_TYP";
    public const string INT_ID = "INT_ID";
    /// <summary>
    /// NVM_DLD_ERR_MASK is a separate key from NVMERR_MASK. Both exist and GetSetting returns each
    /// one separately.
    /// </summary>
    public const string NVM_DLD_ERR_MASK = "NVM_DLD_ERR_MASK";
    public const string SYS_LOL_MASK = "SYS_LOL_MASK";
    /// <summary>
    /// CRC_EN0 completes the CRC_EN set that was begun earlier. CRC_BANK0 and the later CRC_BANKX
    /// are separate keys.
    /// </summary>
    public const string CRC_EN0 = "CRC_EN0";
    /// <summary>
    /// Most names from here through XO_FBMUXOUT carry an XO_ prefix. Several of them (XO_XOCLK_SEL,
    /// XO_REFMUXIN, XO_FBMUXOUT and others) share their remaining text with unprefixed constants
    /// above, but they are distinct strings.
    /// </summary>
    public const string XO_VP_SEL = "XO_VP_SEL";
    public const string CRC_BANK0 = "CRC_BANK0";
    public const string XO_RATE = "XO_RATE";
    public const string XO_EXTCLK_SELB = "XO_EXTCLK_SELB";
    public const string XO_EXTCLK_FMT = "XO_EXTCLK_FMT";
    public const string XO_XOCLK_SEL = "XO_XOCLK_SEL";
    public const string XO_FBCLK_FMT = "XO_FBCLK_FMT";
    public const string XO_FBREG_PDN = "XO_FBREG_PDN";
    /// <summary>
    /// This is the XO_-prefixed reference and feedback set. Here both paths use PDIVRATIO with no
    /// digit, unlike REFP1DIV and FBP2DIV above.
    /// </summary>
    public const string XO_REFPDIVRATIO = "XO_REFPDIVRATIO";
    public const string XO_REFMUXIN = "XO_REFMUXIN";
    public const string XO_REFMUXOUT = "XO_REFMUXOUT";
    public const string XO_FBPDIVRATIO = "XO_FBPDIVRATIO";
    public const string XO_FBMUXIN = "XO_FBMUXIN";
    public const string XO_FBMUXOUT = "XO_FBMUXOUT";
    /// <summary>
    /// For each n from 0 to 3 there is a group of four: DRV_PDNn, ID_EN_VDDBn, DRV_DIVn and
    /// XO_MUXBUFn. This family always puts the index at the end, in contrast to the DRVn_ family
    /// above.
    /// </summary>
    public const string DRV_PDN0 = "DRV_PDN0";
    public const string ID_EN_VDDB0 = "ID_EN_VDDB0";
    public const string DRV_DIV0 = "DRV_DIV0";
    public const string XO_MUXBUF0 = "XO_MUXBUF0";
    /// <summary>
    /// This is the index 1 group of the suffix-index family, in the same field order as index 0.
    /// </summary>
    public const string DRV_PDN1 = "DRV_PDN1";
    public const string ID_EN_VDDB1 = "ID_EN_VDDB1";
    public const string DRV_DIV1 = "DRV_DIV1";
    public const string XO_MUXBUF1 = "XO_MUXBUF1";
    /// <summary>
    /// This is the index 2 group, in the same order as indices 0 and 1.
    /// </summary>
    public const string DRV_PDN2 = "DRV_PDN2";
    public const string ID_EN_VDDB2 = "ID_EN_VDDB2";
    public const string DRV_DIV2 = "DRV_DIV2";
    public const string XO_MUXBUF2 = "XO_MUXBUF2";
    /// <summary>
    /// This is the index 3 group, the last of this four-field family.
    /// </summary>
    public const string DRV_PDN3 = "DRV_PDN3";
    public const string ID_EN_VDDB3 = "ID_EN_VDDB3";
    public const string DRV_DIV3 = "DRV_DIV3";
    public const string XO_MUXBUF3 = "XO_MUXBUF3";
    /// <summary>
    /// DRV_VDDIDn is the suffix-index family's counterpart in position to DRVn_VDDO above, but its
    /// text differs beyond the moved digit, so no simple rewrite turns one name into the other.
    /// </summary>
    public const string DRV_VDDID0 = "DRV_VDDID0";
    public const string DRV_VDDID1 = "DRV_VDDID1";
    public const string DRV_VDDID2 = "DRV_VDDID2";
    public const string DRV_VDDID3 = "DRV_VDDID3";
    /// <summary>
    /// These are suffix-index triples of TYPE, INVERT and SLEW, with the same field order as the
    /// DRVn_ triples. Only the position of the digit differs.
    /// </summary>
    public const string DRV_TYPE0 = "DRV_TYPE0";
    public const string DRV_INVERT0 = "DRV_INVERT0";
    public const string DRV_SLEW0 = "DRV_SLEW0";
    public const string DRV_TYPE1 = "DRV_TYPE1";
    public const string DRV_INVERT1 = "DRV_INVERT1";
    public const string DRV_SLEW1 = "DRV_SLEW1";
    public const string DRV_TYPE2 = "DRV_TYPE2";
    public const string DRV_INVERT2 = "DRV_INVERT2";
    public const string DRV_SLEW2 = "DRV_SLEW2";
    public const string DRV_TYPE3 = "DRV_TYPE3";
    public const string DRV_INVERT3 = "DRV_INVERT3";
    public const string DRV_SLEW3 = "DRV_SLEW3";
    /// <summary>
    /// DRV_TRIM0 to DRV_TRIM3 are separate keys from DRV0_TRIM to DRV3_TRIM.
    /// </summary>
    public const string DRV_TRIM0 = "DRV_TRIM0";
    public const string DRV_TRIM1 = "DRV_TRIM1";
    public const string DRV_TRIM2 = "DRV_TRIM2";
    public const string DRV_TRIM3 = "DRV_TRIM3";
    /// <summary>
    /// The names from XO_PDNFBHYST through FCAL_OVRD have no index. REF and FB pairs appear here in
    /// both orders (PDNFB before PDNREF, but HYSTCTRLREF before HYSTCTRLFB), so a pair's order does
    /// not show which name comes first.
    /// </summary>
    public const string XO_PDNFBHYST = "XO_PDNFBHYST";
    public const string XO_PDNREFHYST = "XO_PDNREFHYST";
    public const string PLL_FCAL = "PLL_FCAL";
    public const string XO_HYSTCTRLREF = "XO_HYSTCTRLREF";
    public const string XO_HYSTCTRLFB = "XO_HYSTCTRLFB";
    public const string SELDCPATHREF = "SELDCPATHREF";
    public const string SELDCPATHFB = "SELDCPATHFB";
    public const string PLL_FBCLKEXTSEL = "PLL_FBCLKEXTSEL";
    public const string PLL_AVARSEL = "PLL_AVARSEL";
    public const string FCAL_OVRD = "FCAL_OVRD";
    /// <summary>
    /// ID_PIBYPASS0 to ID_PIBYPASS3 use the suffix-index pattern.
    /// </summary>
    public const string ID_PIBYPASS0 = "ID_PIBYPASS0";
    public const string ID_PIBYPASS1 = "ID_PIBYPASS1";
    public const string ID_PIBYPASS2 = "ID_PIBYPASS2";
    public const string ID_PIBYPASS3 = "ID_PIBYPASS3";
    /// <summary>
    /// For each n, Un has seven names: PHASESTEPCTRL, SSCMODE, FRQSTEPDIS, FRQSTEPCTRL, INTDIV, RES
    /// and N. These parallel the CLKn seven-field sets field for field, except that RES and N take
    /// the place of NUM and DEN.
    /// </summary>
    public const string U0_PHASESTEPCTRL = "U0_PHASESTEPCTRL";
    public const string U0_SSCMODE = "U0_SSCMODE";
    public const string U0_FRQSTEPDIS = "U0_FRQSTEPDIS";
    public const string U0_FRQSTEPCTRL = "U0_FRQSTEPCTRL";
    public const string U0_INTDIV = "U0_INTDIV";
    public const string U0_RES = "U0_RES";
    public const string U0_N = "U0_N";
    /// <summary>
    /// This is the U1 copy of the seven-field set.
    /// </summary>
    public const string U1_PHASESTEPCTRL = "U1_PHASESTEPCTRL";
    public const string U1_SSCMODE = "U1_SSCMODE";
    public const string U1_FRQSTEPDIS = "U1_FRQSTEPDIS";
    public const string U1_FRQSTEPCTRL = "U1_FRQSTEPCTRL";
    public const string U1_INTDIV = "U1_INTDIV";
    public const string U1_RES = "U1_RES";
    public const string U1_N = "U1_N";
    /// <summary>
    /// This is the U2 copy of the seven-field set.
    /// </summary>
    public const string U2_PHASESTEPCTRL = "U2_PHASESTEPCTRL";
    public const string U2_SSCMODE = "U2_SSCMODE";
    public const string U2_FRQSTEPDIS = "U2_FRQSTEPDIS";
    public const string U2_FRQSTEPCTRL = "U2_FRQSTEPCTRL";
    public const string U2_INTDIV = "U2_INTDIV";
    public const string U2_RES = "U2_RES";
    public const string U2_N = "U2_N";
    /// <summary>
    /// This is the U3 copy of the seven-field set.
    /// </summary>
    public const string U3_PHASESTEPCTRL = "U3_PHASESTEPCTRL";
    public const string U3_SSCMODE = "U3_SSCMODE";
    public const string U3_FRQSTEPDIS = "U3_FRQSTEPDIS";
    public const string U3_FRQSTEPCTRL = "U3_FRQSTEPCTRL";
    public const string U3_INTDIV = "U3_INTDIV";
    public const string U3_RES = "U3_RES";
    public const string U3_N = "U3_N";
    /// <summary>
    /// The FB set here has six names, not seven. It has no INTDIV, and it uses FB_FRQSTEPEN where
    /// the indexed sets use FRQSTEPCTRL. A loop that builds these names from the Un pattern would
    /// produce two names that do not exist for FB.
    /// </summary>
    public const string FB_PHASESTEPCTRL = "FB_PHASESTEPCTRL";
    public const string FB_SSCMODE = "FB_SSCMODE";
    public const string FB_FRQSTEPDIS = "FB_FRQSTEPDIS";
    public const string FB_FRQSTEPEN = "FB_FRQSTEPEN";
    public const string FB_RES = "FB_RES";
    public const string FB_N = "FB_N";
    /// <summary>
    /// This section repeats an indexed triple of PHASEOFFSET, STD or XO item, PHASESTEPSIZE and
    /// DRV_STATE. The second item in each group is not indexed: it is STD_SSCDNSTEPSIZERES,
    /// STD_SSCDNSTEPSIZEN or XO_NOTERMR_REF, and index 3 has none. Indexed names here cannot be
    /// generated by slicing groups into equal-sized blocks.
    /// </summary>
    public const string XO_NOTERMR_FB = "XO_NOTERMR_FB";
    public const string U0_PHASEOFFSET = "U0_PHASEOFFSET";
    public const string STD_SSCDNSTEPSIZERES = "STD_SSCDNSTEPSIZERES";
    public const string U0_PHASESTEPSIZE = "U0_PHASESTEPSIZE";
    public const string DRV_STATE0 = "DRV_STATE0";
    public const string U1_PHASEOFFSET = "U1_PHASEOFFSET";
    public const string STD_SSCDNSTEPSIZEN = "STD_SSCDNSTEPSIZEN";
    public const string U1_PHASESTEPSIZE = "U1_PHASESTEPSIZE";
    public const string DRV_STATE1 = "DRV_STATE1";
    public const string U2_PHASEOFFSET = "U2_PHASEOFFSET";
    public const string XO_NOTERMR_REF = "XO_NOTERMR_REF";
    public const string U2_PHASESTEPSIZE = "U2_PHASESTEPSIZE";
    public const string DRV_STATE2 = "DRV_STATE2";
    public const string U3_PHASEOFFSET = "U3_PHASEOFFSET";
    public const string U3_PHASESTEPSIZE = "U3_PHASESTEPSIZE";
    public const string DRV_STATE3 = "DRV_STATE3";
    /// <summary>
    /// XO_VP_SEL1P0V is a separate key from XO_VP_SEL. The U0 to U3 FRQNSTEP names are split by
    /// CRC_BANKX, which sits between U0 and U1.
    /// </summary>
    public const string XO_VP_SEL1P0V = "XO_VP_SEL1P0V";
    public const string U0_FRQNSTEP = "U0_FRQNSTEP";
    public const string CRC_BANKX = "CRC_BANKX";
    public const string U1_FRQNSTEP = "U1_FRQNSTEP";
    public const string U2_FRQNSTEP = "U2_FRQNSTEP";
    public const string U3_FRQNSTEP = "U3_FRQNSTEP";
    /// <summary>
    /// The names from SYS_LOL through PROGSCALE have no index. SYS_LOL sits alongside SYS_LOL_MASK
    /// above, but there is no SYS_LOL_STK constant.
    /// </summary>
    public const string SYS_LOL = "SYS_LOL";
    public const string ID_EN_VDDFBB = "ID_EN_VDDFBB";
    public const string ID_RESET_SYNC = "ID_RESET_SYNC";
    public const string CRC_RESULT = "CRC_RESULT";
    public const string FCAL_RESULT = "FCAL_RESULT";
    public const string PAD_DEBUGPUE = "PAD_DEBUGPUE";
    public const string PAD_DEBUGPU = "PAD_DEBUGPU";
    public const string GENCRC = "GENCRC";
    public const string TMCRCSTART = "TMCRCSTART";
    public const string TMCRCLENGTH = "TMCRCLENGTH";
    public const string SOFT_SM_RESET = "SOFT_SM_RESET";
    public const string DRV_DIV_RESET = "DRV_DIV_RESET";
    public const string INTR_HOLD = "INTR_HOLD";
    public const string PROGSCALE = "PROGSCALE";
    public const string U0_SSCUPSTEPSIZERES = "U0_SSCUPSTEPSIZERES";
    public const string U0_SSCUPSTEPSIZEN = "U0_SSCUPSTEPSIZEN";
    public const string U0_SSCUPSTEPSIZEI = "U0_SSCUPSTEPSIZEI";
    public const string U0_SSCNSTEP = "U0_SSCNSTEP";
    public const string U0_SSCDNSTEPSIZERES = "U0_SSCDNSTEPSIZERES";
    public const string U0_SSCDNSTEPSIZEN = "U0_SSCDNSTEPSIZEN";
    public const string U0_SSCDNSTEPSIZEI = "U0_SSCDNSTEPSIZEI";
    public const string U0_SSCNCLOCK = "U0_SSCNCLOCK";
    public const string U0_PHASEINTERPOVRDVAL = "U0_PHASEINTERPOVRDVAL";
    public const string U0_INTDIVOVRDVAL = "U0_INTDIVOVRDVAL";
    public const string U0_PHASEINTERPOVRD = "U0_PHASEINTERPOVRD";
    public const string U0_INTDIVOVRD = "U0_INTDIVOVRD";
    /// <summary>
    /// This is the U1 block of twelve, in the same field order as U0.
    /// </summary>
    public const string U1_SSCUPSTEPSIZERES = "U1_SSCUPSTEPSIZERES";
    public const string U1_SSCUPSTEPSIZEN = "U1_SSCUPSTEPSIZEN";
    public const string U1_SSCUPSTEPSIZEI = "U1_SSCUPSTEPSIZEI";
    public const string U1_SSCNSTEP = "U1_SSCNSTEP";
    public const string U1_SSCDNSTEPSIZERES = "U1_SSCDNSTEPSIZERES";
    public const string U1_SSCDNSTEPSIZEN = "U1_SSCDNSTEPSIZEN";
    public const string U1_SSCDNSTEPSIZEI = "U1_SSCDNSTEPSIZEI";
    public const string U1_SSCNCLOCK = "U1_SSCNCLOCK";
    public const string U1_PHASEINTERPOVRDVAL = "U1_PHASEINTERPOVRDVAL";
    public const string U1_INTDIVOVRDVAL = "U1_INTDIVOVRDVAL";
    public const string U1_PHASEINTERPOVRD = "U1_PHASEINTERPOVRD";
    public const string U1_INTDIVOVRD = "U1_INTDIVOVRD";
    /// <summary>
    /// This is the U2 block of twelve, in the same field order as U0.
    /// </summary>
    public const string U2_SSCUPSTEPSIZERES = "U2_SSCUPSTEPSIZERES";
    public const string U2_SSCUPSTEPSIZEN = "U2_SSCUPSTEPSIZEN";
    public const string U2_SSCUPSTEPSIZEI = "U2_SSCUPSTEPSIZEI";
    public const string U2_SSCNSTEP = "U2_SSCNSTEP";
    public const string U2_SSCDNSTEPSIZERES = "U2_SSCDNSTEPSIZERES";
    public const string U2_SSCDNSTEPSIZEN = "U2_SSCDNSTEPSIZEN";
    public const string U2_SSCDNSTEPSIZEI = "U2_SSCDNSTEPSIZEI";
    public const string U2_SSCNCLOCK = "U2_SSCNCLOCK";
    public const string U2_PHASEINTERPOVRDVAL = "U2_PHASEINTERPOVRDVAL";
    public const string U2_INTDIVOVRDVAL = "U2_INTDIVOVRDVAL";
    public const string U2_PHASEINTERPOVRD = "U2_PHASEINTERPOVRD";
    public const string U2_INTDIVOVRD = "U2_INTDIVOVRD";
    /// <summary>
    /// This is the U3 block of twelve, the last indexed block in the class.
    /// </summary>
    public const string U3_SSCUPSTEPSIZERES = "U3_SSCUPSTEPSIZERES";
    public const string U3_SSCUPSTEPSIZEN = "U3_SSCUPSTEPSIZEN";
    public const string U3_SSCUPSTEPSIZEI = "U3_SSCUPSTEPSIZEI";
    public const string U3_SSCNSTEP = "U3_SSCNSTEP";
    public const string U3_SSCDNSTEPSIZERES = "U3_SSCDNSTEPSIZERES";
    public const string U3_SSCDNSTEPSIZEN = "U3_SSCDNSTEPSIZEN";
    public const string U3_SSCDNSTEPSIZEI = "U3_SSCDNSTEPSIZEI";
    public const string U3_SSCNCLOCK = "U3_SSCNCLOCK";
    public const string U3_PHASEINTERPOVRDVAL = "U3_PHASEINTERPOVRDVAL";
    public const string U3_INTDIVOVRDVAL = "U3_INTDIVOVRDVAL";
    public const string U3_PHASEINTERPOVRD = "U3_PHASEINTERPOVRD";
    public const string U3_INTDIVOVRD = "U3_INTDIVOVRD";
    /// <summary>
    /// U0_SSC_NVM to U3_SSC_NVM use the prefix-index pattern and stand apart from the twelve-name
    /// blocks above.
    /// </summary>
    public const string U0_SSC_NVM = "U0_SSC_NVM";
    public const string U1_SSC_NVM = "U1_SSC_NVM";
    public const string U2_SSC_NVM = "U2_SSC_NVM";
    public const string U3_SSC_NVM = "U3_SSC_NVM";
    /// <summary>
    /// DIS_REFLOS and DIS_FBLOS are the last two constants. Their spelling does not follow DIS_LOL,
    /// which has no REF or FB part. GetSetting's final two cases return them.
    /// </summary>
    public const string DIS_REFLOS = "DIS_REFLOS";
    public const string DIS_FBLOS = "DIS_FBLOS";
    /// <summary>
    /// Returns the constant whose identifier matches the enum member's name. For example,
    /// FCSettingType.U2_SSCNSTEP gives the text U2_SSCNSTEP. There are 364 constants and 364 cases,
    /// one per constant, in the same order as the declarations. Any value no case names, including
    /// an integer cast to the enum that matches no listed member, reaches default and returns an
    /// empty string rather than throwing. The method is static and reads only constants, so calls
    /// share no state.
    /// </summary>
    public static string GetSetting(FCSettingType type)
    {
        // C# rejects duplicate case labels at compile time, so this switch can never map one enum
        // value to two strings. If two enum members ever shared an underlying number, their cases
        // here would collide and the build would fail.
        switch (type)
        {
            // The order of case labels does not affect which one matches. Keeping them in the same
            // sequence as the constants makes a missing or mismatched pair easier to spot when a
            // setting is added.
            case FCSettingType.REVID:
                return REVID;
            case FCSettingType.PROFILE:
                return PROFILE;
            case FCSettingType.ID0:
                return ID0;
            case FCSettingType.ID1:
                return ID1;
            case FCSettingType.ID2:
                return ID2;
            case FCSettingType.ID3:
                return ID3;
            case FCSettingType.SYS_CAL_MASK:
                return SYS_CAL_MASK;
            case FCSettingType.NVMERR_MASK:
                return NVMERR_MASK;
            case FCSettingType.LOS_CLKIN_MASK:
                return LOS_CLKIN_MASK;
            case FCSettingType.LOS_FDBK_MASK:
                return LOS_FDBK_MASK;
            case FCSettingType.PLL_LOL_MASK:
                return PLL_LOL_MASK;
            case FCSettingType.I2C_1P8_SEL:
                return I2C_1P8_SEL;
            case FCSettingType.XTAL_FREQ:
                return XTAL_FREQ;
            case FCSettingType.XO_ENABLE:
                return XO_ENABLE;
            case FCSettingType.RX_POWER_SE:
                return RX_POWER_SE;
            case FCSettingType.XOCLK_SEL:
                return XOCLK_SEL;
            case FCSettingType.FDBK_RX_POWER_SE:
                return FDBK_RX_POWER_SE;
            case FCSettingType.XO_REFREG_PDN:
                return XO_REFREG_PDN;
            case FCSettingType.FDBK_PDN:
                return FDBK_PDN;
            case FCSettingType.REFP1DIV:
                return REFP1DIV;
            case FCSettingType.REFMUXIN:
                return REFMUXIN;
            case FCSettingType.REFMUXOUT:
                return REFMUXOUT;
            case FCSettingType.FBP2DIV:
                return FBP2DIV;
            case FCSettingType.FBMUXIN:
                return FBMUXIN;
            case FCSettingType.FBMUXOUT:
                return FBMUXOUT;
            // These cases cover the DRVn_, MSn_, Rn and MUXCLKn blocks, following the same index
            // order as the constants.
            case FCSettingType.DRV0_PDN:
                return DRV0_PDN;
            case FCSettingType.MS0_PDN:
                return MS0_PDN;
            case FCSettingType.R0DIV:
                return R0DIV;
            case FCSettingType.MUXCLK0:
                return MUXCLK0;
            case FCSettingType.DRV1_PDN:
                return DRV1_PDN;
            case FCSettingType.MS1_PDN:
                return MS1_PDN;
            case FCSettingType.R1DIV:
                return R1DIV;
            case FCSettingType.MUXCLK1:
                return MUXCLK1;
            case FCSettingType.DRV2_PDN:
                return DRV2_PDN;
            case FCSettingType.MS2_PDN:
                return MS2_PDN;
            case FCSettingType.R2DIV:
                return R2DIV;
            case FCSettingType.MUXCLK2:
                return MUXCLK2;
            case FCSettingType.DRV3_PDN:
                return DRV3_PDN;
            case FCSettingType.MS3_PDN:
                return MS3_PDN;
            case FCSettingType.R3DIV:
                return R3DIV;
            case FCSettingType.MUXCLK3:
                return MUXCLK3;
            // The VDDO, TYPE, INVERT, SLEW and TRIM cases for the prefix-index DRV family each
            // return the constant with the same spelling. None of them returns the suffix-index
            // DRV_ constants.
            case FCSettingType.DRV0_VDDO:
                return DRV0_VDDO;
            case FCSettingType.DRV1_VDDO:
                return DRV1_VDDO;
            case FCSettingType.DRV2_VDDO:
                return DRV2_VDDO;
            case FCSettingType.DRV3_VDDO:
                return DRV3_VDDO;
            case FCSettingType.DRV0_TYPE:
                return DRV0_TYPE;
            case FCSettingType.DRV0_INVERT:
                return DRV0_INVERT;
            case FCSettingType.DRV0_SLEW:
                return DRV0_SLEW;
            case FCSettingType.DRV1_TYPE:
                return DRV1_TYPE;
            case FCSettingType.DRV1_INVERT:
                return DRV1_INVERT;
            case FCSettingType.DRV1_SLEW:
                return DRV1_SLEW;
            case FCSettingType.DRV2_TYPE:
                return DRV2_TYPE;
            case FCSettingType.DRV2_INVERT:
                return DRV2_INVERT;
            case FCSettingType.DRV2_SLEW:
                return DRV2_SLEW;
            case FCSettingType.DRV3_TYPE:
                return DRV3_TYPE;
            case FCSettingType.DRV3_INVERT:
                return DRV3_INVERT;
            case FCSettingType.DRV3_SLEW:
                return DRV3_SLEW;
            case FCSettingType.DRV0_TRIM:
                return DRV0_TRIM;
            case FCSettingType.DRV1_TRIM:
                return DRV1_TRIM;
            case FCSettingType.DRV2_TRIM:
                return DRV2_TRIM;
            case FCSettingType.DRV3_TRIM:
                return DRV3_TRIM;
            case FCSettingType.VCOREGTRIMOVRD:
                return VCOREGTRIMOVRD;
            case FCSettingType.PLL_KPHI:
                return PLL_KPHI;
            case FCSettingType.PFD_EXTFDBK:
                return PFD_EXTFDBK;
            case FCSettingType.PLL_BWSELB:
                return PLL_BWSELB;
            case FCSettingType.PLL_R3SEL:
                return PLL_R3SEL;
            case FCSettingType.ID_SLEWCAL:
                return ID_SLEWCAL;
            case FCSettingType.PLL_VCOREGPDNB:
                return PLL_VCOREGPDNB;
            case FCSettingType.PLL_PFDLDOPDNB:
                return PLL_PFDLDOPDNB;
            case FCSettingType.ID_PICAL:
                return ID_PICAL;
            case FCSettingType.MS0_BYPASS:
                return MS0_BYPASS;
            case FCSettingType.MS1_BYPASS:
                return MS1_BYPASS;
            case FCSettingType.MS2_BYPASS:
                return MS2_BYPASS;
            case FCSettingType.MS3_BYPASS:
                return MS3_BYPASS;
            // These are the seven-field CLKn cases for indices 0 to 3. Each enum member returns
            // its own CLKn string, never the U-prefixed counterpart.
            case FCSettingType.CLK0_PHASESTEPCTRL:
                return CLK0_PHASESTEPCTRL;
            case FCSettingType.CLK0_SSCMODE:
                return CLK0_SSCMODE;
            case FCSettingType.CLK0_FRQSTEPDIS:
                return CLK0_FRQSTEPDIS;
            case FCSettingType.CLK0_FRQSTEPCTRL:
                return CLK0_FRQSTEPCTRL;
            case FCSettingType.CLK0_INTDIV:
                return CLK0_INTDIV;
            case FCSettingType.CLK0_NUM:
                return CLK0_NUM;
            case FCSettingType.CLK0_DEN:
                return CLK0_DEN;
            case FCSettingType.CLK1_PHASESTEPCTRL:
                return CLK1_PHASESTEPCTRL;
            case FCSettingType.CLK1_SSCMODE:
                return CLK1_SSCMODE;
            case FCSettingType.CLK1_FRQSTEPDIS:
                return CLK1_FRQSTEPDIS;
            case FCSettingType.CLK1_FRQSTEPCTRL:
                return CLK1_FRQSTEPCTRL;
            case FCSettingType.CLK1_INTDIV:
                return CLK1_INTDIV;
            case FCSettingType.CLK1_NUM:
                return CLK1_NUM;
            case FCSettingType.CLK1_DEN:
                return CLK1_DEN;
            case FCSettingType.CLK2_PHASESTEPCTRL:
                return CLK2_PHASESTEPCTRL;
            case FCSettingType.CLK2_SSCMODE:
                return CLK2_SSCMODE;
            case FCSettingType.CLK2_FRQSTEPDIS:
                return CLK2_FRQSTEPDIS;
            case FCSettingType.CLK2_FRQSTEPCTRL:
                return CLK2_FRQSTEPCTRL;
            case FCSettingType.CLK2_INTDIV:
                return CLK2_INTDIV;
            case FCSettingType.CLK2_NUM:
                return CLK2_NUM;
            case FCSettingType.CLK2_DEN:
                return CLK2_DEN;
            case FCSettingType.CLK3_PHASESTEPCTRL:
                return CLK3_PHASESTEPCTRL;
            case FCSettingType.CLK3_SSCMODE:
                return CLK3_SSCMODE;
            case FCSettingType.CLK3_FRQSTEPDIS:
                return CLK3_FRQSTEPDIS;
            case FCSettingType.CLK3_FRQSTEPCTRL:
                return CLK3_FRQSTEPCTRL;
            case FCSettingType.CLK3_INTDIV:
                return CLK3_INTDIV;
            case FCSettingType.CLK3_NUM:
                return CLK3_NUM;
            case FCSettingType.CLK3_DEN:
                return CLK3_DEN;
            // The FB triple is followed by NOTERMR_FB. The CLKn triples come next, and NOTERMR_REF
            // keeps its place inside the CLK2 triple here as well.
            case FCSettingType.FB_INTDIV:
                return FB_INTDIV;
            case FCSettingType.FB_NUM:
                return FB_NUM;
            case FCSettingType.FB_DEN:
                return FB_DEN;
            case FCSettingType.NOTERMR_FB:
                return NOTERMR_FB;
            case FCSettingType.CLK0_PHASEOFFSET:
                return CLK0_PHASEOFFSET;
            case FCSettingType.CLK0_PHASESTEPSIZE:
                return CLK0_PHASESTEPSIZE;
            case FCSettingType.CLK0_DRVSTATE:
                return CLK0_DRVSTATE;
            case FCSettingType.CLK1_PHASEOFFSET:
                return CLK1_PHASEOFFSET;
            case FCSettingType.CLK1_PHASESTEPSIZE:
                return CLK1_PHASESTEPSIZE;
            case FCSettingType.CLK1_DRVSTATE:
                return CLK1_DRVSTATE;
            case FCSettingType.CLK2_PHASEOFFSET:
                return CLK2_PHASEOFFSET;
            case FCSettingType.NOTERMR_REF:
                return NOTERMR_REF;
            case FCSettingType.CLK2_PHASESTEPSIZE:
                return CLK2_PHASESTEPSIZE;
            case FCSettingType.CLK2_DRVSTATE:
                return CLK2_DRVSTATE;
            case FCSettingType.CLK3_PHASEOFFSET:
                return CLK3_PHASEOFFSET;
            case FCSettingType.CLK3_PHASESTEPSIZE:
                return CLK3_PHASESTEPSIZE;
            case FCSettingType.CLK3_DRVSTATE:
                return CLK3_DRVSTATE;
            // This is the mixed U and CLK four-name group for each index. ID_EN_CLKOUT0 appears
            // once, after the index 0 group, matching the single constant.
            case FCSettingType.U0_DENINIT:
                return U0_DENINIT;
            case FCSettingType.CLK0_FRQNSTEP:
                return CLK0_FRQNSTEP;
            case FCSettingType.U0_DENSTEP:
                return U0_DENSTEP;
            case FCSettingType.U0_NUM:
                return U0_NUM;
            case FCSettingType.ID_EN_CLKOUT0:
                return ID_EN_CLKOUT0;
            case FCSettingType.U1_DENINIT:
                return U1_DENINIT;
            case FCSettingType.CLK1_FRQNSTEP:
                return CLK1_FRQNSTEP;
            case FCSettingType.U1_DENSTEP:
                return U1_DENSTEP;
            case FCSettingType.U1_NUM:
                return U1_NUM;
            case FCSettingType.U2_DENINIT:
                return U2_DENINIT;
            case FCSettingType.CLK2_FRQNSTEP:
                return CLK2_FRQNSTEP;
            case FCSettingType.U2_DENSTEP:
                return U2_DENSTEP;
            case FCSettingType.U2_NUM:
                return U2_NUM;
            case FCSettingType.U3_DENINIT:
                return U3_DENINIT;
            case FCSettingType.CLK3_FRQNSTEP:
                return CLK3_FRQNSTEP;
            case FCSettingType.U3_DENSTEP:
                return U3_DENSTEP;
            case FCSettingType.U3_NUM:
                return U3_NUM;
            // Cases for the unsuffixed status names, the single control names and the OEB set.
            // OEB_ALL has its own case and returns its own string, not a combination of the four
            // indexed ones.
            case FCSettingType.SYS_CAL:
                return SYS_CAL;
            case FCSettingType.NVM_DLD_ERR:
                return NVM_DLD_ERR;
            case FCSettingType.LOS_CLKIN:
                return LOS_CLKIN;
            case FCSettingType.LOS_FDBK:
                return LOS_FDBK;
            case FCSettingType.PLL_LOL:
                return PLL_LOL;
            case FCSettingType.NVM_STORE_ERR:
                return NVM_STORE_ERR;
            case FCSettingType.FCALEN:
                return FCALEN;
            case FCSettingType.MSYNTH_RESET:
                return MSYNTH_RESET;
            case FCSettingType.OEB_0:
                return OEB_0;
            case FCSettingType.OEB_1:
                return OEB_1;
            case FCSettingType.OEB_2:
                return OEB_2;
            case FCSettingType.OEB_3:
                return OEB_3;
            case FCSettingType.OEB_ALL:
                return OEB_ALL;
            case FCSettingType.CLKIN_MUX:
                return CLKIN_MUX;
            case FCSettingType.CLKINB_MUX:
                return CLKINB_MUX;
            case FCSettingType.FDBK_MUX:
                return FDBK_MUX;
            case FCSettingType.FDBKB_MUX:
                return FDBKB_MUX;
            case FCSettingType.DIS_LOL:
                return DIS_LOL;
            case FCSettingType.DCLK_DIS:
                return DCLK_DIS;
            case FCSettingType.POR_RESET:
                return POR_RESET;
            case FCSettingType.SOFT_RESET:
                return SOFT_RESET;
            case FCSettingType.SOFT_DIG_RESET:
                return SOFT_DIG_RESET;
            case FCSettingType.RDIV_RESET:
                return RDIV_RESET;
            // The _STK cases pair one to one with the _STK constants. NVMERR_STK again follows the
            // NVMERR spelling.
            case FCSettingType.SYS_CAL_STK:
                return SYS_CAL_STK;
            case FCSettingType.NVMERR_STK:
                return NVMERR_STK;
            case FCSettingType.LOS_CLKIN_STK:
                return LOS_CLKIN_STK;
            case FCSettingType.LOS_FDBK_STK:
                return LOS_FDBK_STK;
            case FCSettingType.PLL_LOL_STK:
                return PLL_LOL_STK;
            case FCSettingType.NVM_STORE_STK:
                return NVM_STORE_STK;
            case FCSettingType.NVM_STORE:
                return NVM_STORE;
            case FCSettingType.NVM_BANK:
                return NVM_BANK;
            case FCSettingType.PAGEBIT:
                return PAGEBIT;
            case FCSettingType.CRC_EN1:
                return CRC_EN1;
            case FCSettingType.CRC_EN2:
                return CRC_EN2;
            case FCSettingType.CRC_EN3:
                return CRC_EN3;
            case FCSettingType.PART_TYP:
                return PART_TYP;
            case FCSettingType.INT_ID:
                return INT_ID;
            case FCSettingType.NVM_DLD_ERR_MASK:
                return NVM_DLD_ERR_MASK;
            case FCSettingType.SYS_LOL_MASK:
                return SYS_LOL_MASK;
            // CRC_EN0 is matched here, apart from CRC_EN1 to CRC_EN3, following the order in which
            // the constants were declared. The XO_ cases that follow return the prefixed strings,
            // never the unprefixed ones.
            case FCSettingType.CRC_EN0:
                return CRC_EN0;
            case FCSettingType.XO_VP_SEL:
                return XO_VP_SEL;
            case FCSettingType.CRC_BANK0:
                return CRC_BANK0;
            case FCSettingType.XO_RATE:
                return XO_RATE;
            case FCSettingType.XO_EXTCLK_SELB:
                return XO_EXTCLK_SELB;
            case FCSettingType.XO_EXTCLK_FMT:
                return XO_EXTCLK_FMT;
            case FCSettingType.XO_XOCLK_SEL:
                return XO_XOCLK_SEL;
            case FCSettingType.XO_FBCLK_FMT:
                return XO_FBCLK_FMT;
            case FCSettingType.XO_FBREG_PDN:
                return XO_FBREG_PDN;
            case FCSettingType.XO_REFPDIVRATIO:
                return XO_REFPDIVRATIO;
            case FCSettingType.XO_REFMUXIN:
                return XO_REFMUXIN;
            case FCSettingType.XO_REFMUXOUT:
                return XO_REFMUXOUT;
            case FCSettingType.XO_FBPDIVRATIO:
                return XO_FBPDIVRATIO;
            case FCSettingType.XO_FBMUXIN:
                return XO_FBMUXIN;
            case FCSettingType.XO_FBMUXOUT:
                return XO_FBMUXOUT;
            // These are the suffix-index DRV_ cases, in groups of PDN, VDDB, DIV and MUXBUF for
            // indices 0 to 3. They are followed by VDDID, TYPE, INVERT, SLEW and TRIM.
            case FCSettingType.DRV_PDN0:
                return DRV_PDN0;
            case FCSettingType.ID_EN_VDDB0:
                return ID_EN_VDDB0;
            case FCSettingType.DRV_DIV0:
                return DRV_DIV0;
            case FCSettingType.XO_MUXBUF0:
                return XO_MUXBUF0;
            case FCSettingType.DRV_PDN1:
                return DRV_PDN1;
            case FCSettingType.ID_EN_VDDB1:
                return ID_EN_VDDB1;
            case FCSettingType.DRV_DIV1:
                return DRV_DIV1;
            case FCSettingType.XO_MUXBUF1:
                return XO_MUXBUF1;
            case FCSettingType.DRV_PDN2:
                return DRV_PDN2;
            case FCSettingType.ID_EN_VDDB2:
                return ID_EN_VDDB2;
            case FCSettingType.DRV_DIV2:
                return DRV_DIV2;
            case FCSettingType.XO_MUXBUF2:
                return XO_MUXBUF2;
            case FCSettingType.DRV_PDN3:
                return DRV_PDN3;
            case FCSettingType.ID_EN_VDDB3:
                return ID_EN_VDDB3;
            case FCSettingType.DRV_DIV3:
                return DRV_DIV3;
            case FCSettingType.XO_MUXBUF3:
                return XO_MUXBUF3;
            case FCSettingType.DRV_VDDID0:
                return DRV_VDDID0;
            case FCSettingType.DRV_VDDID1:
                return DRV_VDDID1;
            case FCSettingType.DRV_VDDID2:
                return DRV_VDDID2;
            case FCSettingType.DRV_VDDID3:
                return DRV_VDDID3;
            case FCSettingType.DRV_TYPE0:
                return DRV_TYPE0;
            case FCSettingType.DRV_INVERT0:
                return DRV_INVERT0;
            case FCSettingType.DRV_SLEW0:
                return DRV_SLEW0;
            case FCSettingType.DRV_TYPE1:
                return DRV_TYPE1;
            case FCSettingType.DRV_INVERT1:
                return DRV_INVERT1;
            case FCSettingType.DRV_SLEW1:
                return DRV_SLEW1;
            case FCSettingType.DRV_TYPE2:
                return DRV_TYPE2;
            case FCSettingType.DRV_INVERT2:
                return DRV_INVERT2;
            case FCSettingType.DRV_SLEW2:
                return DRV_SLEW2;
            case FCSettingType.DRV_TYPE3:
                return DRV_TYPE3;
            case FCSettingType.DRV_INVERT3:
                return DRV_INVERT3;
            case FCSettingType.DRV_SLEW3:
                return DRV_SLEW3;
            case FCSettingType.DRV_TRIM0:
                return DRV_TRIM0;
            case FCSettingType.DRV_TRIM1:
                return DRV_TRIM1;
            case FCSettingType.DRV_TRIM2:
                return DRV_TRIM2;
            case FCSettingType.DRV_TRIM3:
                return DRV_TRIM3;
            case FCSettingType.XO_PDNFBHYST:
                return XO_PDNFBHYST;
            case FCSettingType.XO_PDNREFHYST:
                return XO_PDNREFHYST;
            case FCSettingType.PLL_FCAL:
                return PLL_FCAL;
            case FCSettingType.XO_HYSTCTRLREF:
                return XO_HYSTCTRLREF;
            case FCSettingType.XO_HYSTCTRLFB:
                return XO_HYSTCTRLFB;
            case FCSettingType.SELDCPATHREF:
                return SELDCPATHREF;
            case FCSettingType.SELDCPATHFB:
                return SELDCPATHFB;
            case FCSettingType.PLL_FBCLKEXTSEL:
                return PLL_FBCLKEXTSEL;
            case FCSettingType.PLL_AVARSEL:
                return PLL_AVARSEL;
            case FCSettingType.FCAL_OVRD:
                return FCAL_OVRD;
            case FCSettingType.ID_PIBYPASS0:
                return ID_PIBYPASS0;
            case FCSettingType.ID_PIBYPASS1:
                return ID_PIBYPASS1;
            case FCSettingType.ID_PIBYPASS2:
                return ID_PIBYPASS2;
            case FCSettingType.ID_PIBYPASS3:
                return ID_PIBYPASS3;
            // These are the seven-field Un cases for indices 0 to 3, returning the RES and N
            // names. The FB set that follows has six cases, including FB_FRQSTEPEN.
            case FCSettingType.U0_PHASESTEPCTRL:
                return U0_PHASESTEPCTRL;
            case FCSettingType.U0_SSCMODE:
                return U0_SSCMODE;
            case FCSettingType.U0_FRQSTEPDIS:
                return U0_FRQSTEPDIS;
            case FCSettingType.U0_FRQSTEPCTRL:
                return U0_FRQSTEPCTRL;
            case FCSettingType.U0_INTDIV:
                return U0_INTDIV;
            case FCSettingType.U0_RES:
                return U0_RES;
            case FCSettingType.U0_N:
                return U0_N;
            case FCSettingType.U1_PHASESTEPCTRL:
                return U1_PHASESTEPCTRL;
            case FCSettingType.U1_SSCMODE:
                return U1_SSCMODE;
            case FCSettingType.U1_FRQSTEPDIS:
                return U1_FRQSTEPDIS;
            case FCSettingType.U1_FRQSTEPCTRL:
                return U1_FRQSTEPCTRL;
            case FCSettingType.U1_INTDIV:
                return U1_INTDIV;
            case FCSettingType.U1_RES:
                return U1_RES;
            case FCSettingType.U1_N:
                return U1_N;
            case FCSettingType.U2_PHASESTEPCTRL:
                return U2_PHASESTEPCTRL;
            case FCSettingType.U2_SSCMODE:
                return U2_SSCMODE;
            case FCSettingType.U2_FRQSTEPDIS:
                return U2_FRQSTEPDIS;
            case FCSettingType.U2_FRQSTEPCTRL:
                return U2_FRQSTEPCTRL;
            case FCSettingType.U2_INTDIV:
                return U2_INTDIV;
            case FCSettingType.U2_RES:
                return U2_RES;
            case FCSettingType.U2_N:
                return U2_N;
            case FCSettingType.U3_PHASESTEPCTRL:
                return U3_PHASESTEPCTRL;
            case FCSettingType.U3_SSCMODE:
                return U3_SSCMODE;
            case FCSettingType.U3_FRQSTEPDIS:
                return U3_FRQSTEPDIS;
            case FCSettingType.U3_FRQSTEPCTRL:
                return U3_FRQSTEPCTRL;
            case FCSettingType.U3_INTDIV:
                return U3_INTDIV;
            case FCSettingType.U3_RES:
                return U3_RES;
            case FCSettingType.U3_N:
                return U3_N;
            case FCSettingType.FB_PHASESTEPCTRL:
                return FB_PHASESTEPCTRL;
            case FCSettingType.FB_SSCMODE:
                return FB_SSCMODE;
            case FCSettingType.FB_FRQSTEPDIS:
                return FB_FRQSTEPDIS;
            case FCSettingType.FB_FRQSTEPEN:
                return FB_FRQSTEPEN;
            case FCSettingType.FB_RES:
                return FB_RES;
            case FCSettingType.FB_N:
                return FB_N;
            case FCSettingType.XO_NOTERMR_FB:
                return XO_NOTERMR_FB;
            // These cases keep the interleaved order of the declarations, including the unindexed
            // STD and XO entries that sit between indexed PHASEOFFSET and PHASESTEPSIZE names.
            case FCSettingType.U0_PHASEOFFSET:
                return U0_PHASEOFFSET;
            case FCSettingType.STD_SSCDNSTEPSIZERES:
                return STD_SSCDNSTEPSIZERES;
            case FCSettingType.U0_PHASESTEPSIZE:
                return U0_PHASESTEPSIZE;
            case FCSettingType.DRV_STATE0:
                return DRV_STATE0;
            case FCSettingType.U1_PHASEOFFSET:
                return U1_PHASEOFFSET;
            case FCSettingType.STD_SSCDNSTEPSIZEN:
                return STD_SSCDNSTEPSIZEN;
            case FCSettingType.U1_PHASESTEPSIZE:
                return U1_PHASESTEPSIZE;
            case FCSettingType.DRV_STATE1:
                return DRV_STATE1;
            case FCSettingType.U2_PHASEOFFSET:
                return U2_PHASEOFFSET;
            case FCSettingType.XO_NOTERMR_REF:
                return XO_NOTERMR_REF;
            case FCSettingType.U2_PHASESTEPSIZE:
                return U2_PHASESTEPSIZE;
            case FCSettingType.DRV_STATE2:
                return DRV_STATE2;
            case FCSettingType.U3_PHASEOFFSET:
                return U3_PHASEOFFSET;
            case FCSettingType.U3_PHASESTEPSIZE:
                return U3_PHASESTEPSIZE;
            case FCSettingType.DRV_STATE3:
                return DRV_STATE3;
            case FCSettingType.XO_VP_SEL1P0V:
                return XO_VP_SEL1P0V;
            case FCSettingType.U0_FRQNSTEP:
                return U0_FRQNSTEP;
            case FCSettingType.CRC_BANKX:
                return CRC_BANKX;
            case FCSettingType.U1_FRQNSTEP:
                return U1_FRQNSTEP;
            case FCSettingType.U2_FRQNSTEP:
                return U2_FRQNSTEP;
            case FCSettingType.U3_FRQNSTEP:
                return U3_FRQNSTEP;
            case FCSettingType.SYS_LOL:
                return SYS_LOL;
            case FCSettingType.ID_EN_VDDFBB:
                return ID_EN_VDDFBB;
            case FCSettingType.ID_RESET_SYNC:
                return ID_RESET_SYNC;
            case FCSettingType.CRC_RESULT:
                return CRC_RESULT;
            case FCSettingType.FCAL_RESULT:
                return FCAL_RESULT;
            case FCSettingType.PAD_DEBUGPUE:
                return PAD_DEBUGPUE;
            case FCSettingType.PAD_DEBUGPU:
                return PAD_DEBUGPU;
            case FCSettingType.GENCRC:
                return GENCRC;
            case FCSettingType.TMCRCSTART:
                return TMCRCSTART;
            case FCSettingType.TMCRCLENGTH:
                return TMCRCLENGTH;
            case FCSettingType.SOFT_SM_RESET:
                return SOFT_SM_RESET;
            case FCSettingType.DRV_DIV_RESET:
                return DRV_DIV_RESET;
            case FCSettingType.INTR_HOLD:
                return INTR_HOLD;
            case FCSettingType.PROGSCALE:
                return PROGSCALE;
            // These are the twelve SSC and override cases for each of U0 to U3, in the same field
            // order as the constants.
            case FCSettingType.U0_SSCUPSTEPSIZERES:
                return U0_SSCUPSTEPSIZERES;
            case FCSettingType.U0_SSCUPSTEPSIZEN:
                return U0_SSCUPSTEPSIZEN;
            case FCSettingType.U0_SSCUPSTEPSIZEI:
                return U0_SSCUPSTEPSIZEI;
            case FCSettingType.U0_SSCNSTEP:
                return U0_SSCNSTEP;
            case FCSettingType.U0_SSCDNSTEPSIZERES:
                return U0_SSCDNSTEPSIZERES;
            case FCSettingType.U0_SSCDNSTEPSIZEN:
                return U0_SSCDNSTEPSIZEN;
            case FCSettingType.U0_SSCDNSTEPSIZEI:
                return U0_SSCDNSTEPSIZEI;
            case FCSettingType.U0_SSCNCLOCK:
                return U0_SSCNCLOCK;
            case FCSettingType.U0_PHASEINTERPOVRDVAL:
                return U0_PHASEINTERPOVRDVAL;
            case FCSettingType.U0_INTDIVOVRDVAL:
                return U0_INTDIVOVRDVAL;
            case FCSettingType.U0_PHASEINTERPOVRD:
                return U0_PHASEINTERPOVRD;
            case FCSettingType.U0_INTDIVOVRD:
                return U0_INTDIVOVRD;
            case FCSettingType.U1_SSCUPSTEPSIZERES:
                return U1_SSCUPSTEPSIZERES;
            case FCSettingType.U1_SSCUPSTEPSIZEN:
                return U1_SSCUPSTEPSIZEN;
            case FCSettingType.U1_SSCUPSTEPSIZEI:
                return U1_SSCUPSTEPSIZEI;
            case FCSettingType.U1_SSCNSTEP:
                return U1_SSCNSTEP;
            case FCSettingType.U1_SSCDNSTEPSIZERES:
                return U1_SSCDNSTEPSIZERES;
            case FCSettingType.U1_SSCDNSTEPSIZEN:
                return U1_SSCDNSTEPSIZEN;
            case FCSettingType.U1_SSCDNSTEPSIZEI:
                return U1_SSCDNSTEPSIZEI;
            case FCSettingType.U1_SSCNCLOCK:
                return U1_SSCNCLOCK;
            case FCSettingType.U1_PHASEINTERPOVRDVAL:
                return U1_PHASEINTERPOVRDVAL;
            case FCSettingType.U1_INTDIVOVRDVAL:
                return U1_INTDIVOVRDVAL;
            case FCSettingType.U1_PHASEINTERPOVRD:
                return U1_PHASEINTERPOVRD;
            case FCSettingType.U1_INTDIVOVRD:
                return U1_INTDIVOVRD;
            case FCSettingType.U2_SSCUPSTEPSIZERES:
                return U2_SSCUPSTEPSIZERES;
            case FCSettingType.U2_SSCUPSTEPSIZEN:
                return U2_SSCUPSTEPSIZEN;
            case FCSettingType.U2_SSCUPSTEPSIZEI:
                return U2_SSCUPSTEPSIZEI;
            case FCSettingType.U2_SSCNSTEP:
                return U2_SSCNSTEP;
            case FCSettingType.U2_SSCDNSTEPSIZERES:
                return U2_SSCDNSTEPSIZERES;
            case FCSettingType.U2_SSCDNSTEPSIZEN:
                return U2_SSCDNSTEPSIZEN;
            case FCSettingType.U2_SSCDNSTEPSIZEI:
                return U2_SSCDNSTEPSIZEI;
            case FCSettingType.U2_SSCNCLOCK:
                return U2_SSCNCLOCK;
            case FCSettingType.U2_PHASEINTERPOVRDVAL:
                return U2_PHASEINTERPOVRDVAL;
            case FCSettingType.U2_INTDIVOVRDVAL:
                return U2_INTDIVOVRDVAL;
            case FCSettingType.U2_PHASEINTERPOVRD:
                return U2_PHASEINTERPOVRD;
            case FCSettingType.U2_INTDIVOVRD:
                return U2_INTDIVOVRD;
            case FCSettingType.U3_SSCUPSTEPSIZERES:
                return U3_SSCUPSTEPSIZERES;
            case FCSettingType.U3_SSCUPSTEPSIZEN:
                return U3_SSCUPSTEPSIZEN;
            case FCSettingType.U3_SSCUPSTEPSIZEI:
                return U3_SSCUPSTEPSIZEI;
            case FCSettingType.U3_SSCNSTEP:
                return U3_SSCNSTEP;
            case FCSettingType.U3_SSCDNSTEPSIZERES:
                return U3_SSCDNSTEPSIZERES;
            case FCSettingType.U3_SSCDNSTEPSIZEN:
                return U3_SSCDNSTEPSIZEN;
            case FCSettingType.U3_SSCDNSTEPSIZEI:
                return U3_SSCDNSTEPSIZEI;
            case FCSettingType.U3_SSCNCLOCK:
                return U3_SSCNCLOCK;
            case FCSettingType.U3_PHASEINTERPOVRDVAL:
                return U3_PHASEINTERPOVRDVAL;
            case FCSettingType.U3_INTDIVOVRDVAL:
                return U3_INTDIVOVRDVAL;
            case FCSettingType.U3_PHASEINTERPOVRD:
                return U3_PHASEINTERPOVRD;
            case FCSettingType.U3_INTDIVOVRD:
                return U3_INTDIVOVRD;
            // These are the last explicit cases. Any enum value not named above, including one
            // added to the enum later without a matching case, skips all of them and falls through
            // to default.
            case FCSettingType.U0_SSC_NVM:
                return U0_SSC_NVM;
            case FCSettingType.U1_SSC_NVM:
                return U1_SSC_NVM;
            case FCSettingType.U2_SSC_NVM:
                return U2_SSC_NVM;
            case FCSettingType.U3_SSC_NVM:
                return U3_SSC_NVM;
            case FCSettingType.DIS_REFLOS:
                return DIS_REFLOS;
            case FCSettingType.DIS_FBLOS:
                return DIS_FBLOS;
            // An empty string is returned rather than an exception, so a missing mapping does not
            // fail at this point. Callers must check the length of the result themselves if they
            // need to detect an unmapped value.
            default:
                return "";
        }
    }
}
