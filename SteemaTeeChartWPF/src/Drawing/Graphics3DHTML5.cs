/*
 * Turns chart drawing calls into text appended through AddToStream. Each constructor first stores
 * its output target, then calls Init, which writes a fixed style preamble at once. ShowImage then
 * writes the page head and canvas tag before handing over to base.ShowImage, and each shape
 * becomes ctx script lines. Fill state is written as a separate statement just before a shape
 * fills: DoColor or DoGradient sets fillStyle, and Set_Canvas_Pen writes pen text before each
 * stroke. Clipping, image, region and pixel calls write nothing.
 */
namespace Steema.TeeChart.WPF.Drawing
{
	using System;
	using System.IO;
	using System.Globalization;
	using System.Windows;
	using System.Windows.Media;
	using Steema.TeeChart.Drawing;

	public class Graphics3DHTML5 : Graphics3DVec
	{
		/// <summary>
		/// Numbers the gradient variables written by SetGradient. It is incremented before use, so
		/// the first gradient is gradient_1 and names never repeat within one instance's output.
		/// </summary>
		private int counter=0;


		/// <summary>
		/// Wraps the caller's stream in a UTF-16 (Encoding.Unicode) StreamWriter, so every
		/// character written takes two or more bytes.
		/// </summary>
		public Graphics3DHTML5(Stream istream, TChart c) : base(c)
		{
			swFromStream=new StreamWriter(istream,System.Text.Encoding.Unicode);
			Init();
		}
		/// <summary>
		/// Output is appended straight into the caller's StringBuilder, after any text it already
		/// holds.
		/// </summary>
		public Graphics3DHTML5(System.Text.StringBuilder istream, TChart c) : base(c)
		{
			sbStream=istream;
			Init();
		}

		/// <summary>
		/// Reset writes the preamble here, so every output starts with it, before any drawing text.
		/// </summary>
		private void Init()
		{
			iCanvasType=Steema.TeeChart.Drawing.CanvasType.HTML5Canvas;
			Reset();
		}
		
		/// <summary>
		/// Joins Left, Top, Width and Height with commas using the default ToString, which follows
		/// the current culture, unlike FloatToStr. For example, Rect(10,20,30,40) gives
		/// "10,20,30,40".
		/// </summary>
		private String Rect2String(Rect rect)
		{
			return rect.Left.ToString()+","+rect.Top.ToString()+","+rect.Width.ToString()+","+rect.Height.ToString();
		}
		
		protected override void DoText(double x, double y, String  text, double 
			degangle, Color c)
		{
			// Writes an opening font tag carrying the colour and, for Left, Center or Right
			// alignment, an align attribute. Any other TextAlign value adds no align attribute.
			AddToStream("<font color=\"#"+GetHexa(c)+"\" ");
			switch(TextAlign)
			{
				case TextAlignment.Left:    AddToStream("align=left"); break;
				case TextAlignment.Center:  AddToStream("align=center"); break;
				case TextAlignment.Right:   AddToStream("align=right"); break;
			}
			AddToStream(">");
			int size; 
			// Converts the point size by FontDPI and rounds it. For example, Font.Size 20 with
			// FontDPI() returning 2 gives size="10".
			size=Utils.Round(Font.Size/this.FontDPI());
			AddToStream("<FONT"+GetFontStyles()+" size=\""+size.ToString()+
				"\" face=\""+System.Net.WebUtility.HtmlEncode(Font.Name)+"\">");
			// The text is HTML-encoded before it is inserted, so characters such as < and & cannot
			// open markup. The position comes from x and y, offset 2 units down.
			AddToStream("<div style=\"position:absolute; left:"+FloatToStr(x)+
				"px;top:"+FloatToStr(y+2)+"px;visibility:visible;font-weight:normal\">"+System.Net.WebUtility.HtmlEncode(text)+"</div></FONT></font>");
		}


		
		/// <summary>
		/// Returns attribute text that starts with a space, or an empty string when the font is
		/// neither bold nor italic, so it can be concatenated straight after the tag name.
		/// </summary>
		private String GetFontStyles()
		{
			String res="";
			if(Font.Bold)
				res+=" style=\"font-weight:bold\"";
			if(Font.Italic)
				res=res==""?" style=\"font-style:italic\"":res.Insert(res.Length-1,";font-style:italic");
			return res;
		}

		
		protected override void InternalRect(ChartBrush b, Rect r, bool UsePen, bool IsRound)
		{
			// The guard reads this object's Brush and Pen, while fill decisions below use the
			// parameter b. A gradient on b takes precedence over its solid colour.
			if((Brush.Visible || Pen.Visible))
			{
				if(b.GradientVisible)
					DoGradient(b.Gradient,r);
				else if(b.Visible)
					DoColor(b);
				if (!IsRound)
				{
					if(b.GradientVisible || b.Visible)
						AddToStream("<div style=\""+Rect2String(r)+"\"> </div>");
					if(UsePen)
					{
						Set_Canvas_Pen ();
						AddToStream("<div style=\""+Rect2String(r)+"\"> </div>");
					}
				}
				else
				{
					// Corner inset is fixed at 8 units each way, whatever the rectangle's size.
					// For Left 0, Top 0, Right 100, Bottom 50, the path runs from (0,8) down to
					// (0,42) and curves to (8,50). If the rectangle is under 16 units wide or
					// high, the straight segments run backwards.
					double left=r.Left;
					double width=8, height=8;
					double bottom=r.Bottom;
					double right=r.Right;
					double top=r.Top;
					// Traces down the left edge, along the bottom, up the right edge and back
					// along the top. Each quadraticCurveTo uses the true corner as its control
					// point, so the corners are rounded.
					AddToStream("ctx.beginPath();");
					AddToStream("ctx.moveTo("+PointToStr(left,top+height)+");");
					AddToStream("ctx.lineTo("+PointToStr(left,bottom-height)+");");
					AddToStream("ctx.quadraticCurveTo("+left.ToString()+","+bottom.ToString()+","+
						(left+width).ToString()+","+bottom.ToString()+");");
					AddToStream("ctx.lineTo("+PointToStr(right-width,bottom)+");");
					AddToStream("ctx.quadraticCurveTo("+right.ToString()+","+bottom.ToString()+","+
						right.ToString()+","+(bottom-height).ToString()+");");
					AddToStream("ctx.lineTo("+PointToStr(right,top+height)+");");
					AddToStream("ctx.quadraticCurveTo("+right.ToString()+","+top.ToString()+","+
						(right-width).ToString()+","+top.ToString()+");");
					AddToStream("ctx.lineTo("+PointToStr(left+width,top)+");");
					AddToStream("ctx.quadraticCurveTo("+left.ToString()+","+top.ToString()+","+
						left.ToString()+","+(top+height).ToString()+");");
					// Fills with whatever fillStyle was last written, which DoGradient or DoColor
					// set above.
					if(b.Visible)
						AddToStream("ctx.fill();");
					if(UsePen)
					{
						Set_Canvas_Pen ();
						AddToStream("ctx.stroke();");
					}
				}
			}
		}

		/// <summary>
		/// Writes nothing when the pen is hidden, yet every caller still writes its stroke() call
		/// afterwards.
		/// </summary>
		private void Set_Canvas_Pen ()
		{
			if(Pen.Visible)
			{
				AddToStream("ctx.strokeStyle=\""+GetHexa(Pen.Color)+"\";");
				AddToStream("ctx.lineWidth="+FloatToStr(Pen.Width)+";");
			}
		}

		/// <summary>
		/// Fixed preamble text, written once from Init before any drawing output.
		/// </summary>
		private void Reset()
		{
			AddToStream("<!-- CSS -->\n");
			AddToStream("216 216 216\n");
			AddToStream("Clear // Don't check this and Don't uncheck it\n");
			AddClasses();
			AddToStream("<!-- Cursor Classes -->\n");
			AddToStream(".cr {Z-INDEX: 1;} \n");
			AddToStream(".cr A {Z-INDEX: 1;}\n");
			AddToStream("</style>\n");
		}

		/// <summary>
		/// Fixed class colour rules followed by cursor rules. The cursor rules point to
		/// _cur_arrow.cur and _cur_hand.cur, files taken relative to the page that loads the
		/// output.
		/// </summary>
		private void AddClasses()
		{
			AddToStream("BR.Transparent IMG.Transparent { background-color: transparent }\n");
			AddToStream("// add another class name here if you want that type overridden\n");
			AddToStream("BR.Clear IMG.Clear");
			AddToStream(" { background-color:rgb(216,216,216) }\n");
			AddToStream("BR Garbage         { background-color: #FFFFFF }\n");
			AddToStream("BR.PopCtl          { background-color: #ED7720 }\n");
			AddToStream("BR.Interface       { background-color: #F8F8F0 }\n");
			AddToStream("BR.Text            { background-color: #FFFFE8 }\n");
			AddToStream("BR.ListItem        { background-color: #FFFFE8 }\n");
			AddToStream("BR.Visualizer      { background-color: #FFFFFE }\n");
			AddToStream("BR.Visualizer2     { background-color: #F8F0D8 }\n");
			AddToStream("BR.Menu            { background-color: #FFFFFF }\n");
			AddToStream("BR.Comment         { background-color: #DFDFC0 }\n");
			AddToStream("BR.InfoBand        { background-color: #F8F0D8 }\n");
			AddToStream("BR.Information     { background-color: #D8D8C0 }\n");
			AddToStream("BR.Message         { background-color: lightgrey }\n");
			AddToStream("BR.Warning         { background-color: #FFFF02 }\n");
			AddToStream("BR.Highlight       { background-color: #E02002 }\n");
			AddToStream("\n");
			AddToStream("TD.PopCtl          { background-color: #ED7720 }\n");
			AddToStream("TD.Interface       { background-color: #F8F8F0 }\n");
			AddToStream("TD.Text            { background-color: #FFFFE8 }\n");
			AddToStream("\n");
			AddToStream("TD.ListItem        { background-color: #FFFFE8 }\n");
			AddToStream("TD.Visualizer      { background-color: #FFFFFE }\n");
			AddToStream("TD.Visualizer2     { background-color: #F8F0D8 }\n");
			AddToStream("TD.Menu            { background-color: #FFFFFF }\n");
			AddToStream("TD.Comment         { background-color: #DFDFC0 }\n");
			AddToStream("TD.InfoBand        { background-color: #F8F0D8 }\n");
			AddToStream("TD.Information     { background-color: #D8D8C0 }\n");
			AddToStream("TD.Message         { background-color: lightgrey }\n");
			AddToStream("TD.Warning         { background-color: #FFFF02 }\n");
			AddToStream("TD.Highlight       { background-color: #E02002;\n");
			AddToStream("}\n");
			AddToStream("<style type=\"text/css\">\n");
			AddToStream("BODY      { cursor : url(\"_cur_arrow.cur\"), auto; }\n");
			AddToStream("BODY      { cursor : auto }\n");
			AddToStream("BR.Arrow      { cursor : url(\"_cur_arrow.cur\"), auto; }\n");
			AddToStream("BR.crArrow    { cursor : url(\"_cur_arrow.cur\"), auto; }\n");
			AddToStream("BR.Hand       { cursor : url(\"_cur_hand.cur\"),  auto; }\n");
			AddToStream("\n");
			AddToStream("BR.crHand     { cursor : url(\"_cur_hand.cur\"),  auto; }\n");
		}
	
		protected override String FloatToStr(double value)
		{
			// Always six decimals with the invariant culture, so the decimal point is a dot. For
			// example, 0.5 becomes "0.500000" and Deg2Rad(90) becomes "1.570796".
			return value.ToString("F6" ,CultureInfo.InvariantCulture.NumberFormat);
		}

		private string GetHexa(Color gr)
		{
			string res="";
			// A is a byte; only alpha 255 takes this branch and writes rgb without alpha. Any lower
			// alpha reaches rgba as A/255, so A == 0 gives "0.000000".
			if(gr.A==255)
				res="rgb("+gr.R.ToString()+","+gr.G.ToString()+","+gr.B.ToString()+")";
			else
				res="rgba("+gr.R.ToString()+","+gr.G.ToString()+","+gr.B.ToString()+","+
					FloatToStr(gr.A/255.0)+")";
			return res;
		}

		/// <summary>
		/// Used for gradient lines, where SetGradient passes an end point (x1,y1) in the last two
		/// slots rather than a width and height.
		/// </summary>
		private String Rect2String(double left, double top, double width, double height)
		{
			return FloatToStr(left)+","+FloatToStr(top)+","+FloatToStr(width)+","+FloatToStr(height);
		}

		public override void ShowImage(DrawingContext g)
		{
			AddToStream("<HTML>");
			AddToStream("<HEAD>");
			AddToStream("<TITLE>TeeChart Server-Side Chart Generation</TITLE>");
			AddToStream("</HEAD>");
			// The canvas size comes from Chart.Width and Chart.Height, and this header text always
			// precedes whatever base.ShowImage writes.
			AddToStream("<p align=\"center\"><canvas width=\""+Chart.Width.ToString()+
				"\" height=\""+Chart.Height.ToString()+"\">");
			AddToStream("<DIV id=\"divMain\" style=\"position:relative\">");
			AddToStream("<BR><br>");
			base.ShowImage(g);
		}

		public override void Arc(double x1, double y1, double x2, double y2, 
			float startAngle, float sweepAngle)
		{
			// A zero-width rectangle is skipped, which also keeps the Height/Width division in the
			// scale step from dividing by zero.
			if(x2 != x1)
			{
				if(Pen.Visible)
				{
					Rect rect=UtilsWPF.FromLTRB(x1,y1,x2,y2);
					// The radius is half the width, and scale(1, Height/Width) then
					// fits the circle to the height. For (0,0)-(100,50): translate(50,25), radius 50, scale
					// 0.5, which gives a 100×50 outline.
					double Radius=rect.Width/2;
					// save and restore keep the translate and scale from affecting the statements
					// that follow.
					AddToStream("ctx.save();");
					AddToStream("ctx.translate("+PointToStr(rect.X+rect.Width/2,
						rect.Y+rect.Height/2)+");");
					if(!(rect.Width==rect.Height))
					{
						AddToStream("ctx.scale(1,"+FloatToStr(rect.Height/rect.Width)+");");
					}
					AddToStream("ctx.beginPath();");
					// The end angle is start plus sweep, in radians. For example, startAngle 0
					// with sweepAngle 90 gives 0.000000 to 1.570796, drawn clockwise (false).
					AddToStream("ctx.arc(0,0,"+FloatToStr(Radius)+","+
						FloatToStr(Utils.Deg2Rad(startAngle))+","+
						FloatToStr(Utils.Deg2Rad(sweepAngle)+
						Utils.Deg2Rad(startAngle))+",false);");
					if(Pen.Visible)
					{
						Set_Canvas_Pen();
						AddToStream("ctx.stroke(); ");
					}
					AddToStream("ctx.restore();");
				}
			}
		}

		public override void Arc(double x1, double y1, double x2, double y2, 
			double x3, double y3, double x4, double y4)
		{
			if(Pen.Visible)
			{
				double startAngle, endAngle;
				// CalcArcAngles turns the four points into angles, and its second result is passed
				// on to the angle overload in the sweep position.
				CalcArcAngles(x1,y1,x2,y2,x3,y3,x4,y4, out startAngle, out endAngle);
				Arc(x1,y1,x2,y2,(float)startAngle,(float)endAngle);
			}
		}


		protected override System.Windows.Media.StreamGeometry AddRightRegion(Rect rect, int minZ, int maxZ)
		{
			Point[] pp=new Point[6];
			pp[0]=Calc3DPoint(rect.Left, rect.Bottom, minZ);
			pp[1]=Calc3DPoint(rect.Left, rect.Top, minZ);
			Point hh=Calc3DPoint(rect.Right, rect.Top,minZ);
			Point nn=Calc3DPoint(rect.Left, rect.Top,maxZ);
			// Keeps whichever of the two projected corners lies higher on screen (smaller Y).
			pp[2]= hh.Y<nn.Y?hh:nn;
			pp[3]=Calc3DPoint(rect.Right, rect.Top,maxZ);
			nn=Calc3DPoint(rect.Right, rect.Bottom,maxZ);
			// Keeps whichever projected corner lies further right (larger X).
			pp[4]= hh.X>nn.X?hh:nn;
			pp[5]=Calc3DPoint(rect.Right, rect.Bottom,minZ);
			// If the projected bottom-right lies left of pp[0], pp[0] moves to that X and is
			// raised to hh.Y when hh is higher.
			if(pp[5].X<pp[0].X)
			{
				pp[0].X=pp[5].X;
				if(hh.Y<pp[0].Y)
					pp[0].Y=hh.Y;
			}
			return null;
		}

		public override void FillRegion(System.Windows.Media.Brush brush, System.Windows.Media.Pen pen, Geometry region)
		{
		}


		public override void Ellipse(double x1, double y1, double x2, double y2)
		{
			// Zero width skips drawing, for the same division reason as Arc. Otherwise it draws
			// when any of gradient, brush or pen is visible.
			if(x2 != x1 && (Brush.Gradient.Visible==true || Brush.Visible==true || Pen.Visible==true))
			{
				Rect rect=UtilsWPF.FromLTRB(x1,y1,x2,y2);
				double Radius=rect.Width<rect.Height?rect.Height/2:rect.Width/2;
				// DoColor checks Visible itself, so a hidden brush without a gradient writes no
				// fillStyle here.
				if(Brush.Gradient.Visible==true)
					DoGradient(Brush.Gradient,rect);
				else 
					DoColor(Brush);
				AddToStream("ctx.save();");
				AddToStream("ctx.translate("+PointToStr(rect.X+rect.Width/2,rect.Y+rect.Height/2)+");");
				if(!(rect.Width==rect.Height))
				{
					AddToStream("ctx.scale(1,"+FloatToStr(rect.Height/rect.Width)+");");
				}
				AddToStream("ctx.beginPath();");
				// A full turn, 0 to 2π, drawn with the anticlockwise flag, inside the same
				// translate-and-scale frame that Arc uses.
				AddToStream("ctx.arc(0,0,"+FloatToStr(Radius)+",0,Math.PI*2,true);");
				if((Brush.Gradient.Visible==true) || (Brush.Visible==true))
					AddToStream("ctx.fill();");
				if(Pen.Visible)
				{
					Set_Canvas_Pen();
					AddToStream("ctx.stroke();");
				}
				AddToStream("ctx.restore();");
			}
		}
	
		protected internal override void TransparentEllipse(double x1, double y1, double x2, double y2)
		{
		}



		/// <summary>
		/// Background erase and all image Draw overloads write nothing, so bitmaps never appear in
		/// the output.
		/// </summary>
		public override void EraseBackground(int left, int top, int right, int bottom)
		{
		}
		public override void Draw(double x, double y, System.Windows.Media.Imaging.BitmapSource image)
		{
		}
		public override void Draw(Rect destRect, Rect srcRect, System.Windows.Media.Imaging.BitmapSource image, int transparency)
		{	
		}

		public override void Draw(Rect destRect, Rect srcRect, System.Windows.Media.Imaging.BitmapSource image, bool transparent)
		{
		}
		private void DoColor(ChartBrush brush)
		{
			// When the brush is hidden, nothing is written and the script keeps its previous
			// fillStyle.
			if(brush.Visible)
				AddToStream("ctx.fillStyle=\""+GetHexa(brush.Color)+"\";");
		}
		private void DoGradient(Gradient gradient, Rect rect)
		{
			GradientDirection dir; 
			dir=gradient.Direction;
			// Picks the gradient line from the direction. For LeftRight with Rect(10,20,100,50),
			// the line runs from (10,20) to (110,70). TopBottom and BottomTop fix x at 0, and
			// RightLeft fixes y at 0.
			switch(dir)
			{
				case GradientDirection.TopBottom:
					SetGradient(0,rect.Top,0,rect.Bottom,gradient.StartColor,gradient.EndColor);
					break;
				case GradientDirection.BottomTop:
					SetGradient(0,rect.Bottom,0,rect.Top,gradient.StartColor,gradient.EndColor);
					break;
				case GradientDirection.LeftRight:
					SetGradient(rect.Left,rect.Top,rect.Right,
						rect.Bottom,gradient.StartColor,gradient.EndColor);
					break;
				case GradientDirection.RightLeft:
					SetGradient(rect.Right,0, rect.Left,0, gradient.StartColor,gradient.EndColor);
					break;
				default:
					SetGradient(rect.Right, rect.Top, rect.Left, 
						rect.Bottom, gradient.StartColor,gradient.EndColor);
					break;
			}
			// Assigns gradient_N, named from the counter value SetGradient just raised, as the
			// fillStyle.
			AddToStream("ctx.fillStyle=gradient_"+counter.ToString()+";");
		}
		
		private void SetGradient(double x0, double y0, double x1, double y1, Color col0, Color col1)
		{
			// Incremented before the name is built, so the declared gradient_N matches counter
			// after the method returns.
			counter++;
			AddToStream("var gradient_"+counter.ToString()+" = "+
				"ctx.createLinearGradient("+Rect2String(x0,y0,x1,y1)+" );");
			// Colour stops sit at 0 and 1, so the start colour blends linearly into the end colour
			// along the line.
			AddToStream("gradient_"+counter.ToString()+".addColorStop(0,\""+GetHexa(col0)+"\" );\n");
			AddToStream("gradient_"+counter.ToString()+".addColorStop(1,\""+GetHexa(col1)+"\" );\n");
		}

		public override void Polygon(params Steema.TeeChart.Drawing.PointDouble[] p)
		{
			if(Brush.Visible || Pen.Visible)
			{
				int zz;
				AddToStream("ctx.beginPath();");
				// The first point starts the path, and each later point adds a segment.
				for(zz=0;zz<p.Length;zz++)
				{
					if(zz==0)
						AddToStream("ctx.moveTo(" +PointToStr(p[0])+ ");");
					else
						AddToStream("ctx.lineTo(" +PointToStr(p[zz])+ ");");
				}
				// Closes the outline back to the first point so the stroke draws the last edge. An
				// empty array throws here, because p[0] does not exist.
				AddToStream("ctx.lineTo(" +PointToStr(p[0])+ ");");
				// The path is built before fillStyle is set. That works because canvas fill() uses
				// the style that is current when it is called.
				if(Brush.Visible || Brush.GradientVisible)
				{
					if(Brush.Gradient.Visible)
						DoGradient(Brush.Gradient,PolygonRect(UtilsWPF.GetPoint(p)));
					else
						DoColor(Brush);
					AddToStream("ctx.fill();");
				}
				if(Pen.Visible)
				{
					Set_Canvas_Pen();
					AddToStream("ctx.stroke();");
				}
			}
		}
		
		/// <summary>
		/// Same steps as the PointDouble overload, with the points used directly.
		/// </summary>
		public override void Polygon(params Point[] p)
		{
			if(Brush.Visible || Pen.Visible)
			{
				int zz;
				AddToStream("ctx.beginPath();");
				for(zz=0;zz<p.Length;zz++)
				{
					if(zz==0)
						AddToStream("ctx.moveTo(" +PointToStr(p[0])+ ");");
					else
						AddToStream("ctx.lineTo(" +PointToStr(p[zz])+ ");");
				}
				AddToStream("ctx.lineTo(" +PointToStr(p[0])+ ");");
				if(Brush.Visible || Brush.GradientVisible)
				{
					if(Brush.Gradient.Visible)
						DoGradient(Brush.Gradient,PolygonRect(p));
					else
						DoColor(Brush);
					AddToStream("ctx.fill();");
				}
				if(Pen.Visible)
				{
					Set_Canvas_Pen();
					AddToStream("ctx.stroke();");
				}
			}
		}
		/// <summary>
		/// All clipping overrides write nothing, so shapes outside a clip area are still written in
		/// full.
		/// </summary>
		public override void ClipEllipse(Rect r)
		{
		}
		public override void ClipPolygon(params Point[] p)
		{
		}
		public override void ClipRectangle(Rect r)
		{
		}
		public override void SetClipRegion(PathGeometry region)
		{
		}
		public override void SetClipRegion(PathGeometry region, bool intersect)
		{
		}
		public override void DrawPath(System.Windows.Media.Pen pen, PathFigure path)
		{
		}

		public override void Polyline(params Point[] p)
		{
			// Starts at p[0], so an empty array throws. Each later point then goes through LineTo,
			// which writes its own beginPath and stroke for every segment.
			MoveTo(p[0]);
			int z=0;
			while (z < p.Length)
			{
				if(z == 0)
				{
				}
				else
				{
					LineTo(p[z].X,p[z].Y);
				}
				z++;
			}
		}



		public override void UnClip()
		{
		}
		public override void ClearClipRegions()
		{
		}
		public override void RotateLabel(double x, double y, String text, double rotDegree)
		{
			// Passes the label to DoText with the font colour.
			DoText(x, y, text, rotDegree, Font.Color);
		}
		public override void Pixel(double x, double y, double z, Color color)
		{
		}
		
		public override void LineTo(double x, double y)
		{
			// A hidden pen writes nothing. Note that MoveTo is then not called with the end point
			// either.
			if(Pen.Visible)
			{
				AddToStream("ctx.beginPath();");
				AddToStream("ctx.moveTo("+PointToStr(fx,fy)+");");
				// Compares by reference against the DashStyles instances, so a custom DashStyle
				// with equal dashes takes the solid branch. Dot and DashDotDot write the same (1,
				// 8) pattern.
				if(Pen.Style == System.Windows.Media.DashStyles.Dash)
				{
					dash_line("ctx.MozDash = new Array(12, 4);", x, y);
				}
				else
				{
					if(Pen.Style == System.Windows.Media.DashStyles.DashDot)
					{
						dash_line("ctx.lineCap = 'round';ctx.MozDash = new Array(1, 4);", 
							x, y);
					}
					else if(Pen.Style == System.Windows.Media.DashStyles.DashDotDot)
					{
						dash_line("ctx.lineCap = 'round';ctx.MozDash = new Array(1, 8);", 
							x, y);
					}
					else if(Pen.Style == System.Windows.Media.DashStyles.Dot)
					{
						dash_line("ctx.lineCap = 'round';ctx.MozDash = new Array(1, 8);", 
							x, y);
					}
					else
					{
						AddToStream("ctx.lineTo("+PointToStr(x,y)+");");
					}
				}
				// Dashed segments have already been stroked inside dash_line, so they get a second
				// stroke here.
				Set_Canvas_Pen();
				AddToStream("ctx.stroke();");
				// Passes the end point to MoveTo for the next call.
				MoveTo(x,y);
			}
		}

		void dash_line(String mtd, double x, double y)
		{
			// Writes, in order: moveTo, lineTo, the given pattern text, lineCap 'butt', then
			// stroke. So the pattern and cap settings come after the path is built but before it
			// is stroked.
			AddToStream("ctx.moveTo("+PointToStr(fx,fy)+"); ctx.lineTo("+PointToStr(x,y)+"); "+mtd+" ctx.lineCap = 'butt';ctx.stroke();");
		}

		/// <summary>
		/// Bezier curves and image preparation write nothing.
		/// </summary>
		public override void DrawBeziers(params Point[] p)
		{
		}

		public override void PrepareDrawImage()
		{
		}
	}
}
