namespace Si5351
{
    /// <summary>
    /// The chip types that can be selected for the Si5351 FlexClock.
    /// </summary>
    public enum ChipTypeOption
    {
        /// <summary>
        /// The numbers run from 0 to 16 with no gaps. Si5351B and Si5351C have no MSOP entry.
        /// </summary>
        Si5351A_I2C_MSOP    = 0,
        Si5351A_I2C_QFN     = 1,
        Si5351A_I2C_QSOP    = 2,
        Si5351B_I2C_QFN     = 3,
        Si5351B_I2C_QSOP    = 4,
        Si5351C_I2C_QFN     = 5,
        Si5351C_I2C_QSOP    = 6,
        Si5350A_PIN_MSOP    = 7,
        Si5350A_PIN_QFN     = 8,
        Si5350A_PIN_QSOP    = 9,
        Si5350B_PIN_MSOP    = 10,
        Si5350B_PIN_QFN     = 11,
        Si5350B_PIN_QSOP    = 12,
        /// <summary>
        /// QFN comes before MSOP here, unlike the other groups. The number, not the position,
        /// identifies a part.
        /// </summary>
        Si5350C_PIN_QFN     = 13,
        Si5350C_PIN_MSOP    = 14,
        Si5350C_PIN_QSOP    = 15,
        ADYO                = 16,
    };
}
