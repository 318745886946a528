/*
 * Programs a register map into the flash of an evaluation board's MCU and reads that flash back
 * into a text file, both through a FlashLowLevel session opened with the serial number given at
 * construction. ApplyValues first counts the entries it will store and hands that count to the
 * flash. It then writes each entry at consecutive indices and raises UpdateWriteProgress after
 * each one. ReadFromFlashToFile reads the stored count and writes one line per stored entry. Each
 * method opens and closes its own session, so the two can be called in any order.
 */
using System;
using MCUInterfaceExpanded;
using System.IO;
using System.IO.Ports;
using System.Windows.Forms;
using System.Resources;
using FrequencyPlanner;


namespace FlexClockEVB
{
    public class TimestickFlashConfig
    {
        public delegate void WriteProgressEventHandler(Int32 total, Int32 current);
        public event WriteProgressEventHandler UpdateWriteProgress;

        private string serialNumber;

        public TimestickFlashConfig(string evbSerialNumber)
        {
            this.serialNumber = evbSerialNumber;
        }

        protected virtual void OnUpdateWriteProgress(Int32 total, Int32 current)
        {
            // Copying the delegate to a local keeps the null check and the invoke on the same
            // subscriber list, even if a handler is removed between them.
            var handler = UpdateWriteProgress;
            if (handler != null)
            {
                handler.Invoke(total, current);
            }
        }

        public void ApplyValues(RegisterMap map, Boolean runSoftResets)
        {
            byte value = 0x00;
            int address = 0;
            UInt32 regCount = 0;
            UInt32 regTotal = 0;

            // This first pass must select the same addresses as the write pass below, because both
            // the count sent to the flash and the progress total come from it; for example,
            // addresses 10, 20 and 181 with runSoftResets keep 20 and 181 plus the reset entry, a
            // total of 3.
            for (Int32 index = 0; index < map.Count; index++)
            {
                address = map.Address(index);
                value = map.Register(index);

                if ((address >= 15) && (address <= 172)) { regCount++; } // 170+2, Si5338
                else if ((address == 181) || (address == 183) || (address == 187)) { regCount++; } //183 should not be set by user, Si5338
            }
            // The extra entry is the soft-reset write to address 177 that follows the map.
            if (runSoftResets) { regCount = regCount + 1; }

            // do not attempt a blank write operation
            if (regCount == 0) { throw new System.ArgumentOutOfRangeException("register count", "There are no registers to program in the flash."); }

            regTotal = regCount;

            FlashLowLevel flashLowLevel = new FlashLowLevel();

            try
            {
                flashLowLevel.Open(this.serialNumber);

                // The store flag stays false while entries are written and is set true only after
                // the last one, at the end of the try block.
                flashLowLevel.SetRegMapStoreFlag(false);

                // erases flash when called with value other than 0
                flashLowLevel.WriteRegConfigCount((Int32)regCount);

                // The counter is reused as the next flash index, so entries land at 0 through
                // regTotal - 1 and progress reports run from (total, 1) to (total, total).
                regCount = 0;

                for (Int32 index = 0; index < map.Count; index++)
                {
                    address = map.Address(index);
                    value = map.Register(index);

                    if ((address >= 15) && (address <= 172))
                    {
                        // Addresses 15 to 172 are stored with mask 0xFF, while 181, 183 and 187
                        // below each get their own mask.
                        flashLowLevel.SetRegConfig((Int32)regCount, (Byte)address, 0xFF, (Byte)value, 0x00);
                        regCount++;
                        OnUpdateWriteProgress((Int32)regTotal, (Int32)regCount);
                    }
                    else if (address == 187)
                    {
                        flashLowLevel.SetRegConfig((Int32)regCount, (Byte)address, 0xC0, (Byte)value, 0x00);
                        regCount++;
                        OnUpdateWriteProgress((Int32)regTotal, (Int32)regCount);
                    }
                    else if (address == 181)
                    {
                        flashLowLevel.SetRegConfig((Int32)regCount, (Byte)address, 0x70, (Byte)value, 0x00);
                        regCount++;
                        OnUpdateWriteProgress((Int32)regTotal, (Int32)regCount);
                    }
                    else if (address == 183)
                    {
                        flashLowLevel.SetRegConfig((Int32)regCount, (Byte)address, 0xC0, (Byte)value, 0x00);
                        regCount++;
                        OnUpdateWriteProgress((Int32)regTotal, (Int32)regCount);
                    }

                }

                if (runSoftResets)
                {
                    flashLowLevel.SetRegConfig((Int32)regCount, 177, 0xA0, 0xA0, 0x00);
                    regCount++;
                    OnUpdateWriteProgress((Int32)regTotal, (Int32)regCount);
                }

                flashLowLevel.SetRegMapStoreFlag(true);
            }
            catch (Exception ex)
            {
                // Any failure, from opening the device through each write, is rethrown as one
                // exception that carries the original message and stack trace.
                throw new Exception("Cannot program the flash in the MCU. " + ex.Message + ex.StackTrace);
            }
            finally
            {
                flashLowLevel.Close();
            }

        }

        public void ReadFromFlashToFile(string fileName)
        {
            Int32 counter = 0;
            Int32 regCount = 0;
            StreamWriter file = null;
            FlashLowLevel.RegisterConfiguration config = null;
            FlashLowLevel flashLowLevel = new FlashLowLevel();

            // Open the MCU 
            try
            {
                flashLowLevel.Open(serialNumber);

                regCount = flashLowLevel.ReadRegConfigCount();

                // Passing false overwrites an existing file; each line is the flash index, a
                // comma, and then the stored entry's ToString text.
                file = new StreamWriter(fileName, false);

                for (counter = 0; counter < regCount; counter++)
                {
                    config = flashLowLevel.ReadRegConfig(counter);
                    file.WriteLine(counter.ToString() + "," + config.ToString());
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Cannot make the flash config file. " + ex.Message + ex.StackTrace);
            }
            finally
            {
                flashLowLevel.Close();
                if (file != null)
                {
                    file.Close();
                }
            }
        }
    }
}
