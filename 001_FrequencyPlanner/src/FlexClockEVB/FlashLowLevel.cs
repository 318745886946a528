/*
 * Sends flash-storage commands to an evaluation board's microcontroller over USB through
 * F32xMCUCommunication. Each request is a byte array made of FLASH_OPCODE, a sub-opcode and its
 * arguments, with 16-bit values sent high byte first. regConfigCount caches the count last written
 * or read and bounds the indexes accepted by SetRegConfig and ReadRegConfig, so only index 0
 * passes until a count is set or read. Open must come before any transaction, and Close ends the
 * connection.
 */
using System;
using System.Globalization;
using MCUInterfaceExpanded;

namespace FlexClockEVB
{
  public class FlashLowLevel
  {
    #region Constants

    /// <summary>
    /// First byte of every request; the constants below select the flash sub-command that follows
    /// it.
    /// </summary>
    private const byte FLASH_OPCODE = 0x10;
    private const byte WRITE_COUNT_OPCODE = 0x02;
    private const byte READ_COUNT_OPCODE = 0x03;
    private const byte SET_REG_OPCODE = 0x04;
    private const byte READ_REG_OPCODE = 0x05;
    private const byte SET_REG_MAP_STORE_OPCODE = 0x06;

    #endregion Constants

    #region Variables

    private F32xMCUCommunication mcu;

    /// <summary>
    /// Last count sent or received; it stays 0 until WriteRegConfigCount or ReadRegConfigCount
    /// runs.
    /// </summary>
    private int regConfigCount;

    #endregion Variables


    #region Constructors
    public FlashLowLevel() {
      mcu = new F32xMCUCommunication();
      regConfigCount = 0;
    }

    #endregion Constructors

    /// <summary>
    /// Opens USB comm w/ the EVB
    /// </summary>
    /// <param name="serialNumber">EVB's serial #.</param>
    public void Open(string serialNumber) {
     
      mcu.Open(serialNumber);
    }
    
    
    public void WriteRegConfigCount(int count) {

      // Counts from 0 to 512 inclusive are accepted. The count is cached before the transfer, so
      // the cache changes even if the transfer then fails.
      if (count < 0 || count > 512) {
        throw new ArgumentOutOfRangeException("count", "The number of register configurations cannot be greater than 512 or less than 0.");
      } else {
        regConfigCount = count;
        byte [] outData = new byte[4];

        outData[0] = FLASH_OPCODE;
        outData[1] = WRITE_COUNT_OPCODE;
        // The count is split high byte first, e.g. 300 is sent as 0x01, 0x2C.
        outData[2] = (byte)((count & 0x0000FF00) >> 8);
        outData[3] = (byte)(count & 0x000000FF);

        try {
          mcu.DoUSBTransaction(outData, 1, 50);
        }
        catch(Exception ex) {
          throw ex;
        }
        
      }
    }

    public int ReadRegConfigCount() {
      byte[] outData = new byte[2];
      outData[0] = FLASH_OPCODE;
      outData[1] = READ_COUNT_OPCODE;

      try {
        byte [] readData = mcu.DoUSBTransaction(outData, 3, 50);
        
        // Reply bytes 1 and 2 form the count, high byte first, so 0x01, 0x2C gives 300; the result
        // is cached for later index checks.
        int rtnVal = ((readData[1] << 8) + readData[2]);
        regConfigCount = rtnVal;
        return rtnVal;      
      }
      catch(Exception ex) {
        throw ex;
      }
    }

    public void SetRegMapStoreFlag(bool setTo1) {
      byte[] data = new byte[3];
      data[0] = FLASH_OPCODE;
      data[1] = SET_REG_MAP_STORE_OPCODE;

      if (setTo1)
        data[2] = 0x01;
      else
        data[2] = 0x00;

      try {
        mcu.DoUSBTransaction(data, 1, 50);
      }
      catch(Exception ex) {
        throw ex;
      }
    }

    public void SetRegConfig(int index, byte registerAddr, byte registerMask, byte registerVal, byte pageBit) {
      // index may equal regConfigCount; values below 0 or above it are rejected before any USB
      // traffic.
      if (index > regConfigCount || index < 0) {
        throw new ArgumentOutOfRangeException("index", "The index cannot be greater than the register configuration count or less than zero. current count = " + regConfigCount.ToString() + " attempted index = " + index.ToString());
      } else {
        byte [] data = new byte[8];
        data[0] = FLASH_OPCODE;
        data[1] = SET_REG_OPCODE;
        // Request layout after the opcodes: index high byte, index low byte, address, mask, value,
        // page bit.
        data[2] = (byte)((index & 0x0000FF00) >> 8);
        data[3] = (byte)(index & 0x000000FF);
        data[4] = registerAddr;
        data[5] = registerMask;
        data[6] = registerVal;
        data[7] = pageBit;

        try {
          mcu.DoUSBTransaction(data, 1, 0);
        }
        catch(Exception ex) {
          throw ex;
        }
      }
    }
    public RegisterConfiguration ReadRegConfig(int index)
    {
      if(index > regConfigCount || index < 0) {
        throw new ArgumentOutOfRangeException("index", "The index cannot be greater than the register configuration count or less than zero. current count = " + regConfigCount.ToString() + " attempted index = " + index.ToString());
      } else {
        byte [] outData = new byte[4];
        outData[0] = FLASH_OPCODE;
        outData[1] = READ_REG_OPCODE;
        outData[2] = (byte)((index & 0x0000FF00) >> 8);
        outData[3] = (byte)(index & 0x000000FF);
        try {
          // Reply bytes 1 to 4 hold address, mask, value and page bit in the same order as the
          // SetRegConfig request.
          byte[] readData = mcu.DoUSBTransaction(outData, 5, 50);
       
          RegisterConfiguration rtnVal = new RegisterConfiguration();
          rtnVal.registerAddress = readData[1];
          rtnVal.registerMask = readData[2];
          rtnVal.registerValue = readData[3];
          rtnVal.pageBit = readData[4];

          return rtnVal;
        }
        catch(Exception ex) {
          throw ex;
        }
      }
    }

    public void Close() {
      mcu.Close();
    }

    #region RegisterConfiguration Class
    public class RegisterConfiguration
    {
      public byte registerAddress;
      public byte registerMask;
      public byte registerValue;
      public byte pageBit;

      public RegisterConfiguration() {}
      /// <summary>
      /// Field 0 is ignored. Field 1 is a decimal address, fields 2 and 3 are hex after a
      /// two-character prefix is removed, and field 4 is a decimal page bit, e.g.
      /// "x,16,0xFF,0x2A,1" gives address 16, mask 0xFF, value 0x2A, page 1.
      /// </summary>
      public RegisterConfiguration(string line) {
        string myStr = line;
        string [] strSplitArray = myStr.Split(',');

        registerAddress = byte.Parse(strSplitArray[1]);
        registerMask = byte.Parse(strSplitArray[2].Substring(2), NumberStyles.HexNumber);
        registerValue = byte.Parse(strSplitArray[3].Substring(2), NumberStyles.HexNumber);
        pageBit = byte.Parse(strSplitArray[4]);
      }
      public override string ToString()
      {
        // Produces four fields (address, mask, value, page) with unpadded hex, e.g. 16,0xFF,0xA,1.
        return registerAddress + ",0x" + registerMask.ToString("X") + ",0x" + registerValue.ToString("X") + "," + pageBit;
      }
    }
    #endregion 
  }
}
