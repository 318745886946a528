/*
 * Lists selectable chip types, numbered implicitly from zero in declared order.
 */
namespace FlexClock
{
    public enum ChipTypeOption
    {
   	Si5338all , 
	Si5338 ,
	Si5330 ,
	Si5334 ,
    Si5356,
    Si5356B,
    Si5335,
    Si5351, 
    Unknown
    };
}
