/*
 * Turns a chosen chip option into the fixed facts the planner needs about that part: its package,
 * whether it is programmed over I2C or by pins, its part-number string, its letter and its
 * divider-search mode. The constructor fills all of these once, from a switch on the option.
 * ToRegMapFileString passes the part number on for the register map file. A small enum also names
 * the numeric source codes for a clock output.
 */
namespace Si5351
{
	public class Si535xDef
	{
		/// <summary>
		/// Package the option maps to; an option the constructor does not match leaves it at its
		/// default, MSOP10, the first enum member.
		/// </summary>
		public Si535xDef.Package pkg;

		/// <summary>
		/// True when part uses I2C. False when part uses PIN control.
		/// </summary>
		public bool useI2C;

		/// <summary>
		/// Part letter designator (A, B or C).
		/// </summary>
		public char letter;

		/// <summary>
		/// Part number, e.g "Si5351A-x-GM".
		/// </summary>
		public string partNumber;
		/// <summary>
		/// Divider-search mode tied to the letter: in every constructor case, A parts get
		/// Generator, B parts get VCXO and C parts get PLL.
		/// </summary>
		public FrequencyPlanner.Si5350FindDividers.Si5350Mode mode;
		/// <summary>
		/// The option this definition was built from; it is set before the switch, so it is kept
		/// even when no case matches.
		/// </summary>
		public ChipTypeOption opt;
		/// <summary>
		/// Returns the partNumber to be used in the register map's partNumber= string
		/// </summary>
		public string ToRegMapFileString()
		{
			string s = "";
			// Returns partNumber unchanged, so for an option the switch does not handle, the
			// result is null.
			s = partNumber;
			return s;
		}

		public enum Package
		{
			MSOP10,
			QSOP24,
			QFN20
		}
		
		/// <summary>
		/// In each part number the suffix follows the package: GT for MSOP10, GU for QSOP24 and GM
		/// for QFN20. The x is kept as written.
		/// </summary>
		public Si535xDef(ChipTypeOption opt)
		{
			this.opt = opt;
			// Each I2C option builds an Si5351 part number and each PIN option an Si5350 one, and
			// useI2C follows that split.
			switch(opt)
			{
				case ChipTypeOption.Si5351A_I2C_MSOP:
					this.pkg = Package.MSOP10;
					this.useI2C = true;
					this.partNumber = "Si5351A-x-GT";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.Generator;
					this.letter = 'A';
					break;
				case ChipTypeOption.Si5351A_I2C_QFN:
					this.pkg = Package.QFN20;
					this.useI2C = true;
					this.partNumber = "Si5351A-x-GM";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.Generator;
					this.letter = 'A';
					break;
				case ChipTypeOption.Si5351A_I2C_QSOP:
					this.pkg = Package.QSOP24;
					this.useI2C = true;
					this.partNumber = "Si5351A-x-GU";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.Generator;
					this.letter = 'A';
					break;
				case ChipTypeOption.Si5351B_I2C_QFN:
					this.pkg = Package.QFN20;
					this.useI2C = true;
					this.partNumber = "Si5351B-x-GM";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.VCXO;
					this.letter = 'B';
					break;
				case ChipTypeOption.Si5351B_I2C_QSOP:
					this.pkg = Package.QSOP24;
					this.useI2C = true;
					this.partNumber = "Si5351B-x-GU";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.VCXO;
					this.letter = 'B';
					break;
				case ChipTypeOption.Si5351C_I2C_QFN:
					this.pkg = Package.QFN20;
					this.useI2C = true;
					this.partNumber = "Si5351C-x-GM";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.PLL;
					this.letter = 'C';
					break;
				case ChipTypeOption.Si5351C_I2C_QSOP:
					this.pkg = Package.QSOP24;
					this.useI2C = true;
					this.partNumber = "Si5351C-x-GU";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.PLL;
					this.letter = 'C';
					break;
				case ChipTypeOption.Si5350A_PIN_MSOP:
					this.pkg = Package.MSOP10;
					this.useI2C = false;
					this.partNumber = "Si5350A-x-GT";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.Generator;
					this.letter = 'A';
					break;
				case ChipTypeOption.Si5350A_PIN_QSOP:
					this.pkg = Package.QSOP24;
					this.useI2C = false;
					this.partNumber = "Si5350A-x-GU";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.Generator;
					this.letter = 'A';
					break;
				case ChipTypeOption.Si5350A_PIN_QFN:
					this.pkg = Package.QFN20;
					this.useI2C = false;
					this.partNumber = "Si5350A-x-GM";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.Generator;
					this.letter = 'A';
					break;
				case ChipTypeOption.Si5350B_PIN_MSOP:
					this.pkg = Package.MSOP10;
					this.useI2C = false;
					this.partNumber = "Si5350B-x-GT";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.VCXO;
					this.letter = 'B';
					break;
				case ChipTypeOption.Si5350B_PIN_QSOP:
					this.pkg = Package.QSOP24;
					this.useI2C = false;
					this.partNumber = "Si5350B-x-GU";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.VCXO;
					this.letter = 'B';
					break;
				case ChipTypeOption.Si5350B_PIN_QFN:
					this.pkg = Package.QFN20;
					this.useI2C = false;
					this.partNumber = "Si5350B-x-GM";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.VCXO;
					this.letter = 'B';
					break;
				case ChipTypeOption.Si5350C_PIN_MSOP:
					this.pkg = Package.MSOP10;
					this.useI2C = false;
					this.partNumber = "Si5350C-x-GT";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.PLL;
					this.letter = 'C';
					break;
				case ChipTypeOption.Si5350C_PIN_QSOP:
					this.pkg = Package.QSOP24;
					this.useI2C = false;
					this.partNumber = "Si5350C-x-GU";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.PLL;
					this.letter = 'C';
					break;
				case ChipTypeOption.Si5350C_PIN_QFN:
					this.pkg = Package.QFN20;
					this.useI2C = false;
					this.partNumber = "Si5350C-x-GM";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.PLL;
					this.letter = 'C';
					break;
				// ADYO is the only option with a fixed code in place of x; it is set up as an I2C
				// A part in QFN20.
				case ChipTypeOption.ADYO:
					this.pkg = Package.QFN20;
					this.useI2C = true;
					this.partNumber = "Si5351A-ADYO-GM";
					this.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.Generator;
					this.letter = 'A';
					break;
				// Unmatched options leave every field but opt at its default: useI2C false, letter
				// '\0', partNumber null, and mode at the enum's zero value.
				default:
					break;
			}
		}
	}

	/// <summary>
	/// The source codes of a clock output (CLKx_SRC, the drvN_clksel setting); 3 is the channel's
	/// own multisynth.
	/// </summary>
	public enum Si535xOutputClockSource
	{
		/// <summary>
		/// The explicit numbers are the codes themselves, so renumbering or reordering members
		/// would change which source a value selects.
		/// </summary>
		Xo = 0,
		ClkIn = 1,
		Fs0 = 2
	}
}
