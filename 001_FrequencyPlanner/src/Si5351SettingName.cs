/// <summary>
/// Maps each BitField51 enum member to a fixed lowercase string key. There is one public string
/// constant per member, and its text repeats its own identifier, plus a static GetSetting lookup
/// that returns the constant for a given member. The class holds no instance state: every member is
/// either a compile-time constant or static. Callers can use the names directly or route an enum
/// value through GetSetting and get the same string. The constants and the switch cases are
/// declared in the same order, one case per constant, and any value without a case comes back as an
/// empty string rather than an exception.
/// </summary>
public class Si5351SettingName
{
    /// <summary>
    /// Each constant below holds a string equal to its own identifier, so code may use either the
    /// constant or a literal of the same text and get the same key; the only constant whose value
    /// is spelled differently from its identifier is REG_STORE_NVM_TO_FLASH at the end. Because
    /// these are const, C# copies the text into every compiled caller, so changing a value means
    /// rebuilding any assembly that reads it, not just this one.
    /// </summary>
    public const string revid = "revid";
    /// <summary>
    /// Six names, eccerror through sysincal, follow revid; the _h and _mask runs below each begin
    /// with smbto before repeating these six, so those runs hold seven names each and cannot be
    /// lined up with this run by position.
    /// </summary>
    public const string eccerror = "eccerror";
    public const string xo_reflos = "xo_reflos";
    public const string cmos_reflos = "cmos_reflos";
    public const string lola = "lola";
    public const string lolb = "lolb";
    public const string sysincal = "sysincal";
    /// <summary>
    /// The _h run holds smbto_h plus the six base names above with _h appended, each value spelled
    /// exactly as its identifier.
    /// </summary>
    public const string smbto_h = "smbto_h";
    public const string eccerror_h = "eccerror_h";
    public const string xo_reflos_h = "xo_reflos_h";
    public const string cmos_reflos_h = "cmos_reflos_h";
    public const string lola_h = "lola_h";
    public const string lolb_h = "lolb_h";
    public const string sysincal_h = "sysincal_h";
    /// <summary>
    /// The _mask run mirrors the _h run name for name, smbto included, so swapping the _h suffix
    /// for _mask on any key from the previous run gives a key that also has a constant here.
    /// </summary>
    public const string smbto_mask = "smbto_mask";
    public const string eccerror_mask = "eccerror_mask";
    public const string xo_reflos_mask = "xo_reflos_mask";
    public const string cmos_reflos_mask = "cmos_reflos_mask";
    public const string lola_mask = "lola_mask";
    public const string lolb_mask = "lolb_mask";
    public const string sysincal_mask = "sysincal_mask";
    /// <summary>
    /// From oeb_ctrl through auto_inselb the names are either single or come in pairs that differ
    /// only in their final letter, for example stopclk_lola and stopclk_lolb, or auto_insela and
    /// auto_inselb.
    /// </summary>
    public const string oeb_ctrl = "oeb_ctrl";
    public const string stopclk_lola = "stopclk_lola";
    public const string stopclk_lolb = "stopclk_lolb";
    public const string pfdhold_losa = "pfdhold_losa";
    public const string pfdhold_losb = "pfdhold_losb";
    public const string dis_reset_lola = "dis_reset_lola";
    public const string dis_reset_lolb = "dis_reset_lolb";
    public const string auto_insela = "auto_insela";
    public const string auto_inselb = "auto_inselb";
    /// <summary>
    /// c0_mux to c4_mux cover the numbers 0 through 4 only; a key built the same way from 5 or
    /// higher has no constant in this class.
    /// </summary>
    public const string c0_mux = "c0_mux";
    public const string c1_mux = "c1_mux";
    public const string c2_mux = "c2_mux";
    public const string c3_mux = "c3_mux";
    public const string c4_mux = "c4_mux";
    public const string i2c_addr_ctrl = "i2c_addr_ctrl";
    /// <summary>
    /// xa_mux and drv1_mux sit outside the numbered c*_mux run; drv1_mux is a separate name from
    /// the drv1_ keys in the channel runs further down, which use other suffixes.
    /// </summary>
    public const string xa_mux = "xa_mux";
    public const string drv1_mux = "drv1_mux";
    /// <summary>
    /// pin_oe0_mask to pin_oe2_mask cover 0 through 2, while the frqsel, rst and insel names that
    /// follow come in pairs numbered 0 and 1 only.
    /// </summary>
    public const string pin_oe0_mask = "pin_oe0_mask";
    public const string pin_oe1_mask = "pin_oe1_mask";
    public const string pin_oe2_mask = "pin_oe2_mask";
    public const string frqsel0_ctrl = "frqsel0_ctrl";
    public const string frqsel1_ctrl = "frqsel1_ctrl";
    public const string rst0_ctrl = "rst0_ctrl";
    public const string rst1_ctrl = "rst1_ctrl";
    public const string insel0_ctrl = "insel0_ctrl";
    public const string insel1_ctrl = "insel1_ctrl";
    /// <summary>
    /// Three pll pairs whose two strings differ only in the a or b right after pll, declared a
    /// before b each time.
    /// </summary>
    public const string plla_pfd_hold = "plla_pfd_hold";
    public const string pllb_pfd_hold = "pllb_pfd_hold";
    public const string plla_xoselb = "plla_xoselb";
    public const string pllb_xoselb = "pllb_xoselb";
    public const string plla_inselb = "plla_inselb";
    public const string pllb_inselb = "pllb_inselb";
    public const string fdiv_ratio = "fdiv_ratio";
    /// <summary>
    /// Channels 0 through 5 each get six names in the fixed order drvN_icmos, drvN_clksel,
    /// drvN_invert, idN_insel, idN_pibyp, chN_pdn; for N = 2 that gives drv2_icmos, drv2_clksel,
    /// drv2_invert, id2_insel, id2_pibyp, ch2_pdn, and GetSetting lists its cases in the same
    /// six-step rhythm.
    /// </summary>
    public const string drv0_icmos = "drv0_icmos";
    public const string drv0_clksel = "drv0_clksel";
    public const string drv0_invert = "drv0_invert";
    public const string id0_insel = "id0_insel";
    public const string id0_pibyp = "id0_pibyp";
    public const string ch0_pdn = "ch0_pdn";
    public const string drv1_icmos = "drv1_icmos";
    public const string drv1_clksel = "drv1_clksel";
    public const string drv1_invert = "drv1_invert";
    public const string id1_insel = "id1_insel";
    public const string id1_pibyp = "id1_pibyp";
    public const string ch1_pdn = "ch1_pdn";
    public const string drv2_icmos = "drv2_icmos";
    public const string drv2_clksel = "drv2_clksel";
    public const string drv2_invert = "drv2_invert";
    public const string id2_insel = "id2_insel";
    public const string id2_pibyp = "id2_pibyp";
    public const string ch2_pdn = "ch2_pdn";
    public const string drv3_icmos = "drv3_icmos";
    public const string drv3_clksel = "drv3_clksel";
    public const string drv3_invert = "drv3_invert";
    public const string id3_insel = "id3_insel";
    public const string id3_pibyp = "id3_pibyp";
    public const string ch3_pdn = "ch3_pdn";
    public const string drv4_icmos = "drv4_icmos";
    public const string drv4_clksel = "drv4_clksel";
    public const string drv4_invert = "drv4_invert";
    public const string id4_insel = "id4_insel";
    public const string id4_pibyp = "id4_pibyp";
    public const string ch4_pdn = "ch4_pdn";
    public const string drv5_icmos = "drv5_icmos";
    public const string drv5_clksel = "drv5_clksel";
    public const string drv5_invert = "drv5_invert";
    public const string id5_insel = "id5_insel";
    public const string id5_pibyp = "id5_pibyp";
    public const string ch5_pdn = "ch5_pdn";
    /// <summary>
    /// Channel 6 keeps the six-name shape, but its fifth name is idfba_pibyp rather than id6_pibyp,
    /// and channel 7 below uses idfbb_pibyp; substituting 6 or 7 into the pattern id{N}_pibyp
    /// therefore gives a string that matches no constant here.
    /// </summary>
    public const string drv6_icmos = "drv6_icmos";
    public const string drv6_clksel = "drv6_clksel";
    public const string drv6_invert = "drv6_invert";
    public const string id6_insel = "id6_insel";
    public const string idfba_pibyp = "idfba_pibyp";
    public const string ch6_pdn = "ch6_pdn";
    public const string drv7_icmos = "drv7_icmos";
    public const string drv7_clksel = "drv7_clksel";
    public const string drv7_invert = "drv7_invert";
    public const string id7_insel = "id7_insel";
    public const string idfbb_pibyp = "idfbb_pibyp";
    public const string ch7_pdn = "ch7_pdn";
    /// <summary>
    /// drv0_state to drv7_state run over all eight channel numbers, unlike the numbered divider
    /// runs below, which stop at 5.
    /// </summary>
    public const string drv0_state = "drv0_state";
    public const string drv1_state = "drv1_state";
    public const string drv2_state = "drv2_state";
    public const string drv3_state = "drv3_state";
    public const string drv4_state = "drv4_state";
    public const string drv5_state = "drv5_state";
    public const string drv6_state = "drv6_state";
    public const string drv7_state = "drv7_state";
    /// <summary>
    /// fba_ and fbb_ each carry five names in the order _n, _int_ovrd, _pi_ovrd, _int, _r; the
    /// numbered id runs that follow insert _div between _pi_ovrd and _int, giving six.
    /// </summary>
    public const string fba_n = "fba_n";
    public const string fba_int_ovrd = "fba_int_ovrd";
    public const string fba_pi_ovrd = "fba_pi_ovrd";
    public const string fba_int = "fba_int";
    public const string fba_r = "fba_r";
    public const string fbb_n = "fbb_n";
    public const string fbb_int_ovrd = "fbb_int_ovrd";
    public const string fbb_pi_ovrd = "fbb_pi_ovrd";
    public const string fbb_int = "fbb_int";
    public const string fbb_r = "fbb_r";
    /// <summary>
    /// For each N from 0 to 5 the names are idN_n, idN_int_ovrd, idN_pi_ovrd, idN_div, idN_int,
    /// idN_r; with N = 4 the keys are id4_n, id4_int_ovrd, id4_pi_ovrd, id4_div, id4_int and id4_r.
    /// </summary>
    public const string id0_n = "id0_n";
    public const string id0_int_ovrd = "id0_int_ovrd";
    public const string id0_pi_ovrd = "id0_pi_ovrd";
    public const string id0_div = "id0_div";
    public const string id0_int = "id0_int";
    public const string id0_r = "id0_r";
    public const string id1_n = "id1_n";
    public const string id1_int_ovrd = "id1_int_ovrd";
    public const string id1_pi_ovrd = "id1_pi_ovrd";
    public const string id1_div = "id1_div";
    public const string id1_int = "id1_int";
    public const string id1_r = "id1_r";
    public const string id2_n = "id2_n";
    public const string id2_int_ovrd = "id2_int_ovrd";
    public const string id2_pi_ovrd = "id2_pi_ovrd";
    public const string id2_div = "id2_div";
    public const string id2_int = "id2_int";
    public const string id2_r = "id2_r";
    public const string id3_n = "id3_n";
    public const string id3_int_ovrd = "id3_int_ovrd";
    public const string id3_pi_ovrd = "id3_pi_ovrd";
    public const string id3_div = "id3_div";
    public const string id3_int = "id3_int";
    public const string id3_r = "id3_r";
    public const string id4_n = "id4_n";
    public const string id4_int_ovrd = "id4_int_ovrd";
    public const string id4_pi_ovrd = "id4_pi_ovrd";
    public const string id4_div = "id4_div";
    public const string id4_int = "id4_int";
    public const string id4_r = "id4_r";
    public const string id5_n = "id5_n";
    public const string id5_int_ovrd = "id5_int_ovrd";
    public const string id5_pi_ovrd = "id5_pi_ovrd";
    public const string id5_div = "id5_div";
    public const string id5_int = "id5_int";
    public const string id5_r = "id5_r";
    /// <summary>
    /// The numbers 6 and 7 do not get the six-name run: they have only _msdiv and _div names,
    /// declared interleaved with ms0_dis_vdd and ms1_dis_vdd as id6_msdiv, id7_msdiv, id6_div,
    /// ms0_dis_vdd, id7_div, ms1_dis_vdd, and GetSetting repeats that exact order.
    /// </summary>
    public const string id6_msdiv = "id6_msdiv";
    public const string id7_msdiv = "id7_msdiv";
    public const string id6_div = "id6_div";
    public const string ms0_dis_vdd = "ms0_dis_vdd";
    public const string id7_div = "id7_div";
    public const string ms1_dis_vdd = "ms1_dis_vdd";
    /// <summary>
    /// The b-suffixed runs id0b through id5b have three names each, _n, _int and _r, with no
    /// _int_ovrd, _pi_ovrd or _div name.
    /// </summary>
    public const string id0b_n = "id0b_n";
    public const string id0b_int = "id0b_int";
    public const string id0b_r = "id0b_r";
    public const string id1b_n = "id1b_n";
    public const string id1b_int = "id1b_int";
    public const string id1b_r = "id1b_r";
    public const string id2b_n = "id2b_n";
    public const string id2b_int = "id2b_int";
    public const string id2b_r = "id2b_r";
    public const string id3b_n = "id3b_n";
    public const string id3b_int = "id3b_int";
    public const string id3b_r = "id3b_r";
    public const string id4b_n = "id4b_n";
    public const string id4b_int = "id4b_int";
    public const string id4b_r = "id4b_r";
    public const string id5b_n = "id5b_n";
    public const string id5b_int = "id5b_int";
    public const string id5b_r = "id5b_r";
    /// <summary>
    /// fba2_ has the same three-name shape as the b-suffixed runs, while for fbb2 only fbb2_r is
    /// declared, a few lines further down.
    /// </summary>
    public const string fba2_n = "fba2_n";
    public const string fba2_int = "fba2_int";
    public const string fba2_r = "fba2_r";
    /// <summary>
    /// ssc_en and ssc_mode are interleaved with the fba_ssc step names rather than grouped. The
    /// order has no effect on lookups, since each case in GetSetting names its member explicitly;
    /// it only keeps this list and the case list aligned for reading.
    /// </summary>
    public const string ssc_en = "ssc_en";
    public const string fba_sscupstepsizeres = "fba_sscupstepsizeres";
    public const string ssc_mode = "ssc_mode";
    public const string fba_sscupstepsizen = "fba_sscupstepsizen";
    public const string fba_sscupstepsizei = "fba_sscupstepsizei";
    public const string fba_sscnstep = "fba_sscnstep";
    public const string fba_sscdnstepsizeres = "fba_sscdnstepsizeres";
    public const string fba_sscdnstepsizen = "fba_sscdnstepsizen";
    public const string fba_sscdnstepsizei = "fba_sscdnstepsizei";
    public const string fba_sscnclock = "fba_sscnclock";
    public const string fbb2_r = "fbb2_r";
    public const string cadc_dither = "cadc_dither";
    /// <summary>
    /// u0_offset to u5_offset cover 0 through 5 and are followed by fba_offset and fbb_offset,
    /// giving eight offset names in all.
    /// </summary>
    public const string u0_offset = "u0_offset";
    public const string u1_offset = "u1_offset";
    public const string u2_offset = "u2_offset";
    public const string u3_offset = "u3_offset";
    public const string u4_offset = "u4_offset";
    public const string u5_offset = "u5_offset";
    public const string fba_offset = "fba_offset";
    public const string fbb_offset = "fbb_offset";
    /// <summary>
    /// The a/b order in this block is not uniform: id_resetb is declared before id_reseta, while
    /// vcoa_reset and softa_reset come before vcob_reset and softb_reset.
    /// </summary>
    public const string drv_pdn = "drv_pdn";
    public const string drv_rst = "drv_rst";
    public const string drv_div_rst = "drv_div_rst";
    public const string id_reset_en = "id_reset_en";
    public const string id_resetb = "id_resetb";
    public const string id_reseta = "id_reseta";
    public const string fba_reset_en = "fba_reset_en";
    public const string fbb_reset_en = "fbb_reset_en";
    public const string vcoa_reset = "vcoa_reset";
    public const string softa_reset = "softa_reset";
    public const string vcob_reset = "vcob_reset";
    public const string softb_reset = "softb_reset";
    /// <summary>
    /// cadc_ names are spread over several blocks in this class rather than kept together; since
    /// every value repeats its identifier, searching for the cadc_ prefix finds all of them.
    /// </summary>
    public const string cadc_in_trim = "cadc_in_trim";
    public const string cadc_freq_sel = "cadc_freq_sel";
    public const string cadc_dis_cadc = "cadc_dis_cadc";
    public const string cadc_reftrim = "cadc_reftrim";
    public const string cadc_dis_ldo = "cadc_dis_ldo";
    public const string cadc_ldo_trim = "cadc_ldo_trim";
    public const string xo_vp_sel = "xo_vp_sel";
    public const string dreg_vp_sel = "dreg_vp_sel";
    public const string pllab_vsel = "pllab_vsel";
    public const string id_vddsel = "id_vddsel";
    public const string pllab_kv2i = "pllab_kv2i";
    public const string fdiv_seldcpath = "fdiv_seldcpath";
    public const string por_bgtrim = "por_bgtrim";
    public const string por_itrim = "por_itrim";
    public const string plla_cl = "plla_cl";
    public const string pllb_cl = "pllb_cl";
    public const string xo_cl = "xo_cl";
    /// <summary>
    /// The a and b names here alternate by pair: id_picala and id_slewcala come first, then
    /// id_picalb and id_slewcalb.
    /// </summary>
    public const string id_picala = "id_picala";
    public const string id_slewcala = "id_slewcala";
    public const string id_picalb = "id_picalb";
    public const string id_slewcalb = "id_slewcalb";
    public const string delay_cnt = "delay_cnt";
    public const string read_bias = "read_bias";
    /// <summary>
    /// Four _shutdown names in the order ssc, cadc, plla, pllb.
    /// </summary>
    public const string ssc_shutdown = "ssc_shutdown";
    public const string cadc_shutdown = "cadc_shutdown";
    public const string plla_shutdown = "plla_shutdown";
    public const string pllb_shutdown = "pllb_shutdown";
    public const string drv_fanout_en = "drv_fanout_en";
    public const string drv_trim = "drv_trim";
    public const string xo_xotodrv = "xo_xotodrv";
    public const string fdiv_fanout_en = "fdiv_fanout_en";
    public const string id_dis_vdd = "id_dis_vdd";
    public const string cadc_dig_trim_gain = "cadc_dig_trim_gain";
    public const string cadc_rand_dis = "cadc_rand_dis";
    public const string cadc_vcm_lo = "cadc_vcm_lo";
    public const string cadc_dig_trim_ofs = "cadc_dig_trim_ofs";
    public const string cadc_pin_mode = "cadc_pin_mode";
    /// <summary>
    /// fixregsaN and fixregsdN alternate for N from 0 to 6, giving seven a/d pairs; the pairing is
    /// by number, so fixregsa3 is followed directly by fixregsd3 and not by fixregsa4.
    /// </summary>
    public const string fixregsa0 = "fixregsa0";
    public const string fixregsd0 = "fixregsd0";
    public const string fixregsa1 = "fixregsa1";
    public const string fixregsd1 = "fixregsd1";
    public const string fixregsa2 = "fixregsa2";
    public const string fixregsd2 = "fixregsd2";
    public const string fixregsa3 = "fixregsa3";
    public const string fixregsd3 = "fixregsd3";
    public const string fixregsa4 = "fixregsa4";
    public const string fixregsd4 = "fixregsd4";
    public const string fixregsa5 = "fixregsa5";
    public const string fixregsd5 = "fixregsd5";
    public const string fixregsa6 = "fixregsa6";
    public const string fixregsd6 = "fixregsd6";
    /// <summary>
    /// ecc_code and ecc_en are separated by pllab_vsel_pfd, and other ecc_ names appear again near
    /// the end of the list.
    /// </summary>
    public const string ecc_code = "ecc_code";
    public const string pllab_vsel_pfd = "pllab_vsel_pfd";
    public const string ecc_en = "ecc_en";
    public const string fixregs_en = "fixregs_en";
    public const string plla_tsten = "plla_tsten";
    public const string plla_clamp_dis = "plla_clamp_dis";
    public const string pllb_tsten = "pllb_tsten";
    public const string pllb_clamp_dis = "pllb_clamp_dis";
    public const string xo_amp_config = "xo_amp_config";
    public const string xo_ext_sel = "xo_ext_sel";
    public const string xo_dis_xobuf = "xo_dis_xobuf";
    public const string xo_tmdcaddr = "xo_tmdcaddr";
    public const string xo_reg_pdn = "xo_reg_pdn";
    public const string xo_xtalrst = "xo_xtalrst";
    public const string id_tm_dcsel = "id_tm_dcsel";
    public const string fdiv_sense_reg = "fdiv_sense_reg";
    public const string fdiv_pdn_ldo = "fdiv_pdn_ldo";
    public const string fdiv_rst = "fdiv_rst";
    /// <summary>
    /// Seven cadc_sns_ names, then the cadc_ calibration names that run down to cadc_int_cal.
    /// </summary>
    public const string cadc_sns_onebit = "cadc_sns_onebit";
    public const string cadc_sns_vbe = "cadc_sns_vbe";
    public const string cadc_sns_vc = "cadc_sns_vc";
    public const string cadc_sns_vr = "cadc_sns_vr";
    public const string cadc_sns_vp = "cadc_sns_vp";
    public const string cadc_sns_vcm6 = "cadc_sns_vcm6";
    public const string cadc_sns_vcm8 = "cadc_sns_vcm8";
    public const string cadc_en_ifbcomp = "cadc_en_ifbcomp";
    public const string cadc_cal_nochop = "cadc_cal_nochop";
    public const string cadc_digcal_en = "cadc_digcal_en";
    public const string cadc_cal_iin = "cadc_cal_iin";
    public const string cadc_cal_p9 = "cadc_cal_p9";
    public const string cadc_cal_p5 = "cadc_cal_p5";
    public const string cadc_cal_p1 = "cadc_cal_p1";
    public const string cadc_int_cal = "cadc_int_cal";
    public const string read_i = "read_i";
    public const string nvm_dload = "nvm_dload";
    public const string rbdis = "rbdis";
    public const string blow_nvm_fuse = "blow_nvm_fuse";
    public const string nvm_dct_ena = "nvm_dct_ena";
    public const string nvm_addr = "nvm_addr";
    public const string ringo_fc = "ringo_fc";
    public const string ringo_bp = "ringo_bp";
    public const string dreg_sense_vp = "dreg_sense_vp";
    public const string por_test_sel = "por_test_sel";
    public const string por_en_vphref = "por_en_vphref";
    public const string por_frc_rst = "por_frc_rst";
    public const string por_test_en = "por_test_en";
    /// <summary>
    /// drv0_test to drv7_test span all eight channel numbers, matching the drvN_state run.
    /// </summary>
    public const string drv0_test = "drv0_test";
    public const string drv1_test = "drv1_test";
    public const string drv2_test = "drv2_test";
    public const string drv3_test = "drv3_test";
    public const string drv4_test = "drv4_test";
    public const string drv5_test = "drv5_test";
    public const string drv6_test = "drv6_test";
    public const string drv7_test = "drv7_test";
    public const string i2c_pad_tf = "i2c_pad_tf";
    public const string sda_hold_time = "sda_hold_time";
    public const string fdiv_enhyst = "fdiv_enhyst";
    public const string dctestmode_enlv = "dctestmode_enlv";
    public const string dctestmode_enhv = "dctestmode_enhv";
    /// <summary>
    /// reg_genecc, reg_checkecc and reg_fixregs are lowercase in both identifier and value, unlike
    /// REG_STORE_NVM_TO_FLASH at the end.
    /// </summary>
    public const string reg_genecc = "reg_genecc";
    public const string reg_checkecc = "reg_checkecc";
    public const string reg_fixregs = "reg_fixregs";
    public const string debug_code = "debug_code";
    public const string scantestmode = "scantestmode";
    public const string soft_dig_reset = "soft_dig_reset";
    public const string i2c_filtbypass = "i2c_filtbypass";
    public const string tmdig = "tmdig";
    /// <summary>
    /// vco_cnt_latch0 to vco_cnt_latch2 are three numbered names, 0 through 2.
    /// </summary>
    public const string vco_cnt_latch0 = "vco_cnt_latch0";
    public const string vco_cnt_latch1 = "vco_cnt_latch1";
    public const string vco_cnt_latch2 = "vco_cnt_latch2";
    public const string fsel_reg = "fsel_reg";
    /// <summary>
    /// ecc_syndrome1 is declared before ecc_syndrome0, with ecc_err_bit_loc between them, and
    /// GetSetting keeps the same order.
    /// </summary>
    public const string ecc_syndrome1 = "ecc_syndrome1";
    public const string ecc_err_bit_loc = "ecc_err_bit_loc";
    public const string ecc_syndrome0 = "ecc_syndrome0";
    /// <summary>
    /// int_id0 to int_id3 cover four numbers and are followed by ecc_err_location.
    /// </summary>
    public const string int_id0 = "int_id0";
    public const string int_id1 = "int_id1";
    public const string int_id2 = "int_id2";
    public const string int_id3 = "int_id3";
    public const string ecc_err_location = "ecc_err_location";
    /// <summary>
    /// This is the only constant whose identifier and value differ in case: the identifier is
    /// uppercase, while the string is reg_store_nvm_to_flash.
    /// nameof(Si5351SettingName.REG_STORE_NVM_TO_FLASH) yields the uppercase text, so it will not
    /// equal this value under an ordinal compare, while for every other constant here nameof and
    /// the value agree.
    /// </summary>
    public const string REG_STORE_NVM_TO_FLASH = "reg_store_nvm_to_flash";

    /// <summary>
    /// Returns the constant that shares its name with the given BitField51 member, so
    /// GetSetting(BitField51.lola) yields "lola" and GetSetting(BitField51.REG_STORE_NVM_TO_FLASH)
    /// yields "reg_store_nvm_to_flash". It never throws and never returns null. A value with no
    /// case here, such as an integer cast to BitField51 that matches no label, falls to the default
    /// and returns an empty string, so the caller must check for that result itself.
    /// </summary>
    public static string GetSetting(BitField51 type)
    {
        BitField51 field = type;
        // The cases run in the same order as the constant declarations above, one case per
        // constant. The order matters only for reading, since each label names its member and C#
        // rejects duplicate labels at compile time. A new BitField51 member needs both a constant
        // and a case here, or it falls through to the empty default.
        switch (field)
        {
            // Each case returns the constant rather than repeating a literal, so a changed
            // constant value is picked up here automatically.
            case BitField51.revid: return Si5351SettingName.revid;
            case BitField51.eccerror: return Si5351SettingName.eccerror;
            case BitField51.xo_reflos: return Si5351SettingName.xo_reflos;
            case BitField51.cmos_reflos: return Si5351SettingName.cmos_reflos;
            case BitField51.lola: return Si5351SettingName.lola;
            case BitField51.lolb: return Si5351SettingName.lolb;
            case BitField51.sysincal: return Si5351SettingName.sysincal;
            case BitField51.smbto_h: return Si5351SettingName.smbto_h;
            case BitField51.eccerror_h: return Si5351SettingName.eccerror_h;
            case BitField51.xo_reflos_h: return Si5351SettingName.xo_reflos_h;
            case BitField51.cmos_reflos_h: return Si5351SettingName.cmos_reflos_h;
            case BitField51.lola_h: return Si5351SettingName.lola_h;
            case BitField51.lolb_h: return Si5351SettingName.lolb_h;
            case BitField51.sysincal_h: return Si5351SettingName.sysincal_h;
            case BitField51.smbto_mask: return Si5351SettingName.smbto_mask;
            case BitField51.eccerror_mask: return Si5351SettingName.eccerror_mask;
            case BitField51.xo_reflos_mask: return Si5351SettingName.xo_reflos_mask;
            case BitField51.cmos_reflos_mask: return Si5351SettingName.cmos_reflos_mask;
            case BitField51.lola_mask: return Si5351SettingName.lola_mask;
            case BitField51.lolb_mask: return Si5351SettingName.lolb_mask;
            case BitField51.sysincal_mask: return Si5351SettingName.sysincal_mask;
            case BitField51.oeb_ctrl: return Si5351SettingName.oeb_ctrl;
            case BitField51.stopclk_lola: return Si5351SettingName.stopclk_lola;
            case BitField51.stopclk_lolb: return Si5351SettingName.stopclk_lolb;
            case BitField51.pfdhold_losa: return Si5351SettingName.pfdhold_losa;
            case BitField51.pfdhold_losb: return Si5351SettingName.pfdhold_losb;
            case BitField51.dis_reset_lola: return Si5351SettingName.dis_reset_lola;
            case BitField51.dis_reset_lolb: return Si5351SettingName.dis_reset_lolb;
            case BitField51.auto_insela: return Si5351SettingName.auto_insela;
            case BitField51.auto_inselb: return Si5351SettingName.auto_inselb;
            case BitField51.c0_mux: return Si5351SettingName.c0_mux;
            case BitField51.c1_mux: return Si5351SettingName.c1_mux;
            case BitField51.c2_mux: return Si5351SettingName.c2_mux;
            case BitField51.c3_mux: return Si5351SettingName.c3_mux;
            case BitField51.c4_mux: return Si5351SettingName.c4_mux;
            case BitField51.i2c_addr_ctrl: return Si5351SettingName.i2c_addr_ctrl;
            case BitField51.xa_mux: return Si5351SettingName.xa_mux;
            case BitField51.drv1_mux: return Si5351SettingName.drv1_mux;
            case BitField51.pin_oe0_mask: return Si5351SettingName.pin_oe0_mask;
            case BitField51.pin_oe1_mask: return Si5351SettingName.pin_oe1_mask;
            case BitField51.pin_oe2_mask: return Si5351SettingName.pin_oe2_mask;
            case BitField51.frqsel0_ctrl: return Si5351SettingName.frqsel0_ctrl;
            case BitField51.frqsel1_ctrl: return Si5351SettingName.frqsel1_ctrl;
            case BitField51.rst0_ctrl: return Si5351SettingName.rst0_ctrl;
            case BitField51.rst1_ctrl: return Si5351SettingName.rst1_ctrl;
            case BitField51.insel0_ctrl: return Si5351SettingName.insel0_ctrl;
            case BitField51.insel1_ctrl: return Si5351SettingName.insel1_ctrl;
            case BitField51.plla_pfd_hold: return Si5351SettingName.plla_pfd_hold;
            case BitField51.pllb_pfd_hold: return Si5351SettingName.pllb_pfd_hold;
            case BitField51.plla_xoselb: return Si5351SettingName.plla_xoselb;
            case BitField51.pllb_xoselb: return Si5351SettingName.pllb_xoselb;
            case BitField51.plla_inselb: return Si5351SettingName.plla_inselb;
            case BitField51.pllb_inselb: return Si5351SettingName.pllb_inselb;
            case BitField51.fdiv_ratio: return Si5351SettingName.fdiv_ratio;
            // The per-channel cases repeat the six-name pattern for channels 0 to 5; the cases for
            // channels 6 and 7 below return idfba_pibyp and idfbb_pibyp as their fifth name.
            case BitField51.drv0_icmos: return Si5351SettingName.drv0_icmos;
            case BitField51.drv0_clksel: return Si5351SettingName.drv0_clksel;
            case BitField51.drv0_invert: return Si5351SettingName.drv0_invert;
            case BitField51.id0_insel: return Si5351SettingName.id0_insel;
            case BitField51.id0_pibyp: return Si5351SettingName.id0_pibyp;
            case BitField51.ch0_pdn: return Si5351SettingName.ch0_pdn;
            case BitField51.drv1_icmos: return Si5351SettingName.drv1_icmos;
            case BitField51.drv1_clksel: return Si5351SettingName.drv1_clksel;
            case BitField51.drv1_invert: return Si5351SettingName.drv1_invert;
            case BitField51.id1_insel: return Si5351SettingName.id1_insel;
            case BitField51.id1_pibyp: return Si5351SettingName.id1_pibyp;
            case BitField51.ch1_pdn: return Si5351SettingName.ch1_pdn;
            case BitField51.drv2_icmos: return Si5351SettingName.drv2_icmos;
            case BitField51.drv2_clksel: return Si5351SettingName.drv2_clksel;
            case BitField51.drv2_invert: return Si5351SettingName.drv2_invert;
            case BitField51.id2_insel: return Si5351SettingName.id2_insel;
            case BitField51.id2_pibyp: return Si5351SettingName.id2_pibyp;
            case BitField51.ch2_pdn: return Si5351SettingName.ch2_pdn;
            case BitField51.drv3_icmos: return Si5351SettingName.drv3_icmos;
            case BitField51.drv3_clksel: return Si5351SettingName.drv3_clksel;
            case BitField51.drv3_invert: return Si5351SettingName.drv3_invert;
            case BitField51.id3_insel: return Si5351SettingName.id3_insel;
            case BitField51.id3_pibyp: return Si5351SettingName.id3_pibyp;
            case BitField51.ch3_pdn: return Si5351SettingName.ch3_pdn;
            case BitField51.drv4_icmos: return Si5351SettingName.drv4_icmos;
            case BitField51.drv4_clksel: return Si5351SettingName.drv4_clksel;
            case BitField51.drv4_invert: return Si5351SettingName.drv4_invert;
            case BitField51.id4_insel: return Si5351SettingName.id4_insel;
            case BitField51.id4_pibyp: return Si5351SettingName.id4_pibyp;
            case BitField51.ch4_pdn: return Si5351SettingName.ch4_pdn;
            case BitField51.drv5_icmos: return Si5351SettingName.drv5_icmos;
            case BitField51.drv5_clksel: return Si5351SettingName.drv5_clksel;
            case BitField51.drv5_invert: return Si5351SettingName.drv5_invert;
            case BitField51.id5_insel: return Si5351SettingName.id5_insel;
            case BitField51.id5_pibyp: return Si5351SettingName.id5_pibyp;
            case BitField51.ch5_pdn: return Si5351SettingName.ch5_pdn;
            case BitField51.drv6_icmos: return Si5351SettingName.drv6_icmos;
            case BitField51.drv6_clksel: return Si5351SettingName.drv6_clksel;
            case BitField51.drv6_invert: return Si5351SettingName.drv6_invert;
            case BitField51.id6_insel: return Si5351SettingName.id6_insel;
            case BitField51.idfba_pibyp: return Si5351SettingName.idfba_pibyp;
            case BitField51.ch6_pdn: return Si5351SettingName.ch6_pdn;
            case BitField51.drv7_icmos: return Si5351SettingName.drv7_icmos;
            case BitField51.drv7_clksel: return Si5351SettingName.drv7_clksel;
            case BitField51.drv7_invert: return Si5351SettingName.drv7_invert;
            case BitField51.id7_insel: return Si5351SettingName.id7_insel;
            case BitField51.idfbb_pibyp: return Si5351SettingName.idfbb_pibyp;
            case BitField51.ch7_pdn: return Si5351SettingName.ch7_pdn;
            case BitField51.drv0_state: return Si5351SettingName.drv0_state;
            case BitField51.drv1_state: return Si5351SettingName.drv1_state;
            case BitField51.drv2_state: return Si5351SettingName.drv2_state;
            case BitField51.drv3_state: return Si5351SettingName.drv3_state;
            case BitField51.drv4_state: return Si5351SettingName.drv4_state;
            case BitField51.drv5_state: return Si5351SettingName.drv5_state;
            case BitField51.drv6_state: return Si5351SettingName.drv6_state;
            case BitField51.drv7_state: return Si5351SettingName.drv7_state;
            case BitField51.fba_n: return Si5351SettingName.fba_n;
            case BitField51.fba_int_ovrd: return Si5351SettingName.fba_int_ovrd;
            case BitField51.fba_pi_ovrd: return Si5351SettingName.fba_pi_ovrd;
            case BitField51.fba_int: return Si5351SettingName.fba_int;
            case BitField51.fba_r: return Si5351SettingName.fba_r;
            case BitField51.fbb_n: return Si5351SettingName.fbb_n;
            case BitField51.fbb_int_ovrd: return Si5351SettingName.fbb_int_ovrd;
            case BitField51.fbb_pi_ovrd: return Si5351SettingName.fbb_pi_ovrd;
            case BitField51.fbb_int: return Si5351SettingName.fbb_int;
            case BitField51.fbb_r: return Si5351SettingName.fbb_r;
            // The divider cases follow the id0 to id5 six-name runs; 6 and 7 follow at the
            // interleaved _msdiv and _div cases.
            case BitField51.id0_n: return Si5351SettingName.id0_n;
            case BitField51.id0_int_ovrd: return Si5351SettingName.id0_int_ovrd;
            case BitField51.id0_pi_ovrd: return Si5351SettingName.id0_pi_ovrd;
            case BitField51.id0_div: return Si5351SettingName.id0_div;
            case BitField51.id0_int: return Si5351SettingName.id0_int;
            case BitField51.id0_r: return Si5351SettingName.id0_r;
            case BitField51.id1_n: return Si5351SettingName.id1_n;
            case BitField51.id1_int_ovrd: return Si5351SettingName.id1_int_ovrd;
            case BitField51.id1_pi_ovrd: return Si5351SettingName.id1_pi_ovrd;
            case BitField51.id1_div: return Si5351SettingName.id1_div;
            case BitField51.id1_int: return Si5351SettingName.id1_int;
            case BitField51.id1_r: return Si5351SettingName.id1_r;
            case BitField51.id2_n: return Si5351SettingName.id2_n;
            case BitField51.id2_int_ovrd: return Si5351SettingName.id2_int_ovrd;
            case BitField51.id2_pi_ovrd: return Si5351SettingName.id2_pi_ovrd;
            case BitField51.id2_div: return Si5351SettingName.id2_div;
            case BitField51.id2_int: return Si5351SettingName.id2_int;
            case BitField51.id2_r: return Si5351SettingName.id2_r;
            case BitField51.id3_n: return Si5351SettingName.id3_n;
            case BitField51.id3_int_ovrd: return Si5351SettingName.id3_int_ovrd;
            case BitField51.id3_pi_ovrd: return Si5351SettingName.id3_pi_ovrd;
            case BitField51.id3_div: return Si5351SettingName.id3_div;
            case BitField51.id3_int: return Si5351SettingName.id3_int;
            case BitField51.id3_r: return Si5351SettingName.id3_r;
            case BitField51.id4_n: return Si5351SettingName.id4_n;
            case BitField51.id4_int_ovrd: return Si5351SettingName.id4_int_ovrd;
            case BitField51.id4_pi_ovrd: return Si5351SettingName.id4_pi_ovrd;
            case BitField51.id4_div: return Si5351SettingName.id4_div;
            case BitField51.id4_int: return Si5351SettingName.id4_int;
            case BitField51.id4_r: return Si5351SettingName.id4_r;
            case BitField51.id5_n: return Si5351SettingName.id5_n;
            case BitField51.id5_int_ovrd: return Si5351SettingName.id5_int_ovrd;
            case BitField51.id5_pi_ovrd: return Si5351SettingName.id5_pi_ovrd;
            case BitField51.id5_div: return Si5351SettingName.id5_div;
            case BitField51.id5_int: return Si5351SettingName.id5_int;
            case BitField51.id5_r: return Si5351SettingName.id5_r;
            // This interleaved order matches the declarations exactly, ms0_dis_vdd and ms1_dis_vdd
            // included.
            case BitField51.id6_msdiv: return Si5351SettingName.id6_msdiv;
            case BitField51.id7_msdiv: return Si5351SettingName.id7_msdiv;
            case BitField51.id6_div: return Si5351SettingName.id6_div;
            case BitField51.ms0_dis_vdd: return Si5351SettingName.ms0_dis_vdd;
            case BitField51.id7_div: return Si5351SettingName.id7_div;
            case BitField51.ms1_dis_vdd: return Si5351SettingName.ms1_dis_vdd;
            case BitField51.id0b_n: return Si5351SettingName.id0b_n;
            case BitField51.id0b_int: return Si5351SettingName.id0b_int;
            case BitField51.id0b_r: return Si5351SettingName.id0b_r;
            case BitField51.id1b_n: return Si5351SettingName.id1b_n;
            case BitField51.id1b_int: return Si5351SettingName.id1b_int;
            case BitField51.id1b_r: return Si5351SettingName.id1b_r;
            case BitField51.id2b_n: return Si5351SettingName.id2b_n;
            case BitField51.id2b_int: return Si5351SettingName.id2b_int;
            case BitField51.id2b_r: return Si5351SettingName.id2b_r;
            case BitField51.id3b_n: return Si5351SettingName.id3b_n;
            case BitField51.id3b_int: return Si5351SettingName.id3b_int;
            case BitField51.id3b_r: return Si5351SettingName.id3b_r;
            case BitField51.id4b_n: return Si5351SettingName.id4b_n;
            case BitField51.id4b_int: return Si5351SettingName.id4b_int;
            case BitField51.id4b_r: return Si5351SettingName.id4b_r;
            case BitField51.id5b_n: return Si5351SettingName.id5b_n;
            case BitField51.id5b_int: return Si5351SettingName.id5b_int;
            case BitField51.id5b_r: return Si5351SettingName.id5b_r;
            case BitField51.fba2_n: return Si5351SettingName.fba2_n;
            case BitField51.fba2_int: return Si5351SettingName.fba2_int;
            case BitField51.fba2_r: return Si5351SettingName.fba2_r;
            // ssc_en and ssc_mode are placed among the fba_ssc step cases, as in the declarations.
            case BitField51.ssc_en: return Si5351SettingName.ssc_en;
            case BitField51.fba_sscupstepsizeres: return Si5351SettingName.fba_sscupstepsizeres;
            case BitField51.ssc_mode: return Si5351SettingName.ssc_mode;
            case BitField51.fba_sscupstepsizen: return Si5351SettingName.fba_sscupstepsizen;
            case BitField51.fba_sscupstepsizei: return Si5351SettingName.fba_sscupstepsizei;
            case BitField51.fba_sscnstep: return Si5351SettingName.fba_sscnstep;
            case BitField51.fba_sscdnstepsizeres: return Si5351SettingName.fba_sscdnstepsizeres;
            case BitField51.fba_sscdnstepsizen: return Si5351SettingName.fba_sscdnstepsizen;
            case BitField51.fba_sscdnstepsizei: return Si5351SettingName.fba_sscdnstepsizei;
            case BitField51.fba_sscnclock: return Si5351SettingName.fba_sscnclock;
            case BitField51.fbb2_r: return Si5351SettingName.fbb2_r;
            case BitField51.cadc_dither: return Si5351SettingName.cadc_dither;
            case BitField51.u0_offset: return Si5351SettingName.u0_offset;
            case BitField51.u1_offset: return Si5351SettingName.u1_offset;
            case BitField51.u2_offset: return Si5351SettingName.u2_offset;
            case BitField51.u3_offset: return Si5351SettingName.u3_offset;
            case BitField51.u4_offset: return Si5351SettingName.u4_offset;
            case BitField51.u5_offset: return Si5351SettingName.u5_offset;
            case BitField51.fba_offset: return Si5351SettingName.fba_offset;
            case BitField51.fbb_offset: return Si5351SettingName.fbb_offset;
            case BitField51.drv_pdn: return Si5351SettingName.drv_pdn;
            case BitField51.drv_rst: return Si5351SettingName.drv_rst;
            case BitField51.drv_div_rst: return Si5351SettingName.drv_div_rst;
            case BitField51.id_reset_en: return Si5351SettingName.id_reset_en;
            case BitField51.id_resetb: return Si5351SettingName.id_resetb;
            case BitField51.id_reseta: return Si5351SettingName.id_reseta;
            case BitField51.fba_reset_en: return Si5351SettingName.fba_reset_en;
            case BitField51.fbb_reset_en: return Si5351SettingName.fbb_reset_en;
            case BitField51.vcoa_reset: return Si5351SettingName.vcoa_reset;
            case BitField51.softa_reset: return Si5351SettingName.softa_reset;
            case BitField51.vcob_reset: return Si5351SettingName.vcob_reset;
            case BitField51.softb_reset: return Si5351SettingName.softb_reset;
            case BitField51.cadc_in_trim: return Si5351SettingName.cadc_in_trim;
            case BitField51.cadc_freq_sel: return Si5351SettingName.cadc_freq_sel;
            case BitField51.cadc_dis_cadc: return Si5351SettingName.cadc_dis_cadc;
            case BitField51.cadc_reftrim: return Si5351SettingName.cadc_reftrim;
            case BitField51.cadc_dis_ldo: return Si5351SettingName.cadc_dis_ldo;
            case BitField51.cadc_ldo_trim: return Si5351SettingName.cadc_ldo_trim;
            case BitField51.xo_vp_sel: return Si5351SettingName.xo_vp_sel;
            case BitField51.dreg_vp_sel: return Si5351SettingName.dreg_vp_sel;
            case BitField51.pllab_vsel: return Si5351SettingName.pllab_vsel;
            case BitField51.id_vddsel: return Si5351SettingName.id_vddsel;
            case BitField51.pllab_kv2i: return Si5351SettingName.pllab_kv2i;
            case BitField51.fdiv_seldcpath: return Si5351SettingName.fdiv_seldcpath;
            case BitField51.por_bgtrim: return Si5351SettingName.por_bgtrim;
            case BitField51.por_itrim: return Si5351SettingName.por_itrim;
            case BitField51.plla_cl: return Si5351SettingName.plla_cl;
            case BitField51.pllb_cl: return Si5351SettingName.pllb_cl;
            case BitField51.xo_cl: return Si5351SettingName.xo_cl;
            case BitField51.id_picala: return Si5351SettingName.id_picala;
            case BitField51.id_slewcala: return Si5351SettingName.id_slewcala;
            case BitField51.id_picalb: return Si5351SettingName.id_picalb;
            case BitField51.id_slewcalb: return Si5351SettingName.id_slewcalb;
            case BitField51.delay_cnt: return Si5351SettingName.delay_cnt;
            case BitField51.read_bias: return Si5351SettingName.read_bias;
            case BitField51.ssc_shutdown: return Si5351SettingName.ssc_shutdown;
            case BitField51.cadc_shutdown: return Si5351SettingName.cadc_shutdown;
            case BitField51.plla_shutdown: return Si5351SettingName.plla_shutdown;
            case BitField51.pllb_shutdown: return Si5351SettingName.pllb_shutdown;
            case BitField51.drv_fanout_en: return Si5351SettingName.drv_fanout_en;
            case BitField51.drv_trim: return Si5351SettingName.drv_trim;
            case BitField51.xo_xotodrv: return Si5351SettingName.xo_xotodrv;
            case BitField51.fdiv_fanout_en: return Si5351SettingName.fdiv_fanout_en;
            case BitField51.id_dis_vdd: return Si5351SettingName.id_dis_vdd;
            case BitField51.cadc_dig_trim_gain: return Si5351SettingName.cadc_dig_trim_gain;
            case BitField51.cadc_rand_dis: return Si5351SettingName.cadc_rand_dis;
            case BitField51.cadc_vcm_lo: return Si5351SettingName.cadc_vcm_lo;
            case BitField51.cadc_dig_trim_ofs: return Si5351SettingName.cadc_dig_trim_ofs;
            case BitField51.cadc_pin_mode: return Si5351SettingName.cadc_pin_mode;
            // The fixregs cases alternate a and d for each number from 0 to 6, as declared.
            case BitField51.fixregsa0: return Si5351SettingName.fixregsa0;
            case BitField51.fixregsd0: return Si5351SettingName.fixregsd0;
            case BitField51.fixregsa1: return Si5351SettingName.fixregsa1;
            case BitField51.fixregsd1: return Si5351SettingName.fixregsd1;
            case BitField51.fixregsa2: return Si5351SettingName.fixregsa2;
            case BitField51.fixregsd2: return Si5351SettingName.fixregsd2;
            case BitField51.fixregsa3: return Si5351SettingName.fixregsa3;
            case BitField51.fixregsd3: return Si5351SettingName.fixregsd3;
            case BitField51.fixregsa4: return Si5351SettingName.fixregsa4;
            case BitField51.fixregsd4: return Si5351SettingName.fixregsd4;
            case BitField51.fixregsa5: return Si5351SettingName.fixregsa5;
            case BitField51.fixregsd5: return Si5351SettingName.fixregsd5;
            case BitField51.fixregsa6: return Si5351SettingName.fixregsa6;
            case BitField51.fixregsd6: return Si5351SettingName.fixregsd6;
            case BitField51.ecc_code: return Si5351SettingName.ecc_code;
            case BitField51.pllab_vsel_pfd: return Si5351SettingName.pllab_vsel_pfd;
            case BitField51.ecc_en: return Si5351SettingName.ecc_en;
            case BitField51.fixregs_en: return Si5351SettingName.fixregs_en;
            case BitField51.plla_tsten: return Si5351SettingName.plla_tsten;
            case BitField51.plla_clamp_dis: return Si5351SettingName.plla_clamp_dis;
            case BitField51.pllb_tsten: return Si5351SettingName.pllb_tsten;
            case BitField51.pllb_clamp_dis: return Si5351SettingName.pllb_clamp_dis;
            case BitField51.xo_amp_config: return Si5351SettingName.xo_amp_config;
            case BitField51.xo_ext_sel: return Si5351SettingName.xo_ext_sel;
            case BitField51.xo_dis_xobuf: return Si5351SettingName.xo_dis_xobuf;
            case BitField51.xo_tmdcaddr: return Si5351SettingName.xo_tmdcaddr;
            case BitField51.xo_reg_pdn: return Si5351SettingName.xo_reg_pdn;
            case BitField51.xo_xtalrst: return Si5351SettingName.xo_xtalrst;
            case BitField51.id_tm_dcsel: return Si5351SettingName.id_tm_dcsel;
            case BitField51.fdiv_sense_reg: return Si5351SettingName.fdiv_sense_reg;
            case BitField51.fdiv_pdn_ldo: return Si5351SettingName.fdiv_pdn_ldo;
            case BitField51.fdiv_rst: return Si5351SettingName.fdiv_rst;
            case BitField51.cadc_sns_onebit: return Si5351SettingName.cadc_sns_onebit;
            case BitField51.cadc_sns_vbe: return Si5351SettingName.cadc_sns_vbe;
            case BitField51.cadc_sns_vc: return Si5351SettingName.cadc_sns_vc;
            case BitField51.cadc_sns_vr: return Si5351SettingName.cadc_sns_vr;
            case BitField51.cadc_sns_vp: return Si5351SettingName.cadc_sns_vp;
            case BitField51.cadc_sns_vcm6: return Si5351SettingName.cadc_sns_vcm6;
            case BitField51.cadc_sns_vcm8: return Si5351SettingName.cadc_sns_vcm8;
            case BitField51.cadc_en_ifbcomp: return Si5351SettingName.cadc_en_ifbcomp;
            case BitField51.cadc_cal_nochop: return Si5351SettingName.cadc_cal_nochop;
            case BitField51.cadc_digcal_en: return Si5351SettingName.cadc_digcal_en;
            case BitField51.cadc_cal_iin: return Si5351SettingName.cadc_cal_iin;
            case BitField51.cadc_cal_p9: return Si5351SettingName.cadc_cal_p9;
            case BitField51.cadc_cal_p5: return Si5351SettingName.cadc_cal_p5;
            case BitField51.cadc_cal_p1: return Si5351SettingName.cadc_cal_p1;
            case BitField51.cadc_int_cal: return Si5351SettingName.cadc_int_cal;
            case BitField51.read_i: return Si5351SettingName.read_i;
            case BitField51.nvm_dload: return Si5351SettingName.nvm_dload;
            case BitField51.rbdis: return Si5351SettingName.rbdis;
            case BitField51.blow_nvm_fuse: return Si5351SettingName.blow_nvm_fuse;
            case BitField51.nvm_dct_ena: return Si5351SettingName.nvm_dct_ena;
            case BitField51.nvm_addr: return Si5351SettingName.nvm_addr;
            case BitField51.ringo_fc: return Si5351SettingName.ringo_fc;
            case BitField51.ringo_bp: return Si5351SettingName.ringo_bp;
            case BitField51.dreg_sense_vp: return Si5351SettingName.dreg_sense_vp;
            case BitField51.por_test_sel: return Si5351SettingName.por_test_sel;
            case BitField51.por_en_vphref: return Si5351SettingName.por_en_vphref;
            case BitField51.por_frc_rst: return Si5351SettingName.por_frc_rst;
            case BitField51.por_test_en: return Si5351SettingName.por_test_en;
            case BitField51.drv0_test: return Si5351SettingName.drv0_test;
            case BitField51.drv1_test: return Si5351SettingName.drv1_test;
            case BitField51.drv2_test: return Si5351SettingName.drv2_test;
            case BitField51.drv3_test: return Si5351SettingName.drv3_test;
            case BitField51.drv4_test: return Si5351SettingName.drv4_test;
            case BitField51.drv5_test: return Si5351SettingName.drv5_test;
            case BitField51.drv6_test: return Si5351SettingName.drv6_test;
            case BitField51.drv7_test: return Si5351SettingName.drv7_test;
            case BitField51.i2c_pad_tf: return Si5351SettingName.i2c_pad_tf;
            case BitField51.sda_hold_time: return Si5351SettingName.sda_hold_time;
            case BitField51.fdiv_enhyst: return Si5351SettingName.fdiv_enhyst;
            case BitField51.dctestmode_enlv: return Si5351SettingName.dctestmode_enlv;
            case BitField51.dctestmode_enhv: return Si5351SettingName.dctestmode_enhv;
            case BitField51.reg_genecc: return Si5351SettingName.reg_genecc;
            case BitField51.reg_checkecc: return Si5351SettingName.reg_checkecc;
            case BitField51.reg_fixregs: return Si5351SettingName.reg_fixregs;
            case BitField51.debug_code: return Si5351SettingName.debug_code;
            case BitField51.scantestmode: return Si5351SettingName.scantestmode;
            case BitField51.soft_dig_reset: return Si5351SettingName.soft_dig_reset;
            case BitField51.i2c_filtbypass: return Si5351SettingName.i2c_filtbypass;
            case BitField51.tmdig: return Si5351SettingName.tmdig;
            case BitField51.vco_cnt_latch0: return Si5351SettingName.vco_cnt_latch0;
            case BitField51.vco_cnt_latch1: return Si5351SettingName.vco_cnt_latch1;
            case BitField51.vco_cnt_latch2: return Si5351SettingName.vco_cnt_latch2;
            case BitField51.fsel_reg: return Si5351SettingName.fsel_reg;
            case BitField51.ecc_syndrome1: return Si5351SettingName.ecc_syndrome1;
            case BitField51.ecc_err_bit_loc: return Si5351SettingName.ecc_err_bit_loc;
            case BitField51.ecc_syndrome0: return Si5351SettingName.ecc_syndrome0;
            case BitField51.int_id0: return Si5351SettingName.int_id0;
            case BitField51.int_id1: return Si5351SettingName.int_id1;
            case BitField51.int_id2: return Si5351SettingName.int_id2;
            case BitField51.int_id3: return Si5351SettingName.int_id3;
            case BitField51.ecc_err_location: return Si5351SettingName.ecc_err_location;
            // Returns the lowercase value reg_store_nvm_to_flash, not the uppercase identifier
            // text.
            case BitField51.REG_STORE_NVM_TO_FLASH: return Si5351SettingName.REG_STORE_NVM_TO_FLASH;
            // The result here is a non-null empty string, so callers that concatenate it or use it
            // as a key will not fail. They will, however, silently use an empty key, so code that
            // must catch an unmapped value has to test for the empty result explicitly.
            default: return "";
        }
    }
}
