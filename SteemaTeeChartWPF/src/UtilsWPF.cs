/*
 * Converts colours, rectangles, points and cursors between WPF types and System.Drawing or the
 * chart's own types, and converts colours to and from hex strings and transparency percentages.
 * Array overloads map each element through the matching single-value overload. Conversions from
 * WPF to System.Drawing round doubles through Utils.Round, while the reverse direction only
 * widens. An all-zero ARGB value counts as the empty colour in EmptyColor, ColorIsEmpty,
 * ColorToHex and FillBitmap. FillBitmap asks its callbacks for a cell index and colour per pixel,
 * writes BGRA bytes at offsets aligned by FromPixelFormat, and returns the image flipped
 * vertically.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;


namespace Steema.TeeChart.WPF
{
	// Summary:
	//     Static methods for managing WPF colors, rectangles, etc.
	//     You can use this static class for working with cursors, colors etc.
	public static class UtilsWPF
	{
		// Summary:
		//     Returns an empty Rect structure.
		//     //
		// Returns:
		//     The empty rectangle.
		public static Rect EmptyRectangle
		{
			get
			{
				// Rect.Empty is WPF's marker rectangle with infinite position and
				// negative-infinite size, not a zero rectangle at the origin; IsRectEmpty accepts
				// both forms.
				return Rect.Empty;
			}
		}
		//
		// Summary:
		//     Returns an empty Point structure.
		//     //
		// Returns:
		//     The empty Point.
		public static Point EmptyPoint { get; }


        //
        // Summary:
        //     Returns the hexadecimal String from the specified Color structure.
        //
        // Parameters:
        //   color:
        //     The Color structure to evaluate.
        //     //
        // Returns:
        //     The color as a hexadecimal String.
        public static string ColorToHex(Color color)
        {
            // Passing true selects the alpha-first wpf layout, so this overload's output has four
            // components.
            return UtilsWPF.ColorToHex(color, true);
        }
        //
        // Summary:
        //     Returns the hexadecimal String from the specified Color structure.
        //
        // Parameters:
        //   color:
        //     The Color structure to evaluate.
        //
        //   ARGB:
        //     If set the alpha component is included in front of the color components, else it is left out.
        //     //
        // Returns:
        //     The color as a hexadecimal String.
        public static string ColorToHex(Color color, bool ARGB)
        {
            // true maps to HexFormat.wpf (alpha, red, green, blue) and false to HexFormat.win
            // (red, green, blue only); the none layout can be reached only through the
            // three-argument overload.
            return UtilsWPF.ColorToHex(color, ARGB ? Utils.HexFormat.wpf : Utils.HexFormat.win);
        }

        //
        // Summary:
        //     Returns an empty Color structure.
        //     //
        // Returns:
        //     The empty color.
        public static Color EmptyColor
        {
            get
            {
                // All four channels are zero, i.e. transparent black; Colors.Transparent has white
                // channels with alpha 0, so it does not equal this value.
                return Color.FromArgb(0, 0, 0, 0);
            }
        }

        // Summary:
        //     Returns the hexadecimal String from the specified Color structure.
        //
        // Parameters:
        //   color:
        //     The Color structure to evaluate.
        //
        //   format:
        //     The order of the color components.
        //     //
        // Returns:
        //     The color as a hexadecimal String.
        public static string ColorToHex(Color color, Utils.HexFormat format)
        {
            // Only the exact all-zero colour takes this branch, and both formats give the bare "#"
            // marker; non-empty colours get no "#" prefix at all.
            if (color.Equals(UtilsWPF.EmptyColor))
            {
                if (format == Utils.HexFormat.win)
                {
                    return "#";
                }
                return "#";
            }

            // "X2" formatting pads each component to two digits: for A=255, R=16, G=32, B=10
            // the wpf result is "FF10200A", eight characters, and the length does not vary
            // with the values.
            string alpha = color.A.ToString("X2");
            string red = color.R.ToString("X2");
            string green = color.G.ToString("X2");
            string blue = color.B.ToString("X2");

            string[] array;
            // wpf puts alpha first, none puts alpha last, and any other value, including win,
            // drops alpha; the colour above gives "10200AFF" with none and "10200A" with win.
            if (format == Utils.HexFormat.wpf)
            {
                array = new string[] { alpha, red, green, blue };
            }
            else if (format == Utils.HexFormat.none)
            {
                array = new string[] { red, green, blue, alpha };
            }
            else
            {
                array = new string[] { red, green, blue };
            }
            return string.Concat(array);
        }

        //
        // Summary:
        //     Converts a hexadecimal ARGB string to a Color.
        //     //
        // Parameters:
        //   color:
        //     The hexadecimal string, alpha first.
        //
        // Returns:
        //     The Color, or EmptyColor when no string is given.
        public static Color HexToColor(string color)
        {
            // Needs at least eight hex digits and no leading "#": a shorter string makes Substring
            // throw ArgumentOutOfRangeException, and a non-hex character makes byte.Parse throw
            // FormatException. Only null falls back to EmptyColor, so ColorToHex output is
            // accepted only when every component had two digits.
            if (color != null)
            {
                byte r = byte.Parse(color.Substring(0, 2), System.Globalization.NumberStyles.AllowHexSpecifier);
                byte g = byte.Parse(color.Substring(2, 2), System.Globalization.NumberStyles.AllowHexSpecifier);
                byte b = byte.Parse(color.Substring(4, 2), System.Globalization.NumberStyles.AllowHexSpecifier);
                byte alpha = byte.Parse(color.Substring(6, 2), System.Globalization.NumberStyles.AllowHexSpecifier);

                // FromArgb takes alpha first, so the first digit pair becomes alpha and the next
                // three become red, green and blue: "80FF0000" gives alpha 0x80 and pure red.
                return FromArgb(r, g, b, alpha);
            }
            return EmptyColor;
        }

        public static Transform TransformItentity()
        {
            // Returns the shared Transform.Identity instance rather than building a new transform.
            return Transform.Identity;
        }

        /// <summary>
        ///     Returns the specified cursor enum value in a cursor.
        /// </summary>
        /// <param name="cursorType">
        ///     The cursor enum value to be converted.
        /// </param>
        /// <returns>
        ///     The converted Cursor. If the converted enum value no assigned to a cursor then return an arrow cursor because this is configuration default.
        /// </returns>
        public static System.Windows.Input.Cursor GetCursor(Steema.TeeChart.Drawing.CursorType cursorType)
        {
            Cursor result;
            // Each chart cursor maps to the WPF cursor of the same name, except NoMoveHoriz and
            // NoMoveVert, which reuse SizeWE and SizeNS, so two chart values share each of those
            // cursors.
            switch (cursorType)
            {
                case Steema.TeeChart.Drawing.CursorType.No:
                    result = Cursors.No;
                    break;
                case Steema.TeeChart.Drawing.CursorType.Arrow:
                    result = Cursors.Arrow;
                    break;
                case Steema.TeeChart.Drawing.CursorType.AppStarting:
                    result = Cursors.AppStarting;
                    break;
                case Steema.TeeChart.Drawing.CursorType.Cross:
                    result = Cursors.Cross;
                    break;
                case Steema.TeeChart.Drawing.CursorType.Help:
                    result = Cursors.Help;
                    break;
                case Steema.TeeChart.Drawing.CursorType.IBeam:
                    result = Cursors.IBeam;
                    break;
                case Steema.TeeChart.Drawing.CursorType.SizeAll:
                    result = Cursors.SizeAll;
                    break;
                case Steema.TeeChart.Drawing.CursorType.SizeNESW:
                    result = Cursors.SizeNESW;
                    break;
                case Steema.TeeChart.Drawing.CursorType.SizeNS:
                    result = Cursors.SizeNS;
                    break;
                case Steema.TeeChart.Drawing.CursorType.SizeNWSE:
                    result = Cursors.SizeNWSE;
                    break;
                case Steema.TeeChart.Drawing.CursorType.SizeWE:
                    result = Cursors.SizeWE;
                    break;
                case Steema.TeeChart.Drawing.CursorType.UpArrow:
                    result = Cursors.UpArrow;
                    break;
                case Steema.TeeChart.Drawing.CursorType.Wait:
                    result = Cursors.Wait;
                    break;
                case Steema.TeeChart.Drawing.CursorType.Hand:
                    result = Cursors.Hand;
                    break;
                case Steema.TeeChart.Drawing.CursorType.NoMoveHoriz:
                    result = Cursors.SizeWE;
                    break;
                case Steema.TeeChart.Drawing.CursorType.NoMoveVert:
                    result = Cursors.SizeNS;
                    break;
                // Any value not listed, including an integer cast to CursorType outside the enum,
                // falls back to Arrow instead of throwing.
                default:
                    result = Cursors.Arrow;
                    break;
            }
            return result;
        }

        /// <summary>
        ///     Returns the specified System.Drawing.Color structure in a System.Windows.Media.Color structure that has
        ///     same alpha, red, green and blue value.
        /// </summary>
        /// <param name="color">
        ///    The System.Drawing.Color structure to be converted.
        /// </param>
        /// <returns>
        ///    The converted System.Windows.Media.Color structure.
        /// </returns>
        public static System.Windows.Media.Color GetColor(this System.Drawing.Color color)
        {
            // Channels are copied byte for byte, so nothing is lost in either direction, and a
            // colour taken through both GetColor overloads keeps its ARGB values.
            return System.Windows.Media.Color.FromArgb(color.A, color.R, color.G, color.B);
        }

        /// <summary>
        ///     Returns the specified System.Windows.Media.Color structure in a System.Drawing.Color structure that has
        ///     same alpha, red, green and blue value.
        /// </summary>
        /// <param name="color">
        ///    The System.Windows.Media.Color structure to be converted.
        /// </param>
        /// <returns>
        ///    The converted System.Drawing.Color structure.
        /// </returns>
        public static System.Drawing.Color GetColor(this System.Windows.Media.Color color)
        {
            // System.Drawing.Color.FromArgb yields an unnamed colour, and System.Drawing.Color
            // equality also compares names, so the result for Colors.Red does not equal
            // System.Drawing.Color.Red even though the ARGB values match.
            return System.Drawing.Color.FromArgb(color.A, color.R, color.G, color.B);
        }

        /// <summary>
        ///     Returns the specified array System.Drawing.Color structure in a array of System.Windows.Media.Color structure that has
        ///     same alpha, red, green and blue value.
        /// </summary>
        /// <param name="color">
        ///    The array of System.Drawing.Color structure to be converted.
        /// </param>
        /// <returns>
        ///    The array of converted System.Windows.Media.Color structure.
        /// </returns>
        public static System.Windows.Media.Color[] GetColor(System.Drawing.Color[] color)
        {
            // Converts element by element through the single-colour overload into a new array of
            // the same length and order; a null array makes Select throw ArgumentNullException.
            return color.Select(color => UtilsWPF.GetColor(color)).ToArray();
        }

        /// <summary>
        ///     Returns the specified array of System.Windows.Media.Color structure in a array of a System.Drawing.Color structure that has
        ///     same alpha, red, green and blue values.
        /// </summary>
        /// <param name="color">
        ///    The array of System.Windows.Media.Color structures to be converted.
        /// </param>
        /// <returns>
        ///    The converted array of System.Drawing.Color structure.
        /// </returns>
        public static System.Drawing.Color[] GetColor(System.Windows.Media.Color[] color)
        {
            // Same element-wise mapping in the other direction, with the same behaviour on a null
            // array.
            return color.Select(color => UtilsWPF.GetColor(color)).ToArray();
        }


        internal static ImageSource GetIcon(string name)
        {
            return null;
        }


        /// <summary>
        ///     Creates a new Rect structure that contains the specified left-edge, top, right-edge and
        ///     bottom coordinates.
        /// </summary>
        /// <param name="left">
        ///     Left coordinate for this rectangle.
        ///  </param>
        /// <param name="top">
        ///     Top coordinate for this rectangle.
        ///  </param>
        /// <param name="right">
        ///     Right coordinate for this rectangle.
        /// </param>
        /// <param name="bottom">
        ///     Bottom coordinate for this rectangle.
        ///  </param>
        /// <returns>
        ///     The new System.Windows.Rect structure that contains the specified left, top, right
        ///     and bottom coordinates.
        /// </returns>
        public static System.Windows.Rect FromLTRB(double left, double top, double right, double bottom)
        {
            // Rect(Point, Point) builds the smallest rectangle holding both points, so swapped
            // edges are normalised: FromLTRB(10, 5, 2, 1) gives X=2, Y=1, Width=8, Height=4 and
            // never a negative size.
            Point p1 = new Point(left, top);
            Point p2 = new Point(right, bottom);

            return new Rect(p1, p2);
        }

        /// <summary>
        ///     Creates a new System.Drawing.Rectangle structure that contains the specified left-edge,
        ///     top, right-edge and bottom coordinates.
        /// </summary>
        /// <param name="left">
        ///     The left coordinate for this rectangle.
        /// </param>
        /// <param name="top">The top coordinate for this rectangle.</param>
        /// <param name="right">
        ///     The right coordinate for this rectangle.
        /// </param>
        /// <param name="bottom">
        ///     The bottom coordinate for this rectangle.
        /// </param>
        /// <returns>
        ///     The new System.Drawing.Rectangle structure that contains the specified left, top,
        ///     right and bottom coordinates.
        /// </returns>
        public static System.Drawing.Rectangle FromLTRB(int left, int top, int right, int bottom)
        {
            // Unlike the double overload, System.Drawing.Rectangle.FromLTRB does not reorder the
            // edges, so FromLTRB(10, 0, 2, 0) gives Width -8. Int arguments pick this overload.
            return System.Drawing.Rectangle.FromLTRB(left, top, right, bottom);
        }

        /// <summary>
        ///     Returns the specified System.Drawing.RectangleF as a System.Windows.Rect.
        /// </summary>
        /// <param name="r">
        ///     The System.Drawing.RectangleF structure to be converted.
        /// </param>
        /// <returns>
        ///     The converted System.Windows.Rect structure.
        /// </returns>
        public static System.Windows.Rect GetRect(System.Drawing.RectangleF r)
        {
            // The float edges widen to double, and the double arguments make overload resolution
            // choose the WPF FromLTRB rather than the int one.
            return FromLTRB((double)r.Left, (double)r.Top, (double)r.Right, (double)r.Bottom);
        }

        /// <summary>
        ///     Returns the specified System.Drawing.Rectangle as a System.Windows.Rect.
        /// </summary>
        /// <param name="r">
        ///     The System.Drawing.Rectangle structure to be converted.
        /// </param>
        /// <returns>
        ///     The converted System.Windows.Rect structure.
        /// </returns>
        public static System.Windows.Rect GetRect(System.Drawing.Rectangle r)
        {
            // Without the double casts the int edges would bind to the System.Drawing overload,
            // whose Rectangle result cannot be returned as a System.Windows.Rect.
            return FromLTRB((double)r.Left, (double)r.Top, (double)r.Right, (double)r.Bottom);
        }

        /// <summary>
        ///     Returns the specified System.Windows.Rect as a System.Drawing.Rectangle.
        /// </summary>
        /// <param name="r">The System.Windows.Rect structure to be converted.</param>
        /// <returns>The converted System.Drawing.Rectangle structure.</returns>
        public static System.Drawing.Rectangle GetRect(System.Windows.Rect r)
        {
            // Each edge is rounded on its own, and the int overload then takes width and height
            // from the rounded edges, so the size may differ from Width and Height rounded
            // directly.
            return FromLTRB(Utils.Round(r.Left), Utils.Round(r.Top), Utils.Round(r.Right), Utils.Round(r.Bottom));
        }

        /// <summary>
        ///     Returns the specified Point structure in a Point structure.
        /// </summary>
        /// <param name="p">The Point structure to be converted.</param>
        /// <returns>The converted Point.</returns>
        public static System.Drawing.Point GetPoint(Point p)
        {
            // Both coordinates pass through Utils.Round, so fractional positions are lost, and
            // converting back with the System.Drawing.Point overload does not restore them.
            return new System.Drawing.Point(Utils.Round(p.X), Utils.Round(p.Y));
        }

        /// <summary>
        ///     Returns the specified Point structure in a Point structure.
        /// </summary>
        /// <param name="p">The Point structure to be converted.</param>
        /// <returns>The converted System.Windows.Point.</returns>
        public static System.Windows.Point GetPoint(System.Drawing.Point p)
        {
            // Widening int to double is exact, so this direction never loses information.
            return new Point(p.X, p.Y);
        }

        /// <summary>
        ///     Returns the specified System.Drawing.PointF structure in a System.Windows.Point structure. 
        /// </summary>
        /// <param name="p">The System.Drawing.PointF structure to be converted.</param>
        /// <returns>The converted System.Windows.Point.</returns>
        public static System.Windows.Point GetPoint(System.Drawing.PointF p)
        {
            // Widening float to double is exact.
            return new Point(p.X, p.Y);
        }

        /// <summary>
        ///     Returns the array of System.Drawing.PointF structures as an array of System.Windows.Point structures.
        /// </summary>
        /// <param name="p">The PointF structure to be converted.</param>
        /// <returns>The array of converted System.Windows.Point structures.</returns>
        public static System.Windows.Point[] GetPoint(System.Drawing.PointF[] p)
        {
            // The element type decides which single-point overload the lambda calls; here it is
            // the PointF one, and a null array makes Select throw.
            return p.Select(d => UtilsWPF.GetPoint(d)).ToArray();
        }

        /// <summary>
        ///     Returns the array of System.Drawing.Point structures as an array of System.Windows.Point structures.
        /// </summary>
        /// <param name="p">The System.Drawing.Point structure to be converted.</param>
        /// <returns>The array of converted System.Windows.Point structures.</returns>
        public static System.Windows.Point[] GetPoint(System.Drawing.Point[] p)
        {
            // Each element goes through the System.Drawing.Point overload, so the conversion is
            // exact.
            return p.Select(d => UtilsWPF.GetPoint(d)).ToArray();
        }


        /// <summary>
        ///     Returns the array of System.Windows.Point structures as an array of System.Drawing.Point structures.
        /// </summary>
        /// <param name="p">The System.Windows.Point structure to be converted.</param>
        /// <returns>The array of converted System.Drawing.Point structures.</returns>
        public static System.Drawing.Point[] GetPoint(System.Windows.Point[] p)
        {
            // Each element goes through the rounding overload, so every point is rounded as in the
            // single-point conversion.
            return p.Select(d => UtilsWPF.GetPoint(d)).ToArray();
        }

        /// <summary>
        ///     Returns the array of Steema.TeeChart.Drawing.PointDouble structures as an array of System.Windows.Point structures.
        /// </summary>
        /// <param name="p">
        ///     The Steema.TeeChart.Drawing.PointDouble structure to be converted.
        /// </param>
        /// <returns>
        ///     The array of converted System.Windows.Point structures.
        /// </returns>
        public static System.Windows.Point[] GetPoint(Steema.TeeChart.Drawing.PointDouble[] p)
        {
            // Each element goes through the PointDouble overload below.
            return p.Select(d => UtilsWPF.GetPoint(d)).ToArray();
        }

        /// <summary>
        ///     Returns the Steema.TeeChart.Drawing.PointDouble structures as an System.Windows.Point structures.
        /// </summary>
        /// <param name="p">
        ///     The Steema.TeeChart.Drawing.PointDouble structure to be converted.
        /// </param>
        /// <returns>
        ///     The converted System.Windows.Point structures.
        /// </returns>
        public static System.Windows.Point GetPoint(Steema.TeeChart.Drawing.PointDouble p)
        {
            // The PointDouble's X and Y are copied into the WPF point.
            return new System.Windows.Point(p.X, p.Y);
        }

        /// <summary>
        ///     Enlarges the specified System.Windows.Rect structure by a specified amount.
        /// </summary>
        /// <param name="r">The System.Windows.Rect structure to be enlarged.</param>
        /// <param name="width">The amount to inflate this.</param>
        /// <param name="height">The amount to inflate this System.Windows.Rect structure.</param>
        public static void InflateRect(ref System.Windows.Rect r, int width, int height)
        {
            // Rect is a struct, so the caller's rectangle changes only because it is passed by
            // ref. Each side moves outward by the given amount, so Rect(0, 0, 10, 10) inflated by
            // 2 and 3 becomes (-2, -3, 14, 16); Rect.Inflate throws InvalidOperationException on
            // Rect.Empty.
            r.Inflate(width, height);
        }


        /// <summary>
        ///     Moves the System.Windows.Rect a specified distance
        /// </summary>
        /// <param name="r">The System.Windows.Rect structure.</param>
        /// <param name="offsetX">The amount to offset the x-component.</param>
        /// <param name="offsetY">The amount to offset the y-component.</param>
        public static void OffsetRect(ref System.Windows.Rect r, double offsetX, double offsetY)
        {
            // This also relies on ref because Rect is a value type; Rect.Offset throws
            // InvalidOperationException on Rect.Empty, such as the value from EmptyRectangle.
            r.Offset(offsetX, offsetY);
        }

        /// <summary>
        ///     Creates a System.Windows.Media.Color structure from the specified 8-bit alpha, red, green and blue values.
        /// </summary>
        /// <param name="a">The alpha component.</param>
        /// <param name="r">The red component.</param>
        /// <param name="g">The green component.</param>
        /// <param name="b">The blue component.</param>
        /// <returns>A new System.Windows.Color structure.</returns>
        public static System.Windows.Media.Color FromArgb(byte a, byte r, byte g, byte b)
        {
            // Alpha comes first in the argument order, and HexToColor depends on that order when
            // it passes its first digit pair in the a position.
            return System.Windows.Media.Color.FromArgb(a, r, g, b);
        }

        /// <summary>
        ///     Computes whether the specified System.Windows.Color structure is empty.
        /// </summary>
        /// <param name="color">The given System.Windows.Color sturct to test with.</param>
        /// <returns>
        ///     True if the specified System.Windows.Color structure is empty.
        /// </returns>
        public static bool ColorIsEmpty(System.Windows.Media.Color color)
        {
            // This is an exact match against the all-zero ARGB value of EmptyColor, so alpha 0
            // with any non-zero channel, such as Colors.Transparent, is not empty.
            return color.Equals(System.Windows.Media.Color.FromArgb(0, 0, 0, 0));
        }

        /// <summary>
        ///     Gets the alpha blending value of the specified System.Windows.Media.Color to percent.
        /// </summary>
        /// <param name="color">The given System.Windows.Media.Color sturct.</param>
        /// <returns>
        ///     Returns the alpha blending value of the specified System.Windows.Media.Color to percent.
        /// </returns>
        public static int Transparency(System.Windows.Media.Color color)
        {
            // A fully opaque colour returns 0 at once.
            if (color.A != 255)
            {
                // Scales the missing alpha from 0..255 to a 0..100 percentage: A=128 gives 0.39216
                // × 127 ≈ 49.8 before rounding, and A=0 gives about 100.
                return Utils.Round(0.39216 * (255 - color.A));
            }
            else
            {
                return 0;
            }
        }

        /// <summary>
        ///     Return transparent color from transparent value.
        /// </summary>
        /// <param name="transparency">The transparent value.</param>
        /// <param name="color">The given colour.</param>
        /// <returns>Return transparent colour.</returns>
        public static Color TransparentColor(int transparency, Color color)
        {
            // This inverts Transparency with alpha = (100 - transparency) × 2.55, so 0 gives 255,
            // 100 gives 0 and 50 gives 127.5 before rounding. Only red, green and blue are taken
            // from color. transparency should lie in 0..100, because the byte cast of a rounded
            // value outside 0..255 wraps in an unchecked context.
            return UtilsWPF.FromArgb((byte)Utils.Round((100 - transparency) * 2.55), color.R, color.G, color.B);
        }

        //
        // Summary:
        //     Check to if an rectangle is empty.
        //
        // Parameters:
        //   rect:
        //     The given Rectangle structure.
        //
        // Returns:
        //     True if the specified rectangle structure is empty.
        public static bool IsRectEmpty(System.Windows.Rect rect)
        {
            // Two cases count as empty: WPF's Rect.Empty and a zero-size rectangle at the origin.
            // A zero-size rectangle elsewhere, such as at (5, 5), is not empty by this test.
            return rect == System.Windows.Rect.Empty || rect == UtilsWPF.FromLTRB(0d, 0d, 0d, 0d);
        }

        //
        // Summary:
        //     Return a new bitmap of the given data.
        //
        // Parameters:
        //   tmpBounds:
        //     The given Rectangle to modify it.
        //
        //   width:
        //     The integer to get the width value.
        //
        //   height:
        //     The integer to get the height value.
        //
        //   fXStartIndex:
        //     The given integer to get the fXSatartIndex to get the right value.
        //
        //   fZStartIndex:
        //     The given integer to get the fZSatartIndex to get the right value.
        //
        //   valueColor:
        //     The function pointer to color the bitmap.
        //
        //   index:
        //     The function pointer where we are getting the indexes.
        //
        // Returns:
        //     Return a new BitmapSource filled with the colors from valueColor.
        public static BitmapSource FillBitmap(System.Drawing.Rectangle tmpBounds, int width, int height, int fXStartIndex, int fZStartIndex, Func<int, System.Drawing.Color> valueColor, Func<int, int, int> index)
        {
            // This one-pixel bitmap only supplies the DPI (96), pixel format and palette of the
            // result; the loop writes four bytes per pixel, matching the 32-bit BGRA layout a
            // RenderTargetBitmap uses.
            RenderTargetBitmap renderTargetBitmap = new RenderTargetBitmap(1, 1, 96.0, 96.0, PixelFormats.Default);
            double num;
            int num2;
            double endX;

            // A zero fXStartIndex scans x from 0 to Right - 1 and asks index for column x + 1; any
            // other value scans from Left to Right inclusive and passes x unchanged. With Right =
            // 10 and fXStartIndex = 0, x runs 0..9 and index receives columns 1..10.
            if (!Convert.ToBoolean(fXStartIndex))
            {
                num = 0.0;
                num2 = 1;
                endX = tmpBounds.Right - 1;
            }
            else
            {
                num = (double)tmpBounds.Left;
                num2 = 0;
                endX = tmpBounds.Right;
            }
            double num3;
            int num4;
            double endY;

            // The vertical axis follows the same rule, using fZStartIndex, tmpBounds.Top and
            // Bottom, and the row offset num4.
            if (!Convert.ToBoolean(fZStartIndex))
            {
                num3 = 0.0;
                num4 = 1;
                endY = tmpBounds.Bottom - 1;
            }
            else
            {
                num3 = (double)tmpBounds.Top;
                num4 = 0;
                endY = tmpBounds.Bottom;
            }
            System.Windows.Media.Color white = System.Windows.Media.Colors.White;
            double dpiX = renderTargetBitmap.DpiX;
            double dpiY = renderTargetBitmap.DpiY;
            PixelFormat format = renderTargetBitmap.Format;
            BitmapPalette palette = renderTargetBitmap.Palette;
            // Bytes per row, rounded up to whole bytes: width 10 at 32 bits per pixel gives (320 +
            // 7) / 8 = 40. The buffer holds exactly width × height pixels, whatever tmpBounds
            // spans.
            int stride = (width * format.BitsPerPixel + 7) / 8;
            byte[] array = new byte[stride * height];
            int stride2 = stride;
            int startX = 0;
            // Copies the single source pixel to offset 0. Every other byte starts at zero, so
            // pixels the loop never writes stay zero.
            renderTargetBitmap.CopyPixels(array, stride2, startX);

            for (double num5 = num3; num5 <= endY; num5 += 1.0)
            {
                for (double num6 = num; num6 <= endX; num6 += 1.0)
                {
                    // This leaves the whole rest of the row, not one pixel. Because x starts at
                    // its lowest value, a start of -1 or less skips every row, and a row at -1 or
                    // less is skipped entirely.
                    if (num6 <= -1.0 || num5 <= -1.0)
                    {
                        break;
                    }

                    // index maps a column and row to a data index, or to -1 when no cell is there;
                    // with a zero start index the coordinates arrive shifted by one, as set up
                    // above.
                    int index2 = index(Utils.Round(num6) + num2, Utils.Round(num5) + num4);
                    System.Windows.Media.Color color;
                    if (index2 != -1)
                    {
                        color = UtilsWPF.GetColor(valueColor(index2));
                        // An all-zero colour, which includes System.Drawing.Color.Empty after
                        // conversion, is painted white like a missing cell, so an empty value
                        // never shows as transparent.
                        if (color == UtilsWPF.EmptyColor)
                        {
                            color = white;
                        }
                    }
                    else
                    {
                        color = white;
                    }

                    // The byte offset is measured from the scan start, four bytes per pixel plus
                    // whole rows: x = start + 3 and y = start + 2 with stride 40 give 3 × 4 + 2 ×
                    // 40 = 92. For whole-number coordinates and a 32-bit stride both terms are
                    // already multiples of 4, so FromPixelFormat returns the offset as is.
                    int position = UtilsWPF.FromPixelFormat((num6 - num) * 4.0 + (num5 - num3) * stride);

                    // A pixel whose offset would pass the end of the buffer, for example when
                    // tmpBounds spans more rows than height, is dropped instead of throwing. The
                    // bytes go in B, G, R, A order.
                    if (position + 3 < array.Length)
                    {
                        array[position + 3] = color.A;
                        array[position + 2] = color.R;
                        array[position + 1] = color.G;
                        array[position] = color.B;
                    }
                }
            }

            // The 180-degree rotation flips both axes, and the horizontal -1 scale undoes the
            // left-right flip. The net effect is a vertical flip, so buffer row 0 becomes the
            // bottom row of the returned image.
            TransformGroup transformGroup = new TransformGroup();
            transformGroup.Children.Add(new RotateTransform(180.0));
            transformGroup.Children.Add(new ScaleTransform(-1, 1, 0.0, 0.0));
            return new TransformedBitmap(BitmapSource.Create(width, height, dpiX, dpiY, format, palette, array, stride), transformGroup);
        }

        // Summary:
        //     Static method to shift image indexes to left to get a better and efficient aligment.
        //
        // Parameters:
        //   x:
        //     The indendent value to our our shift calculation.
        //
        // Returns:
        //     Returns an integer with the correct indencies to shift the image.
        internal static int FromPixelFormat(double x)
        {
            // Snaps an offset down to a multiple of 4 so that a write starts on a pixel boundary:
            // 10 % 4 = 2 gives 8, while 8 stays 8. C#'s % keeps the sign of the dividend, so -6
            // becomes -4, which moves negative values toward zero.
            double num = x % 4.0;
            if (num != 0.0)
            {
                x -= num;
                return Utils.Round(x);
            }
            return Utils.Round(x);
        }

	}
}
