/*
 * Computes an 8-bit CRC one byte at a time as a fixed set of XOR equations on individual bits,
 * with no lookup table or loop; a caller chains bytes by passing each returned value back in as
 * the crc argument for the next byte.
 */
namespace FlexClock
{
	public class CRC
	{
		public static int RunCRC8(int data, int crc)
		{
           
            
            //Logic expressions for each bit
            int data_7;
            int data_6;
            int data_5;
            int data_4;
            int data_3;
            int data_2;
            int data_1;
            int data_0;

            // Only bits 0 to 7 of data and crc are read, so anything above the low byte is
            // ignored.
            data_7 = (data >> 7) & 1;
            data_6 = (data >> 6) & 1;
            data_5 = (data >> 5) & 1;
            data_4 = (data >> 4) & 1;
            data_3 = (data >> 3) & 1;
            data_2 = (data >> 2) & 1;
            data_1 = (data >> 1) & 1;
            data_0 = data & 1;

            //Separate out the bits current CRC
            int crc_7;
            int crc_6;
            int crc_5;
            int crc_4;
            int crc_3;
            int crc_2;
            int crc_1;
            int crc_0;

            crc_7 = (crc >> 7) & 1;
            crc_6 = (crc >> 6) & 1;
            crc_5 = (crc >> 5) & 1;
            crc_4 = (crc >> 4) & 1;
            crc_3 = (crc >> 3) & 1;
            crc_2 = (crc >> 2) & 1;
            crc_1 = (crc >> 1) & 1;
            crc_0 = crc & 1;

            //CRC carried calculations
            int CRC_back_7 = data_5 ^ crc_5 ^ data_6 ^ crc_6 ^ data_7 ^ crc_7;
            int CRC_back_6 = data_4 ^ crc_4 ^ data_5 ^ crc_5 ^ data_6 ^ crc_6;
            int CRC_back_5 = data_3 ^ crc_3 ^ data_4 ^ crc_4 ^ data_5 ^ crc_5;
            int CRC_back_4 = data_2 ^ crc_2 ^ data_3 ^ crc_3 ^ data_4 ^ crc_4;
            int CRC_back_3 = data_7 ^ crc_7 ^ data_1 ^ crc_1 ^ data_2 ^ crc_2 ^ data_3 ^ crc_3;
            int CRC_back_2 = data_6 ^ crc_6 ^ data_0 ^ crc_0 ^ data_1 ^ crc_1 ^ data_2 ^ crc_2;
            int CRC_back_1 = data_6 ^ crc_6 ^ data_0 ^ crc_0 ^ data_1 ^ crc_1;
            int CRC_back_0 = data_6 ^ crc_6 ^ data_7 ^ crc_7 ^ data_0 ^ crc_0;

            // Reassembles the bits into a value from 0 to 255; for example, data 1 with crc 0 sets
            // only bits 0, 1 and 2, giving 7.
            int CRC_new = 128 * CRC_back_7 + 64 * CRC_back_6 + 32 * CRC_back_5 + 16 * CRC_back_4 + 8 * CRC_back_3 + 4 * CRC_back_2 + 2 * CRC_back_1 + CRC_back_0;

            return CRC_new;
		}
	}
}
