using System.Collections;
using System.Collections.Generic;

namespace FlexClock
{
    /// <summary>
    /// The write masks of the Si5338 family's registers: which addresses are written whole, which
    /// are written with a read-modify-write mask, and which take part in the NVM profiles.
    /// Addresses in neither list are not written. The Si5351 has its own map and uses none of them.
    /// </summary>
    public class RegisterLists
    {
        /// <summary>Ranges (first, last) of the addresses whose every bit is writable.</summary>
        private static readonly int[,] WRITE_ALL_RANGES =
        {
            { 28, 35 }, { 40, 40 }, { 45, 46 }, { 48, 61 }, { 63, 72 }, { 74, 83 }, { 85, 94 },
            { 97, 105 }, { 107, 128 }, { 131, 144 }, { 152, 157 }, { 160, 180 }, { 182, 202 },
            { 204, 217 }, { 287, 298 }, { 303, 314 }, { 319, 330 }, { 335, 346 }
        };

        /// <summary>Address, mask pairs of the addresses of which only some bits are writable.</summary>
        private static readonly int[,] MODIFY_MASKS =
        {
            { 6, 0x1D }, { 27, 0x80 }, { 36, 0x1F }, { 37, 0x1F }, { 38, 0x1F }, { 39, 0x1F },
            { 41, 0x7F }, { 42, 0x3F }, { 47, 0x3F }, { 62, 0x3F }, { 73, 0x3F }, { 84, 0x3F },
            { 95, 0x3F }, { 106, 0xBF }, { 129, 0x0F }, { 130, 0x0F }, { 158, 0x0F }, { 159, 0x0F },
            { 181, 0x0F }, { 203, 0x0F }, { 242, 0x02 }, { 299, 0x0F }, { 315, 0x0F }, { 331, 0x0F },
            { 347, 0x0F }
        };

        /// <summary>Last address of an NVM profile (the profile CRC covers 27 to 144).</summary>
        private const int NVM_PROFILE_END = 144;

        /// <summary>Profile registers of the NVM that are written whole.</summary>
        public int[] NVM_REGS;

        /// <summary>Profile registers of the NVM that are written through a mask: int address to byte mask.</summary>
        public Hashtable NVM_MASKS;

        /// <summary>General-purpose NVM bank (bank 0, addresses 1 to 25), written whole.</summary>
        public int[] NVM_GP_REGS;

        public RegisterLists()
        {
            List<int> regs = new List<int>();
            foreach (int addr in GetWriteAllMasks(ChipTypeOption.Si5338))
            {
                if (addr <= NVM_PROFILE_END) regs.Add(addr);
            }
            NVM_REGS = regs.ToArray();

            NVM_MASKS = new Hashtable();
            for (int i = 0; i < MODIFY_MASKS.GetLength(0); i++)
            {
                int addr = MODIFY_MASKS[i, 0];
                // 27 carries the I2C address and is handled by the callers.
                if (addr > 27 && addr <= NVM_PROFILE_END) NVM_MASKS.Add(addr, (byte)MODIFY_MASKS[i, 1]);
            }
            // NVM files carry bit 7 of 41 set, so the NVM write keeps the whole byte.
            NVM_MASKS[41] = (byte)0xFF;

            NVM_GP_REGS = new int[25];
            for (int i = 0; i < NVM_GP_REGS.Length; i++) NVM_GP_REGS[i] = i + 1;
        }

        /// <summary>The addresses written whole (mask 0xFF) for the chip type.</summary>
        public static int[] GetWriteAllMasks(ChipTypeOption chipType)
        {
            List<int> addresses = new List<int>();
            if (chipType == ChipTypeOption.Si5351) return addresses.ToArray();
            for (int i = 0; i < WRITE_ALL_RANGES.GetLength(0); i++)
            {
                for (int addr = WRITE_ALL_RANGES[i, 0]; addr <= WRITE_ALL_RANGES[i, 1]; addr++) addresses.Add(addr);
            }
            return addresses.ToArray();
        }

        /// <summary>The addresses written through a mask for the chip type: boxed int address to boxed byte mask.</summary>
        public static Hashtable GetModifyMasks(ChipTypeOption chipType)
        {
            Hashtable masks = new Hashtable();
            if (chipType == ChipTypeOption.Si5351) return masks;
            for (int i = 0; i < MODIFY_MASKS.GetLength(0); i++)
            {
                masks.Add(MODIFY_MASKS[i, 0], (byte)MODIFY_MASKS[i, 1]);
            }
            return masks;
        }
    }
}
