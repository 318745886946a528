using System;
using System.Collections;

namespace FrequencyPlanner
{
	/// <summary>
	/// Rational Fraction Class -   A rational number can be written as the ratio of two integers.  That is,
	///         a rational number is any number that can be expressed as
	///          n
	///         -
	///          d
	/// Where n and d are integers and d is nonzero.  Obviously, if n =
	/// 1, then the "x/1" reduces to an integer.  The default constructor for RationalFraction will automatically
	/// set the RationalF.n = 0 and RationalF.d = 1. RationalF.w is always
	/// a positive integer. It is in the structure to combine integers and fractions into one valid number.
	/// When dealing with division or multiplication of
	/// or base pair numbers, the whole number part of the fraction can be lopped off.  For instance, 
	///      15               3
	///     --- multiplied by ---   is  45/30 which can be re-written as 3/2.  When displaying
	///      5               2
	/// RationalA, RationalA.ToString() will return a string that can display "1  1/2"
	/// </summary>
	public class RationalFraction
	{
		/// <summary>
		/// The value is w + n/d, never negative since every field is unsigned. SimplifyMyself
		/// leaves n &lt; d in lowest terms, with zero as 0/1. The fields are public, so other
		/// states can exist, and comparisons simplify a copy first.
		/// </summary>
		public UInt64 w;
		public UInt64 n;
		/// <summary>
		/// d is expected to be nonzero; the conversions and double comparisons divide by it.
		/// </summary>
		public UInt64 d;


		#region Constructors
		public RationalFraction()
		{
			// Zero is stored as 0/1 so that d is not zero.
			this.w = 0;
			this.n = 0;
			this.d = 1;
		}

		/// <summary>
		/// This is a copy constructor for the RationalFraction class.
		/// </summary>
		/// <param name="f"></param>
		public RationalFraction( RationalFraction f )
		{
			// Field-by-field copy with no simplification. The operators use it to simplify copies
			// without changing their arguments.
			this.w = f.w;
			this.n = f.n;
			this.d = f.d;
		}

		/// <summary> This constructor accepts a decimal value and internally takes the 
		/// decimal and converts it to a rational fraction.  It is best to use the copy constructor
		/// if the decimal is a repeating number because accuracy may be lost.
		/// </summary>
		/// <param name="number">The decimal number.  Please note that your decimal number
		/// cannot be repeating.</param>
		public RationalFraction(decimal number)
		{
			// Negative values are rejected because every field is unsigned. The Int64 and double
			// constructors route here too.
			if( number < 0 )
			{
				throw new ArgumentOutOfRangeException("number", "The fraction cannot be a negative number");
			}
			RationalFraction r = Rationalize(number);
			this.w = r.w;
			this.n = r.n;
			this.d = r.d;
		}

		/// <summary> This constructor accepts a double value and internally takes the 
		/// double and converts it to a rational fraction.  It is best to use the decimal constructor
		/// for a more accurate result.  If the decimal number is missing calculations might be
		/// affected due to the rounding of the double number.  Also, it is best to use the copy constructor
		/// if the double is a repeating number because accuracy may be lost.
		/// </summary>
		/// <param name="number">The double number.  Please note that your double number
		/// cannot be repeating.</param>
		public RationalFraction(double number):this((decimal)number)
		{
		}

		/// <summary> This constructor accepts an integer value and internally takes the 
		/// integer and converts it to a rational fraction.  This constructor cannot
		/// handle fraction portions of the number.  For better viewing please use the ToString()
		/// method only when a fraction needs to be displayed.  In all calculations a whole number's
		/// fraction is zero and will be handled automatically by the program.
		/// </summary>
		/// <param name="number">The Int64.</param>
		public RationalFraction(Int64 number):this((decimal)number)
		{
		}

		/// <summary> This constructor accepts an unsigned integer value and internally takes the 
		/// integer and converts it to a rational fraction.  This constructor cannot
		/// handle fraction portions of the number.  For better viewing please use the ToString()
		/// method only when a fraction needs to be displayed.  In all calculations a whole number's
		/// fraction is zero and will be handled automatically by the program.
		/// </summary>
		/// <param name="number">The UInt64.</param>
		public RationalFraction(UInt64 number):this((decimal)number)
		{
		}
		#endregion

		#region Interface Implementations
		/// <summary>
		/// Creates a new RationalFraction that is a copy of the current instance.
		/// </summary>
		/// <returns>A copy of this instance of the RationalFraction.</returns>
		public object Clone()
		{
			RationalFraction r = new RationalFraction();
			r.d = this.d;
			r.n = this.n;
			r.w = this.w;
			return r;
		}    
		#endregion

		#region Methods
		/// <summary>
		/// This method converts the RationalFraction to a double.  Conversions to other primitive
		/// types are not supported at this time.  Double is supported to allow for 
		/// certain calculations like multiplying by a decimal and for increased accuracy.
		/// </summary>
		/// <returns>Returns a double value that is broken down into components
		/// d*w as the whole number.
		/// n*d^-1 as the decimal. 
		/// So the double value equals d*w + n*d^-1.</returns>
		public double ConvertToDouble()
		{
			// Example: 1 1/2 (w=1, n=1, d=2) gives (2+1)/2.0 = 1.5. Dividing by a double avoids
			// integer division, which would drop the fraction.
			return (((w*d)+n)/(double)d);
		}

		/// <summary>
		/// This method converts the RationalFraction to a decimal.  Conversions to other primitive
		/// types are not supported at this time.  Decimal is supported to allow for 
		/// certain calculations like multiplying by a decimal and for increased accuracy.
		/// </summary>
		/// <returns>Returns a decimal value that is broken down into components
		/// d*w as the whole number.
		/// n*d^-1 as the decimal. 
		/// So the decimal value equals d*w + n*d^-1.</returns>
		public decimal ConvertToDecimal()
		{
			// Dividing by a decimal keeps the fraction, but non-terminating values such as 1/3
			// come back rounded.
			return (((w*d)+n)/(decimal)d);
		}

		/// <summary>
		/// Force a RationalFraction to simplify.  (i.e. reduce a RationalFraction by pulling out the GCD( n, d ).
		/// </summary>
		public void SimplifyMyself()
		{
			// The n == d branch also catches 0/0, so GCD below always gets at least one nonzero
			// argument and never returns zero to divide by.
			if( n != d)
			{
				// Example: 45/30 has GCD 15 and becomes 3/2. The steps below then carry 1 into w
				// and leave 1/2.
				UInt64 gcd = GCD(n, d);
				// A zero numerator reduces to 0/1 because GCD(0, d) is d.
				n /= gcd;
				d /= gcd;
				// Whole units held in the numerator move into w, e.g. 1 for 3/2. When n < d, h is
				// 0 and nothing moves.
				UInt64 h = (UInt64)Math.Floor((double)n/(double)d);
				w += h;
				// After reduction n and d share no factor, so n can only be a multiple of d when d
				// is 1. In that case n becomes 0, leaving the whole number in w over 0/1.
				if(Math.Abs((double)n) > d)
				{
					n -= (h*d);
				}
			}
			else
			{
				// Equal numerator and denominator is exactly one whole unit, e.g. 6/6 from
				// multiplying 1 1/2 by 2/3.
				n = 0;
				d = 1;
				w++;
			}
		}

		/// <summary>
		/// Compares whether one rational fraction equals another.
		/// </summary>
		/// <param name="obj">Raitonal Fraction to compare to.</param>
		/// <returns></returns>
		public override bool Equals(Object obj)
		{
			// Compares raw fields without simplifying, so 2/4 and 1/2 are not Equals although ==
			// holds. A null obj, or one that is not a RationalFraction, throws rather than
			// returning false.
			RationalFraction f = (RationalFraction)obj;
			return ((f.d == d) && (f.w == w) && (f.n == n));
		}

		/// <summary>
		/// Serves as a hash function for a particular type.
		/// </summary>
		/// <returns></returns>
		public override int GetHashCode()
		{
			// The hash depends only on the value (w*d+n)/d, so objects whose fields are Equals
			// always hash alike. The value is taken as a double and its own hash is returned.
			return ( (w*d+n)/(double)d ).GetHashCode();
		}
		#endregion

		#region Static Methods
		/// <summary> Rationalize is a static function that takes a decimal value and converts it to a rational fraction.
		/// This is a class method that is meant to be used without instantiating a RationalF object.
		/// This method can also be called by the decimal constructor to produce a RationalFraction object.
		/// Decimal values with 16 digits or more after the decimal will lead to inaccurate
		/// or completely wrong results.  It is best to use the copy constructor if this occurs
		/// as no conversion takes place when using the copy constructor.  Only the algebraic
		/// relationships between d, w, and n are maintained.
		/// </summary>
		/// <param name="number">The decimal value you want to convert to a RationalFraction.</param>
		/// <returns>The RationalFraction that mimics the decimal.  Accurate up to 16 digits after
		/// the decimal point.  16 and above will lead to inaccuracies.</returns>
		public static RationalFraction Rationalize(decimal number)
		{
			RationalFraction rational = new RationalFraction();
			rational.w = (UInt64)(double)Math.Floor((double)number);
			decimal next = number - rational.w;
			// decimal.ToString keeps trailing zeros of the scale, so 0.50m counts two digits. The
			// extra factor of 10 is removed later by SimplifyMyself.
			string nextNumber = next.ToString();
			// When no "." is present, IndexOf returns -1 and the whole string length counts as
			// digits; a zero remainder prints as "0", giving d = 10 and n = 0, reduced to 0/1.
			// This only enlarges d, and the numerator is scaled by the same d.
			int indexDecimal = nextNumber.IndexOf(".");
			// Example: 2.75m gives w = 2, next = 0.75, two digits, d = 100, n = 75, reduced to 2
			// 3/4.
			int decimalDigits = (nextNumber.Length - (indexDecimal + 1) );
			rational.d = Truncate(Math.Pow(10, decimalDigits));
			// round equals decimalDigits unless Truncate shortened d. Taking it from d's digit
			// count rounds the remainder to the precision d can carry. Since d stays below 10^19,
			// at most 18 digits after the point survive.
			int round = (rational.d.ToString().Length-1);
			rational.n = Truncate((double)(Math.Round(next, round)*(decimal)rational.d));
			rational.SimplifyMyself();
			return rational;
		}

		/// <summary> A static helper method that chops off any digits that will overflow UInt64.MaxValue  
		/// </summary>
		/// <param name="number"> number is the double that may overflow UInt64.MaxValue</param>
		/// <returns>the double turned into an UInt64 after chopping off digits that will overflow UInt64.MaxValue</returns>

		private static UInt64 Truncate(double number)
		{
			// Math.Pow(2,63)-1 rounds back to 2^63 in double, which is still below
			// UInt64.MaxValue, so the final cast cannot overflow. Each pass drops one decimal
			// digit, e.g. 10^20 becomes 10^18.
			for(UInt64 ui = (UInt64) (Math.Pow(2,63)-1); number>ui; )
			{
				number /= 10;
			}
			return (UInt64)number;
		}

		/// <summary> A class method to Simplify a RationalFraction and return a new simplified
		/// fraction.  It is cleaner to handle as it is not a method of a particular
		/// RationalF object.
		/// </summary>
		/// <param name="f">A RationalFraction to simplify.</param>
		/// <returns>The simplified RationalFraction.</returns>
		public static RationalFraction Simplify(RationalFraction f)
		{
			// Works on a copy, so f is left unchanged.
			RationalFraction rational = new RationalFraction(f);
			rational.SimplifyMyself();
			return rational;
		}
		/// <summary>
		/// Returns a RationalFraction where the RationalFraction is reduced to a numerator and a 
		/// denominator.  If the value is not an even divisor of the denominator, the fraction
		/// is left alone.
		/// </summary>
		/// <param name="f">Original RationalFraction.</param>
		/// <returns>Returns an unsimplified RationalFraction.</returns>
		public static RationalFraction Unsimplify( RationalFraction f )
		{
			RationalFraction temp = new RationalFraction();
			// Improper form: 1 1/2 becomes 3/2 with w = 0. The result is not reduced.
			temp.n = f.w*f.d + f.n;
			temp.d = f.d;
			temp.w = 0;
			return temp;
		}

		/// <summary> A greatest common denominator method on signed long integers.
		/// </summary>
		/// <param name="a">A signed long integer.</param>
		/// <param name="b">A signed long integer.</param>
		/// <returns>The greatest common denominator of a and b.</returns>

		static public Int64 GCD(Int64 a, Int64 b)
		{
			  // Math.Abs throws OverflowException for Int64.MinValue. GCD(0, 0) returns 0.
			  a = Math.Abs(a);
			  b = Math.Abs(b);

			  while (a != 0 && b != 0)
			  {
				  if (a > b)
					  a %= b;
				  else
					  b %= a;
			  }

			  if (a == 0)
				  return b;

			  return a;
		}

		/// <summary> A greatest common denominator method on unsigned long integers.
		/// </summary>
		/// <param name="a">A unsigned long integer.</param>
		/// <param name="b">A unsigned long integer.</param>
		/// <returns>The greatest common denominator of a and b.</returns>
	
		static private UInt64 GCD(UInt64 a, UInt64 b)
		{
			// Euclid by remainder: GCD(45, 30) goes 45 % 30 = 15, then 30 % 15 = 0, returning 15.
			// It returns 0 only when both arguments are 0.
			while (a != 0 && b != 0)
			{
				if (a > b)
					a %= b;
				else
					b %= a;
			}

			if (a == 0)
				return b;

			return a;
		}

		/// <summary>
		/// Used to determine if the RationalFraction is a whole number.
		/// </summary>
		/// <returns> Returns true if the RationalFraction is a whole number.</returns>
		public bool IsWholeNumber()
		{
			// Only true for a reduced value; an unreduced 4/2 or 0/5 returns false. IsWhole
			// simplifies a copy first.
			return( n == 0 && d == 1 );
		}

		#endregion

		#region Operators
		/// <summary>
		/// Overrides the "/" operator. Returns a RationalFraction that represents the quotient of two RationalFractions
		/// Just call RationalFraction f1 = new RationalFaction(); rf3 = f1/f2.
		/// </summary>
		/// <param name="f1">First RationalFraction.(dividend)</param>
		/// <param name="f2">Second RationalFraction.(divisor)</param>
		/// <returns>The quotient of the two RationalFractions where f3 = f1/f2(IT IS NOT COMMUTATIVE).</returns>
		public static RationalFraction operator /(RationalFraction f1, RationalFraction f2)
		{
			RationalFraction f3 = new RationalFraction();
			f3.w = 0;
			// Dividing multiplies by the reciprocal, using improper numerators: 3/4 ÷ 4/5 gives
			// 3*5 / (4*4) = 15/16.
			f3.n = (f2.d*((f1.w*f1.d)+f1.n));
			f3.d = (f1.d*((f2.w*f2.d)+f2.n));
			f3.SimplifyMyself();
			return f3;
		} 

		/// <summary> A method for dividing a RationalFraction by a decimal value.
		///  For higher accuracy please cast the decimal into a RationalFraction.
		///  RationalFraction f1 = 12.5999m
		///  RationlaFraction f2 = new RationalFraction(2345);
		///  RationalFraction f3 = f2/f1;
		/// </summary>
		/// <param name="f">RationalFraction Object.(dividend)</param>
		/// <param name="d">Decimal Value(divisor).</param>
		/// <returns>Returns the quotient of the RationalFraction and decimal value.</returns>
		public static RationalFraction operator /(RationalFraction f, decimal d)
		{
			return f/(RationalFraction.Rationalize(d));
		}

		/// <summary> A method for dividing a decimal by a RationalFraction.
		/// For higher accruacy please cast the decimal into a RationalFraction.
		/// RationalFraction f1 = 12.5999m
		/// RationlaFraction f2 = new RationalFraction(2345);
		/// RationalFraction f3 = f1/f2;
		/// NOTE: Since this operator is not commutative always check the order of your 
		/// function carefully.
		/// </summary>
		/// <param name="d">Decimal Value(Dividend)</param>
		/// <param name="f">RationalFraction Object(Divisor).</param>
		/// <returns>Returns the quotient of the decimal and RationalFraction.</returns>
		public static RationalFraction operator /(decimal d, RationalFraction f)
		{
			return (RationalFraction.Rationalize(d)/f);
		}

		/// <summary>A class method for dividing RationalFractions.  Technically, calling the RationalFraction f1 / f2 is
		/// just syntax sugar of calling RationalFraction.divide( f1, f2 );  This method divides two rational fractions:
		///  ie. divide(3/4, 4/5)==15/16.
		/// </summary>
		/// <param name="f1">First RationalFraction.</param>
		/// <param name="f2">Second RationalFraction.</param>
		/// <returns>Returns a RationalFraction that is the quotient of the two inputs.</returns>
		public static RationalFraction divide(RationalFraction f1, RationalFraction f2)
		{
			return (f1/f2);
		}

		/// <summary>
		/// A class method for multiplying RationalFractions.  Technically, calling the RationalFraction
		/// f1 * f2 is just syntax sugar of calling RationalFraction.multiply( f1, f2 ); This method 
		/// multiplies two rational fractions: ie. multiply(3/4, 4/5)==12/20.
		/// </summary>
		/// <param name="f1">First RationalFraction.</param>
		/// <param name="f2">Second RationalFraction.</param>
		/// <returns>Returns a RationalFraction that is the product of the two inputs.</returns>
		public static RationalFraction multiply(RationalFraction f1, RationalFraction f2)
		{
			return (f1*f2);
		}

		/// <summary>
		/// A class method for adding RationalFractions.  Technically, calling the RationalFraction f1 + f2 is
		/// just syntactical sugar of calling RationalFraction.add( f1, f2 );
		/// This method adds two rational fractions: ie. 36b/10d + 25b/4d = 34b/5d.
		/// </summary>
		/// <param name="f1">First RationalFraction.</param>
		/// <param name="f2">Second RationalFraction.</param>
		/// <returns>Returns a RationalFraction that is the sum of the two inputs.</returns>
		public static RationalFraction add(RationalFraction f1, RationalFraction f2)
		{
			return (f1+f2);
		}
		/// <summary>
		/// A class method for subtracting RationalFractions.  Technically, calling the RationalFraction f1-f2 is
		/// just syntactical sugar of calling RationalFraction.subtract( f1, f2 );
		/// This method subtracts two rational fractions: ie. 35b/12d - 35b/21d = 70b/84d.
		/// </summary>
		/// <param name="f1">First RationalFraction.</param>
		/// <param name="f2">Second RationalFraction.</param>
		/// <returns>Returns a RationalFraction that is the difference of the two inputs.</returns>
		public static RationalFraction subtract(RationalFraction f1, RationalFraction f2)
		{
			return (f1-f2);
		}

		/// <summary>
		/// Overrides the "*" operator. Returns a RationalFraction that represents the product of two RationalFractions
		/// Just call RationalFraction f1 = new RationalFaction(); rf3 = f1*f2.
		/// </summary>
		/// <param name="f1">First RationalFraction.</param>
		/// <param name="f2">Second RationalFraction.</param>
		/// <returns>RationalFraction of the products of the two input RationalFractions.</returns>
		public static RationalFraction operator *(RationalFraction f1, RationalFraction f2)
		{
			RationalFraction f3 = new RationalFraction();
			// Numerators are taken in improper form so the whole parts take part in the product.
			// Example: 1 1/2 * 2/3 = (3*2)/(2*3) = 6/6, which SimplifyMyself turns into 1.
			f3.n = ((f1.w*f1.d+f1.n)*(f2.w*f2.d+f2.n));
			f3.d = (f1.d*f2.d);
			f3.SimplifyMyself();
			return f3;
		} 

		/// <summary>
		/// Overrides the "*" operator.  Returns a RationalFraction that represents the product
		/// of a RationalFraction and an integer.  For best results, convert the integer into a RationalFraction
		/// first.
		/// RationalFraction f1 = new RationalFraction();
		/// RationalFraction f2 = f1 * 1080;
		/// </summary>
		/// <param name="f">RationalFraction.</param>
		/// <param name="d">A difit.</param>
		/// <returns>A RationalFraction.</returns>
		public static RationalFraction operator *(RationalFraction f, int d)
		{
			RationalFraction r = new RationalFraction();
			// An int argument binds to the Int64 constructor, so a negative d throws
			// ArgumentOutOfRangeException.
			r = (f*(new RationalFraction(d)));
			return r;
		} 

		/// <summary>
		/// Overrides the "*" operator.  Returns a RationalFraction that represents the product
		/// of a RationalFraction and an integer.  For best results, convert the integer into a RationalFraction
		/// first.
		/// RationalFraction f1 = new RationalFraction();
		/// RationalFraction f2 = 1080 * f1;
		/// </summary>
		/// <param name="d">A digit.</param>
		/// <param name="f">RationalFraction.</param>
		/// <returns>A RationalFraction.</returns>
		public static RationalFraction operator *(int d, RationalFraction f)
		{
			return (f*d);
		}

		/// <summary>
		/// Overrides the "*" operator.  Returns a double that represents the product
		/// of a RationalFraction and a decimal.
		/// RationalFraction f1 = new RationalFraction();
		/// double d2 = 1.25 * f1;
		/// </summary>
		/// <param name="f">RationalFraction.</param>
		/// <param name="d">double.</param>
		/// <returns>A double.</returns>
		public static double operator*(RationalFraction f, double d)
		{
			// The result is a double, not an exact fraction.
			return (double)(f.ConvertToDouble()*d);
		}

		/// <summary>
		/// Overrides the "*" operator.  Returns a double that represents the product
		/// of a RationalFraction and a decimal.
		/// RationalFraction f1 = new RationalFraction();
		/// double d2 = f1 * 1.25;
		/// </summary>
		/// <param name="f">RationalFraction.</param>
		/// <param name="d">double.</param>
		/// <returns>A double.</returns>
		public static double operator*(double d, RationalFraction f)
		{
			return (double)(f*d);
		}

		/// <summary>
		/// Overrides the "+" operator. Returns a RationalFraction that represents the sum of two RationalFractions
		/// Just call RationalFraction f1 = new RationalFaction(); rf3 = f1+f2.
		/// </summary>
		/// <param name="f1">First RationalFraction.</param>
		/// <param name="f2">Second RationalFraction.</param>
		/// <returns>RationalFraction of the sum of two input RationalFractions.</returns>
		public static RationalFraction operator +(RationalFraction f1, RationalFraction f2)
		{
			RationalFraction f3 = new RationalFraction();
			// Whole parts add directly and only the fractions are cross-multiplied; any carry
			// moves into w in SimplifyMyself. Example: 1/2 + 3/4 gives 10/8, then 5/4, then 1 1/4.
			f3.w = f1.w+f2.w;
			f3.n = f1.n*f2.d + f2.n*f1.d;
			f3.d = f1.d*f2.d;
			f3.SimplifyMyself();
			return f3;
		} 
		/// <summary>
		/// Overrides the "+" operator.  Returns a RationalFraction that represents the sum
		/// of a RationalFraction and an integer.  For best results, convert the integer into a RationalFraction
		/// first.
		/// RationalFraction f1 = new RationalFraction();
		/// RationalFraction f2 = f1 + 1080;
		/// </summary>
		/// <param name="f">RationalFraction.</param>
		/// <param name="l">A digit.</param>
		/// <returns>A RationalFraction.</returns>
		public static RationalFraction operator +(RationalFraction f, long l)
		{
			// l goes through the Int64 constructor, so a negative l throws
			// ArgumentOutOfRangeException even when the sum would be non-negative.
			RationalFraction r = new RationalFraction(f+(new RationalFraction(l)));
			return r;
		}
		/// <summary>
		/// Overrides the "+" operator.  Returns a RationalFraction that represents the sum
		/// of a RationalFraction and an integer.  For best results, convert the integer into a RationalFraction
		/// first.
		/// RationalFraction f1 = new RationalFraction();
		/// RationalFraction f2 = 1080 + f1;
		/// </summary>
		/// <param name="l"></param>
		/// <param name="f"></param>
		/// <returns>A RationalFraction.</returns>
		public static RationalFraction operator +(long l, RationalFraction f)
		{
			RationalFraction r = new RationalFraction(f+(new RationalFraction(l)));
			return r;
		}
		/// <summary>
		/// Overrides the "++" operator. 
		/// </summary>
		/// <param name="f">RationalFraction</param>
		/// <returns>A RationalFraction.</returns>
		public static RationalFraction operator ++(RationalFraction f)
		{
			// f+1 binds to the long overload and returns a new instance. The operand is left
			// unchanged, so other references to it keep the old value.
			RationalFraction r = new RationalFraction(f+1);
			return r;
		}

		/// <summary>
		/// Overrides the "-" operator. Returns a RationalFraction that represents the difference of two RationalFractions
		/// Just call RationalFraction f1 = new RationalFaction(); rf3 = f1- f2.
		/// If rf2 > rf1, you'll generate an exception. ie. VALID_INPUT = 15/16 - 1/4.
		/// INVALID_INPUT = 1/4 - 15/16.
		/// </summary>
		/// <param name="f1">First RationalFraction.</param>
		/// <param name="f2">Second RationalFraction.</param>
		/// <returns>RationalFraction of the difference of two input RationalFractions.</returns>
		public static RationalFraction operator -(RationalFraction f1, RationalFraction f2)
		{
			RationalFraction f3 = new RationalFraction();
			f3.d = f1.d*f2.d;
			// Both sides are scaled to the common denominator f1.d*f2.d. The check must come
			// before the subtraction, because in an unchecked context UInt64 left - right with
			// right > left would wrap to a huge value instead of failing.
			UInt64 left = (((f1.d*f1.w)+f1.n)*f2.d);
			UInt64 right = (((f2.d*f2.w)+f2.n)*f1.d);
			if(right > left)
			{
				throw new ArgumentOutOfRangeException("f2 is greater than f1", "The f2 value is " + 
					"greater than f1 and will make a negative number. RationalFraction objects cannot be less than zero.");
			}
			// Example: 15/16 - 1/4 gives d = 64, left = 60, right = 16, n = 44, reduced to 11/16.
			f3.n = left-right;
			f3.SimplifyMyself();
			return f3;
		} 
		/// <summary>
		/// Checks if the RationalFraction is a whole number
		/// </summary>
		/// <param name="f">RationalFraction.</param>
		/// <returns>Boolean.</returns>
		public static bool IsWhole(RationalFraction f)
		{
			RationalFraction f3 = new RationalFraction(f);
			f3.SimplifyMyself();
			// After simplification only n matters, since a whole number always ends as n = 0, d =
			// 1.
			return (f3.n == 0);
		}

		/// <summary>
		/// Overrides the "less than" operator.  Returns whether a RationalFraction is
		/// less than another RationalFraction.
		/// </summary>
		/// <param name="f1">The RationalFraction on the left of the operator sign.</param>
		/// <param name="f2">The RationalFraction on the right of the operator sign.</param>
		/// <returns>True if f1 is less than f2, false otherwise.</returns>
		public static bool operator <(RationalFraction f1, RationalFraction f2)
		{
			RationalFraction r1 = new RationalFraction(f1);
			r1.SimplifyMyself();
			RationalFraction r2 = new RationalFraction(f2);
			r2.SimplifyMyself();
			// After simplifying, both fractional parts are below 1, so a different whole part
			// decides the order alone. Only equal whole parts need the cross-multiplied fractions,
			// e.g. 1 1/2 vs 1 2/3 compares 1*3 < 2*2. Working on copies leaves the arguments
			// unchanged.
			if(r1.w==r2.w)
			{
				return(r1.n*r2.d < r2.n*r1.d);
			}
			else
			{
				return(r1.w < r2.w);
			}
		}
		/// <summary>
		/// Overrides the "less than or equal to" operator.  Returns whether a RationalFraction is
		/// less than or equal to another RationalFraction.
		/// </summary>
		/// <param name="f1">The RationalFraction on the left of the operator sign.</param>
		/// <param name="f2">The RationalFraction on the right of the operator sign.</param>
		/// <returns>True if f1 less than or equal to f2, false otherwise.</returns>
		public static bool operator <=(RationalFraction f1, RationalFraction f2)
		{
			return(f1==f2||f1<f2);
		}

		/// <summary>
		/// Overrides the "greater than or equal to" operator.  Returns whether a RationalFraction is
		/// greater than or equal to another RationalFraction.
		/// </summary>
		/// <param name="f1">The RationalFraction on the left of the operator sign.</param>
		/// <param name="f2">The RationalFraction on the right of the operator sign.</param>
		/// <returns>True if f1 greater than or equal to f2, false otherwise.</returns>
		public static bool operator >=(RationalFraction f1, RationalFraction f2)
		{
			return(!(f1<f2));
		}

		/// <summary>
		/// Overrides the "greater than" operator.  Returns whether a RationalFraction is
		/// greater than another RationalFraction.
		/// </summary>
		/// <param name="f1">The RationalFraction on the left of the operator sign.</param>
		/// <param name="f2">The RationalFraction on the right of the operator sign.</param>
		/// <returns>True if f1 greater than to f2, false otherwise.</returns>
		public static bool operator >(RationalFraction f1, RationalFraction f2)
		{
			return(!(f1<=f2));
		}

		/// <summary>
		/// Overrides the "less than or equal to" operator.  Returns whether a RationalFraction is
		/// less than or equal to a decimal number.
		/// </summary>
		/// <param name="f1">The RationalFraction on the left of the operator sign.</param>
		/// <param name="d1">The decimal on the right of the operator sign.</param>
		/// <returns>True if f1 less than or equal to d1, false otherwise.</returns>
		public static bool operator <=(RationalFraction f1, double d1)
		{ 
			// Compared through a double, so values that differ beyond double precision can compare
			// equal. Any comparison with NaN is false, so < and >= are not complements here.
			return ((f1.w*f1.d+f1.n)/(double)(f1.d) <= d1);
		}

		/// <summary>
		/// Overrides the "less than" operator.  Returns whether a RationalFraction is
		/// less than a decimal number.
		/// </summary>
		/// <param name="f1">The RationalFraction on the left of the operator sign.</param>
		/// <param name="d1">The decimal on the right of the operator sign.</param>
		/// <returns>True if f1 less than d1, false otherwise.</returns>
		public static bool operator <(RationalFraction f1, double d1)
		{ 
			return ((f1.w*f1.d+f1.n)/(double)(f1.d) < d1);
		}

		/// <summary>
		/// Overrides the "Greater than or equal to" operator.  Returns whether a RationalFraction is
		/// greater than or equal to a decimal number.
		/// </summary>
		/// <param name="f1">The RationalFraction on the left of the operator sign.</param>
		/// <param name="d1">The decimal on the right of the operator sign.</param>
		/// <returns>True if f1 greater than or equal to d1, false otherwise.</returns>
		public static bool operator >=(RationalFraction f1, double d1)
		{ 
			return ((f1.w*f1.d+f1.n)/(double)(f1.d) >= d1);
		}

		/// <summary>
		/// Overrides the "greater than" operator.  Returns whether a RationalFraction is
		/// greater than a decimal number.
		/// </summary>
		/// <param name="f1">The RationalFraction on the left of the operator sign.</param>
		/// <param name="d1">The decimal on the right of the operator sign.</param>
		/// <returns>True if f1 greater than d1, false otherwise.</returns>
		public static bool operator >(RationalFraction f1, double d1)
		{ 
			return ((f1.w*f1.d+f1.n)/(double)(f1.d) > d1);
		}

		/// <summary>
		/// Overrides the "less than or equal to" operator.  Returns whether a RationalFraction is
		/// less than or equal to a decimal number.
		/// </summary>
		/// <param name="d1">The decimal on the left of the operator sign.</param>
		/// <param name="f1">The RationalFraction on the right of the operator sign.</param>
		/// <returns>True if d1 less than or equal to f1, false otherwise.</returns>
		public static bool operator <=(double d1, RationalFraction f1)
		{ 
			return (d1 <= (f1.w*f1.d+f1.n)/(double)(f1.d));
		}

		/// <summary>
		/// Overrides the "less than" operator.  Returns whether a RationalFraction is
		/// less than a decimal number.
		/// </summary>
		/// <param name="d1">The decimal on the left of the operator sign.</param>
		/// <param name="f1">The RationalFraction on the right of the operator sign.</param>
		/// <returns>True if d1 less than f1, false otherwise.</returns>
		public static bool operator <(double d1, RationalFraction f1)
		{ 
			return (d1 < (f1.w*f1.d+f1.n)/(double)(f1.d));
		}

		/// <summary>
		/// Overrides the "greater than or equal to" operator.  Returns whether a RationalFraction is
		/// greater than or equal to a decimal number.
		/// </summary>
		/// <param name="d1">The decimal on the left of the operator sign.</param>
		/// <param name="f1">The RationalFraction on the right of the operator sign.</param>
		/// <returns>True if d1 greater than or equal to f1, false otherwise.</returns>
		public static bool operator >=(double d1, RationalFraction f1)
		{ 
			return (d1 >= (f1.w*f1.d+f1.n)/(double)(f1.d));
		}

		/// <summary>
		/// Overrides the "greater than" operator.  Returns whether a RationalFraction is
		/// greater than a decimal number.
		/// </summary>
		/// <param name="d1">The decimal on the left of the operator sign.</param>
		/// <param name="f1">The RationalFraction on the right of the operator sign.</param>
		/// <returns>True if d1 greater than f1, false otherwise.</returns>
		public static bool operator >(double d1, RationalFraction f1)
		{ 
			return (d1 > (f1.w*f1.d+f1.n)/(double)(f1.d));
		}

		/// <summary>
		/// Overrides the "==" operator.  Returns whether a RationalFraction is
		/// exactly equal to another RationalFraction.
		/// </summary>
		/// <param name="f1">The RationalFraction on the left of the operator sign.</param>
		/// <param name="f2">The RationalFraction on the right of the operator sign.</param>
		/// <returns>True if f1 exactly equal to f2, false otherwise.</returns>
		public static bool operator ==(RationalFraction f1, RationalFraction f2)
		{
			// Equality compares simplified copies, so 2/4 == 1/2 is true even though Equals on the
			// same pair is false. A null operand throws NullReferenceException in the copy
			// constructor.
			RationalFraction r1 = new RationalFraction(f1);
			r1.SimplifyMyself();
			RationalFraction r2 = new RationalFraction(f2);
			r2.SimplifyMyself();
			return (r1.w==r2.w&&r1.n==r2.n&&r1.d==r2.d);
		}

		/// <summary> Overrides the "!=" operator.  Returns whether a RationalFraction is not
		/// equal to another RationalFraction.
		/// </summary>
		/// <param name="f1">The RationalFraction on the left of the operator sign.</param>
		/// <param name="f2">The RationalFraction on the right of the operator sign.</param>
		/// <returns>True if f1 is not equal to f2, false otherwise.</returns>
		public static bool operator !=(RationalFraction f1, RationalFraction f2)
		{
			return !(f1==f2);
		}

		/// <summary> A class method for testing greater than other than using "greater than" operator.
		/// Technically, calling the f1 > f2 is 
		/// just syntax sugar of calling RationalFraction.greaterThan(f1, f2).
		/// </summary>
		/// <param name="f1"> First RationalFraction. </param>
		/// <param name="f2"> Second RationalFraction. </param>
		/// <returns> Returns whether f1 > f2. </returns>
		public static bool greaterThan(RationalFraction f1, RationalFraction f2)
		{
			return(f1>f2);
		}

		/// <summary> A class method for testing less than other than using "less than" operator.
		/// Technically, calling the f1 &lt; f2 is 
		/// just syntax sugar of calling RationalFraction.lessThan(f1, f2).
		/// </summary>
		/// <param name="f1"> First RationalFraction. </param>
		/// <param name="f2"> Second RationalFraction. </param>
		/// <returns> Returns whether f1 &lt; f2. </returns>
		public static bool lessThan(RationalFraction f1, RationalFraction f2)
		{
			return(f1<f2);
		}

		/// <summary> A class method for obtaining the greatest common denominator of two RationalFractions.
		/// </summary>
		/// <param name="f1">First RationalFraction.</param>
		/// <param name="f2">Second RationalFraction.</param>
		/// <returns>The greatest common denominator of the two input RationalFractions.</returns>
		public static RationalFraction GCD( RationalFraction f1, RationalFraction f2 )
		{
			// Subtractive Euclid on fractions: the result is the largest fraction that divides
			// both a whole number of times, e.g. GCD(1/2, 1/3) steps to 1/6. Each step is one
			// subtraction, so GCD(1000, 1) loops 1000 times.
			RationalFraction fix = new RationalFraction(0);
			if( f1 == fix )
			{
				// A zero f1 returns the f2 reference itself, not a copy.
				return f2;
			}
			while( f2 != fix )
			{
				if( f1 > f2 )
				{
					// -= assigns a new object to the local parameter, so the caller's instances
					// are not modified. The branch keeps the larger value on the left, so operator
					// - never throws here.
					f1 -= f2;
				}
				else
				{
					f2 -= f1;
				}
			}
			return f1;
		}

		public override string ToString()
		{
			// Prints a mixed number with two spaces, e.g. "1  1/2", and a zero fraction prints
			// only w, so zero prints "0". Fields print as stored, so an unreduced 3/2 prints
			// "3/2".
			if( this.n != 0)
			{
				if( this.w == 0)
					return(this.n.ToString() + "/" + this.d.ToString());
				else
					return(this.w.ToString() + "  " + this.n.ToString() + "/" + this.d.ToString());
			}
			else
				return(this.w.ToString());
		}
		#endregion

		/// <summary>
		/// A prebuilt sorter to sort an arraylist of RationalFractions in ascending order.
		/// ex: float_ArrayList.Sort(RationalFraction.AscendingSorter)
		/// </summary>
		public static IComparer AscendingSorter { get { return new SortFractionAscendingComparer(); } }
		/// <summary>
		/// A prebuilt sorter to sort an arraylist of RationalFractions in descending order.
		/// ex: float_ArrayList.Sort(RationalFraction.DescendingSorter)
		/// </summary>
		public static IComparer DescendingSorter { get { return new SortFractionDescendingComparer(); } }

		#region SorterClasses
		/// <summary>
		/// Used by the dll user to sort an arraylist of RationalFractions in ascending order.
		/// Just do rationalArray.Sort(RationalFraction.AscendingSorter).
		/// </summary>
		private class SortFractionAscendingComparer:IComparer
		{
		#region IComparer Members

			public int Compare(object first, object second)
			{
				// first and second are typed object, so these == tests compare references. They
				// never reach the overloaded operator, whose copy constructor would dereference a
				// null operand. Nulls sort before every value.
				if(first==null&&second==null)
					return 0;
				else if(first == null)
					return -1;
				else if(second==null)
					return 1;

				// Elements that are not RationalFraction throw InvalidCastException. Both tests
				// simplify copies, so unreduced equal values compare as 0.
				if((RationalFraction)first<(RationalFraction)second)
					return -1;
				else if( (RationalFraction)first==(RationalFraction)second )
					return 0;
				else
					return 1;
			}

			#endregion
		}

		/// <summary>
		/// Used by the dll user to sort an arraylist of RationalFractions in descending order.
		/// Just do rationalArray.Sort(RationalFraction.DescendingSorter).
		/// </summary>
		private class SortFractionDescendingComparer:IComparer
		{
		#region IComparer Members

			public int Compare(object first, object second)
			{
				// Mirror of the ascending comparer: nulls go last and larger values come first.
				if(first==null&&second==null)
					return 0;
				else if(first == null)
					return 1;
				else if(second==null)
					return -1;

				if((RationalFraction)first<(RationalFraction)second)
					return 1;
				else if( (RationalFraction)first==(RationalFraction)second )
					return 0;
				else
					return -1;
			}

			#endregion
		}
		#endregion	
	}
}
