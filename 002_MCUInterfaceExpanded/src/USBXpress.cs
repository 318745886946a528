using System;
using System.Text;
using System.Runtime.InteropServices;
///    This class is C# wrapper for the unmanaged dll supplied by SiliconLabs -SiUSBXp.dll.
///    To obtain the C# programmer's reference for the SiUSBXp.dll, you will have to go to www.silabs.com to learn more about her USB library.
/// 
namespace MCUInterfaceExpanded
{
    /// <summary>
    /// Static P/Invoke wrapper over SiUSBXp.dll; every SI_ function returns one of the SI_ status
    /// codes below, which GetUSBXpressError turns into text.
    /// </summary>
    public class USBXpress
    {
        #region PUBLIC CONSTANTS
        public const int SI_RETURN_SERIAL_NUMBER = 0x00;    // Serial number
        public const int SI_RETURN_DESCRIPTION = 0x01;    // Device description
        public const int SI_RETURN_VID = 0x02;    // Vendor ID
        public const int SI_RETURN_PID = 0x03;    // Product ID

        // USBXPRESS ERROR CODES
        public const int SI_SUCCESS = 0x00;
        /// <summary>
        /// Device-not-found is 0xFF rather than the next small number, so a switch or range check
        /// over these codes must not assume they are contiguous.
        /// </summary>
        public const int SI_DEVICE_NOT_FOUND = 0xFF;
        public const int SI_INVALID_HANDLE = 0x01;
        public const int SI_READ_ERROR = 0x02;
        public const int SI_RX_QUEUE_NOT_READY = 0x03;    // RX_QUEUE is empty
        public const int SI_WRITE_ERROR = 0x04;
        public const int SI_RESET_ERROR = 0x05;
        public const int SI_INVALID_PARAMETER = 0x06;
        public const int SI_INVALID_REQUEST_LENGTH = 0x07;
        public const int SI_DEVICE_IO_FAILED = 0x08;
        public const int SI_INVALID_BAUDRATE = 0x09;
        public const int SI_FUNCTION_NOT_SUPPORTED = 0x0a;
        public const int SI_GLOBAL_DATA_ERROR = 0x0b;    // Global data cannot be retrieved
        public const int SI_SYSTEM_ERROR_CODE = 0x0c;
        public const int SI_READ_TIMED_OUT = 0x0d;
        public const int SI_WRITE_TIMED_OUT = 0x0e;

        /// <summary>The same status codes as an enum.</summary>
        public enum SiRetcode
        {
            SI_SUCCESS = USBXpress.SI_SUCCESS
        }

        // USBXPRESS CONSTANTS
        public const int SI_NO_OVERRUN = 0x00;    // No Overrun occurred.
        /// <summary>
        /// SI_RX_EMPTY and SI_NO_OVERRUN share the value 0, so a queue status of 0 cannot be told
        /// apart by value alone; compare against the constant that fits the call.
        /// </summary>
        public const int SI_RX_EMPTY = 0x00;    // The RX queue is empty.
        public const int SI_RX_OVERRUN = 0x01;    // An Overrun occurred at some time since the last check.
        public const int SI_RX_READY = 0x02;    // There are characters available in the RX queue.

        // CP210xUSBXpress CONSTANTS
        public const int SI_MAX_DEVICE_STRLEN = 256;      // Max string size incl. null string   termination.
        /// <summary>
        /// 64 * 1024 = 65536 bytes; callers should keep dwBytesToRead at or below this for a single
        /// SI_Read.
        /// </summary>
        public const int SI_MAX_READ_SIZE = 64 * 1024;// Max read size (64k)
        /// <summary>
        /// 4 * 1024 = 4096 bytes; larger payloads have to be split across several SI_Write calls.
        /// </summary>
        public const int SI_MAX_WRITE_SIZE = 4 * 1024;  // Max write size (4k)
        #endregion

        #region DLL IMPORTS
        /// <summary>
        /// The number of attached devices is written through the ref argument; device indexes
        /// passed to SI_Open and SI_GetProductString run from 0 to that count minus 1.
        /// </summary>
        [DllImport("SiUSBXp.Dll")]
        public static extern int SI_GetNumDevices(ref uint lpwdNumDevices);

        /// <summary>
        /// lpvDeviceString is passed by ref to the first byte of a buffer, so callers pass element
        /// 0 of an array of at least SI_MAX_DEVICE_STRLEN bytes; dwFlags picks one of the
        /// SI_RETURN_ constants.
        /// </summary>
        [DllImport("SiUSBXp.Dll")]
        public static extern int SI_GetProductString(uint dwDeviceNum, ref byte lpvDeviceString, uint dwFlags);

        /// <summary>
        /// This function opens the device and
        /// specifies that the device is a USB device.
        /// </summary>
        //SI_STATUS SI_Open(DWORD dwDevice, HANDLE *cyHandle);
        [DllImport("SiUSBXp.Dll")]
        public static extern int SI_Open(uint dwDevice, ref uint cyHandle);

        /// <summary>
        /// Releases the handle obtained from SI_Open; the handle should not be used afterwards.
        /// </summary>
        [DllImport("SiUSBXp.Dll")]
        public static extern int SI_Close(uint cyHandle);

        /*
        SI_STATUS = SI_Read(
                SI_HANDLE cyHandle,
                PVOID     lpBuffer,
                DWORD     dwBytesToRead,
                LPDWORD   lpdwBytesRead
                OVERLAPPED *) 
         */
        [DllImport("SiUSBXp.Dll")]
        public static extern int SI_Read([In] uint cyHandle, [In, Out] ref byte lpBuffer, [In] int dwBytesToRead, [In, Out] ref int lpdwBytesreturned, [In] int lpOverlapped);

        /*
        SI_STATUS SI_Write(
                SI_HANDLE cyHandle,
                PVOID     lpBuffer,
                DWORD     dwBytesToWrite,
                LPDWORD   lpdwBytesWritten,  // pointer to the variable that receives the number of bytes 
                                             // written. Set to NULL if overlapped I/O is used.
                OVERLAPPED *lpOverlapped     // Set to NULL since no overlapped option available
        */
        [DllImport("SiUSBXp.Dll")]
        public static extern int SI_Write([In] uint cyHandle, [In, Out] ref byte lpBuffer, [In] int dwBytesToWrite, [In, Out] ref int lpdwBytesWritten, [In] int lpOverlapped);

        /// <summary>
        /// Takes no handle, so the timeouts set here are not tied to one open device.
        /// </summary>
        [DllImport("SiUSBXp.Dll")]
        public static extern int SI_SetTimeouts([In] int dwReadTimeout, [In] int dwWriteTimeout);

        [DllImport("SiUSBXp.Dll")]
        public static extern int SI_GetTimeouts([In, Out] ref int lpdwReadTimeout, [In, Out] ref int lpdwWriteTimeout);

        /// <summary>
        /// Queue status comes back as SI_RX_EMPTY, SI_RX_OVERRUN or SI_RX_READY, and the byte count
        /// says how much SI_Read can fetch.
        /// </summary>
        [DllImport("SiUSBXp.Dll")]
        public static extern int SI_CheckRXQueue([In] uint cyHandle, [In, Out] ref uint lpdwNumBytesInQueue,  [In, Out] ref uint lpdwQueueStatus);

        /// <summary>
        /// Each flag is a byte, nonzero to flush that direction, zero to leave it.
        /// </summary>
        [DllImport("SiUSBXp.Dll")]
        public static extern int SI_FlushBuffers([In] uint cyHandle, [In] byte flushTransmit, [In] byte flushReceived );
        #endregion

        //----------------------------------------------
        // Utility Functions
        //----------------------------------------------
        /// <summary>
        /// Converts a byte array to a string.
        /// This may be better handled by using 
        /// System.Text.Encoding.ASCII.GetString(bytearray,0,bytearray.Length);
        /// </summary>
        public static string ConvertToString(byte[] str)
        {
            // ASCII decoding turns any byte above 0x7F into '?', so non-ASCII product strings are
            // not kept.
            String strVal = System.Text.Encoding.ASCII.GetString(str, 0, str.Length);
            // The native side fills a fixed buffer and marks the end with a null; everything from
            // the first '\0' on is padding and is cut off.
            int indexVal = strVal.IndexOf("\0");
            if (indexVal < 0)
                return strVal;
            return strVal.Substring(0, indexVal);
        }

        /// <summary>
        /// This functions returns a description that corresponds to the first parameter, USBXpressStatus
        /// </summary>
        public static string GetUSBXpressError(int USBXpressStatus)
        {
            switch (USBXpressStatus)
            {
                case SI_SUCCESS: return "Success! No USBXpress error";
                case SI_DEVICE_NOT_FOUND: return "USBXpress error: Device not found.";
                case SI_INVALID_HANDLE: return "USBXpress error: Invalid handle.";
                case SI_READ_ERROR: return "USBXpress error: Read operation failed.";
                case SI_RX_QUEUE_NOT_READY:
                    return "USBXpress error: There is no data available. The Receive queue is empty.";
                case SI_WRITE_ERROR: return "USBXpress error: Write operation failed.";
                case SI_RESET_ERROR: return "USBXpress error: Reset error.";
                case SI_INVALID_PARAMETER:
                    return "USBXpress error: An invalid parameter was passed to a DLL function.";
                case SI_INVALID_REQUEST_LENGTH: return "USBXpress error: Invalid request length";
                case SI_DEVICE_IO_FAILED:
                    return "USBXpress error: Device IO failed. The device may have been removed.";
                case SI_INVALID_BAUDRATE: return "USBXpress error: Invalid baud rate.";
                case SI_FUNCTION_NOT_SUPPORTED:
                    return "USBXpress error: Function not supported for the specified device.";
                case SI_GLOBAL_DATA_ERROR:
                    return "USBXpress error: Global data cannot be retrieved. Reload the DLL.";
                case SI_SYSTEM_ERROR_CODE:
                    return "USBXpress error: System error in the operating system. See AN169 for more information on how to get the error information.";
                case SI_READ_TIMED_OUT: return "USBXpress error: Read timed out.";
                case SI_WRITE_TIMED_OUT: return "USBXpress error: Write timed out.";
                // Reached for any code not defined above, including negative values.
                default: return "UXBXpress: Something is really, really wrong. This value should not be returned.";

            }

        }
    }
}
