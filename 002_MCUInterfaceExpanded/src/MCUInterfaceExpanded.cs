namespace MCUInterfaceExpanded
{
    public interface ILowLevelController
    {
        /// <summary>
        /// Register-level access to a device chosen by serial number and a bus slave address.
        /// </summary>
        void Open(string serialNumber,int slaveAddress);
        void ReadRegisterMapFile(string fileName);
        void SetAddress(int address);
        void Write(byte data);
        byte Read();
        void Close();
    }
    /// <summary>
    /// Pin-level access; bit positions in SetPin and ReadPin select one bit within the byte at the
    /// given address.
    /// </summary>
    public interface ILowLevelControllerPin
    {
        void Open(string serialNumber);
        void WriteReg(byte address, byte data);
        byte ReadReg(byte address);
    /// <summary>
    /// This interface is designed to access the six gpio pins on the Si1036/1037
    /// sensor's eight byte buffer.  Access to the pins is accomplished using
    /// bit manipulation.
    /// </summary>
    /// <param name="address">Must be in the range of 0-5 (inclusive)</param>
    /// <param name="bitPosition">Must be in the range of 0-7 (inclusive)</param>
    /// <param name="pinValue">Must be in the range of 0-1 (inclusive)</param>
        void SetPin(byte address, byte bitPosition, byte pinValue);
        byte ReadPin(byte address, byte bitPosition);
        void Close();
    }

}
