/*
 * Keeps up to eight output drivers in an ArrayList in the order they were added. Lookups go by
 * position or by channel number, and Clone copies each driver. Both text methods join each
 * driver's own text in list order.
 */
using System;
using System.Collections;

namespace FrequencyPlanner
{
    //This is just a wrapper class for an arrayList of Si5350OutputDrivers
    //but also some built-in error checking
    public class Si5350OutputDriverList : ICloneable
    {
        private const byte MAX_CHANNEL_COUNT = 8;
        private ArrayList drivers;

        public Si5350OutputDriverList()
        {
            drivers = new ArrayList();
        }

        public void AddChannel(Si5350OutputDriver drv)
        {
            // The cap is checked before adding, so a ninth driver throws and the list keeps eight.
            // Duplicate channel numbers are not checked.
            if (drivers.Count == MAX_CHANNEL_COUNT)
                throw new ArgumentOutOfRangeException("channel count", "The maximum channel count can only be " + MAX_CHANNEL_COUNT);
            drivers.Add(drv);
        }

        public void AddChannel(byte channelNumber, bool invert, Si5350OutputDriver.OutputDisableState disableState)
        {
            if (drivers.Count == MAX_CHANNEL_COUNT)
                throw new ArgumentOutOfRangeException("channel count", "The maximum channel count can only be " + MAX_CHANNEL_COUNT);
            // Unlike the other overload, this creates the driver powered up; drive strength and
            // clock source keep the constructor value of 3.
            Si5350OutputDriver drv = new Si5350OutputDriver();
            drv.channelNumber = channelNumber;
            drv.powerDown = false;  //adding channel means you want to power it up?
            drv.invert = invert;
            drv.disableState = disableState;

            drivers.Add(drv);
        }

        public void ClearDrivers()
        {
            drivers.Clear();
        }

        public Si5350OutputDriver GetDriver(int index)
        {
            return (Si5350OutputDriver)drivers[index];
        }

        /// <summary>
        /// The eight-driver cap keeps the count within a byte.
        /// </summary>
        public byte Count
        {
            get { return (byte)drivers.Count; }
        }

        /// <summary>
        /// A linear search returns the first driver with that channel number, or null when none
        /// matches.
        /// </summary>
        public Si5350OutputDriver GetDriverByNumber(int channelNumber)
        {
            for (int i = 0; i < drivers.Count; i++)
            {
                if (GetDriver(i).channelNumber == channelNumber)
                {
                    return (Si5350OutputDriver)drivers[i];
                }
            }
            return null;
        }

        public object Clone()
        {
            Si5350OutputDriverList newList = new Si5350OutputDriverList();
            for (int i = 0; i < drivers.Count; i++)
            {
                // Going through AddChannel keeps the cap, and the source list already holds eight
                // or fewer drivers.
                newList.AddChannel((Si5350OutputDriver)(this.GetDriver(i).Clone()));
            }
            return newList;
        }

        public string ToRegMapFileString()
        {
            string strReturn = "";
            // Output follows insertion order, not channel order.
            for (int i = 0; i < drivers.Count; i++)
            {
                strReturn += GetDriver(i).ToRegMapFileString();
            }
            return strReturn;
        }

        public override string ToString()
        {
            string strReturn = "";
            for (int i = 0; i < drivers.Count; i++)
            {
                strReturn += GetDriver(i).ToString();
            }
            return strReturn;
        }
    }
}
