/*
 * Tracks which channel indices sit in four two-slot banks, A to D, and keeps a separate record of
 * every index passed to AssignChannel. The lettered methods forward to the core methods with bank
 * 0 to 3. WhatIndexIsAtChannelNumber reads the grid back by channel number, two channels per bank.
 */
using System;
using System.Linq;

namespace FrequencyPlanner
{
    public class Si5350VDDOBanks
    {
        /// <summary>
        /// Row is the bank, 0–3; column is the slot, 0–1; each cell holds a channel index or -1
        /// when empty.
        /// </summary>
        private int[,] vddo;
        private System.Collections.ArrayList assigned;

        public Si5350VDDOBanks()
        {
            assigned = new System.Collections.ArrayList();
            vddo = new int[4, 2];
            // vddo.Length counts all 8 cells, so halving it gives the 4 banks.
            for (int i = 0; i < vddo.Length / 2; i++)
            {
                vddo[i, 0] = -1;
                vddo[i, 1] = -1;
            }
        }

        // API for bank A
        public bool IsEmptyA()
        {
            return IsEmpty(0);
        }

        public bool IsThereSpaceA()
        {
            return IsThereSpace(0);
        }

        public void AssignChannelA(byte channel)
        {
            AssignChannel(0, channel);
        }

        public bool IsFoutEqualA(Si5350OutputClockList allChannels, Si5350OutputClock channel)
        {
            return IsFoutEqual(0, allChannels, channel);
        }

        // API for bank b
        public bool IsEmptyB()
        {
            return IsEmpty(1);
        }

        public bool IsThereSpaceB()
        {
            return IsThereSpace(1);
        }

        public void AssignChannelB(byte channel)
        {
            AssignChannel(1, channel);
        }

        public bool IsFoutEqualB(Si5350OutputClockList allChannels, Si5350OutputClock channel)
        {
            return IsFoutEqual(1, allChannels, channel);
        }

        // API for bank C
        public bool IsEmptyC()
        {
            return IsEmpty(2);
        }

        public bool IsThereSpaceC()
        {
            return IsThereSpace(2);
        }

        public void AssignChannelC(byte channel)
        {
            AssignChannel(2, channel);
        }

        public bool IsFoutEqualC(Si5350OutputClockList allChannels, Si5350OutputClock channel)
        {
            return IsFoutEqual(2, allChannels, channel);
        }

        // API for bank D
        public bool IsEmptyD()
        {
            return IsEmpty(3);
        }

        public bool IsThereSpaceD()
        {
            return IsThereSpace(3);
        }

        public void AssignChannelD(byte channel)
        {
            AssignChannel(3, channel);
        }

        public bool IsFoutEqualD(Si5350OutputClockList allChannels, Si5350OutputClock channel)
        {
            return IsFoutEqual(3, allChannels, channel);
        }

        // Core implementation
        public bool IsFoutEqual(byte bank, Si5350OutputClockList allChannels, Si5350OutputClock channelToCheck)
        {
            // Looks up the channel in the bank's first slot by index in allChannels and compares
            // its fout with channelToCheck's.
            return (allChannels.GetChannel((byte)vddo[bank, 0]).fout == channelToCheck.fout);
        }

        public bool IsEmpty(byte bank)
        {
            return (vddo[bank, 0] == -1 && vddo[bank, 1] == -1);
        }

        public bool IsThereSpace(byte bank)
        {
            return (vddo[bank, 0] == -1 || vddo[bank, 1] == -1);
        }

        /// <summary>
        /// Fills the first free slot. When both slots are taken the bank is left as it is, but the
        /// index is still added to assigned.
        /// </summary>
        public void AssignChannel(byte bank, byte index)
        {

            if (vddo[bank, 0] == -1)
            {
                vddo[bank, 0] = index;
            }
            else if (vddo[bank, 1] == -1)
            {
                vddo[bank, 1] = index;
            }

            assigned.Add(index);
        }

        public bool HasIndexBeenAssigned(byte index)
        {
            return (assigned.Contains(index));
        }

        /// <summary>
        /// Channel n maps to bank n/2 and slot n%2, so channel 5 is bank 2 (C), slot 1. The result
        /// is -1 if that slot is empty, and numbers above 7 throw.
        /// </summary>
        public int WhatIndexIsAtChannelNumber (byte channelNumber)
        {
            if (channelNumber > 7)
            {
                throw new ArgumentOutOfRangeException("channel number", "The channel number can only be up to 7");
            }

            int bank = channelNumber / 2;
            int index = channelNumber % 2;

            return vddo[bank, index];
        }

    }
}
