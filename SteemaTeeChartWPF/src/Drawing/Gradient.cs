/*
 * Holds the settings of one gradient fill and turns them into a WPF brush. Property setters write
 * private fields; some call Invalidate or the base class's SetProperty helpers, and others assign
 * the field directly. The ShouldSerialize methods compare those fields with the internal default
 * fields, so only changed values are written. DrawingBrush reads the fields at draw time.
 * Direction picks a RadialGradientBrush or a LinearGradientBrush, UseStandardGradient picks fixed
 * or user-set brush modes, and GradientStops supplies the colours, rebuilt from StartColor,
 * MiddleColor and EndColor when UseStandardGradient is false. With Utils.UseCaches on, brushes
 * live in static dictionaries keyed by hash codes, and Clone goes through CopyTo.
 */
namespace Steema.TeeChart.WPF.Drawing;

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows;
using System.Windows.Media;
using Steema.TeeChart.Drawing;
using System.Runtime.CompilerServices;

/// <summary>
/// Properties to control the Gradient filling features.
/// </summary>
[Description("Properties to configure a gradient filling.")]
public class Gradient : TeeWPFBase, IGradient
{
#region Internal usage
    /// <summary>
    /// Creates a gradient that belongs to no chart.
    /// </summary>
    public Gradient() : this(null)
    {
    }

    /// <summary>
    /// Creates a gradient for the given chart.
    /// </summary>
    /// <param name="c">The <c>Chart</c> this <c>Gradient</c> belongs to.
    /// <para>Use null for none.</para>
    /// </param>
    public Gradient(Chart c) : base(c)
    {
        // Both fields already default to false; setting them here again means a new gradient
        // starts hidden and, when its stops are built from colours, with two stops only.
        _useMiddle = false;
        _visible = false;
    }

    GradientStyle IGradient.Style { get; set; }

    /// <summary>
    /// Not used.
    /// </summary>
    public bool Sigma { get; set; }

    /// <summary>
    /// Not used.
    /// </summary>
    public float SigmaFocus { get; set; }

    /// <summary>
    /// Not used.
    /// </summary>
    public float SigmaScale { get; set; }

    /// <summary>
    /// Not used.
    /// </summary>
    public bool GammaCorrection { get; set; }

    /// <summary>
    /// Not used.
    /// </summary>
    public System.Drawing.Color[] ExtendedColorPalette { get; set; }

    /// <summary>
    /// Not used.
    /// </summary>
    public float[] ExtendedColorPositions { get; set; }

    /// <summary>
    /// Not used.
    /// </summary>
    public System.Drawing.Point[] CustomTargetPolygon { get; set; }

    /// <summary>
    /// Not used.
    /// </summary>
    public System.Drawing.Rectangle CustomTargetRectangle { get; set; }

    /// <summary>
    /// Writes the settings of this gradient into target. Most go straight to fields, so no Invalidate
    /// runs on the target, but the radial centre, origin and radii go through their properties,
    /// whose setters are plain assignments. Clone is the only caller shown.
    /// </summary>
    private void CopyTo(Gradient target)
    {
        target._direction = this._direction;
        target._mappingMode = this._mappingMode;
        target._endPoint = this._endPoint;
        target._transparency = this._transparency;
        target._startPoint = this._startPoint;
        target.RadialCenter = this._radialCenter;
        target._angle = this._angle;
        target._endColor = this._endColor;
        target._interpolationMode = this._interpolationMode;
        target._useMiddle = this._useMiddle;
        target._useStandardGradient = this._useStandardGradient;
        target._wrapMode = this._wrapMode;
        target._visible = this._visible;
        target._startColor = this._startColor;
        target.RadialOrigin = this._radialOrigin;
        target._defaultVisible = this._defaultVisible;
        target._middleColor = this._middleColor;
        target.RadiusY = this._radiusY;
        target.RadiusX = this._radiusX;
        target._gradientStops = this._gradientStops?.Clone();
    }

    /// <summary>
    /// Copies from the objected passed in, the values for the Public properties and fields.
    /// <para>Use the <see cref="Clone()"/> method instead.</para>
    /// </summary>
    /// <param name="value">Gradient object to be copied</param>
    // <remarks>Not to be documented, as it will be deprecated in a future release</remarks>
    [Obsolete("Please use the Gradient.Clone() method")]
    public void Assign(Gradient value)
    {
        // Copies only the angle, direction, wrap mode, the three colours, the middle flag,
        // transparency and visibility. Points, radii, mapping and interpolation modes, stops and
        // UseStandardGradient keep their current values. A null value throws on the first field
        // read.
        _angle = value._angle;
        _direction = value._direction;
        _wrapMode = value._wrapMode;
        _startColor = value._startColor;
        _middleColor = value._middleColor;
        _endColor = value._endColor;
        _useMiddle = value._useMiddle;
        _transparency = value._transparency;
        _visible = value._visible;
        _defaultVisible = value._defaultVisible;
    }

#endregion

    /// <summary>
    /// Gets and sets the WrapMode of the gradient.
    /// </summary>
    /// <remarks>Can be used when objects are drawn using CustomTargetPolygon and/or 
    /// CustomTargetrectangle.</remarks>
	[DefaultValue(GradientSpreadMethod.Pad)]
    [Description("Used only for polygonal gradients, to repeat fillings.")]
    public GradientSpreadMethod WrapMode
    {
        get { return _wrapMode; }
        set
        {
            // Invalidate runs only when the value really changes, so assigning the current mode
            // again does nothing.
            if (_wrapMode != value)
            {
                _wrapMode = value;
                Invalidate();
            }
        }
    }

    /// <summary>
    /// Pad is also the spread method DrawingBrush forces when UseStandardGradient is true, so this
    /// field only takes effect in the non-standard path.
    /// </summary>
    GradientSpreadMethod _wrapMode = GradientSpreadMethod.Pad;

    /// <summary>
    /// Gets and sets the Transparency for the gradient.
    /// </summary>
	[DefaultValue(0.0)]
    [Description("Percentage of transparency.")]
    public int Transparency
    {
        // DrawingBrush reads this as a percentage: opacity = 1 - Transparency / 100. So 0 gives 1,
        // 25 gives 0.75 and 100 gives 0.
        get { return _transparency; }
        set { SetProperty(ref _transparency, value); }
    }

    private int _transparency;

    /// <summary>
    /// Gets and sets the angle for the gradient.
    /// </summary>
	[DefaultValue(0.0)]
    [Description("Angle of gradient filling. When zero, uses Direction property.")]
    public double Angle
    {
        get { return _angle; }
        // Only the DrawingBrush overloads that take a Size or Rect pass Angle to the brush; the
        // parameterless DrawingBrush never reads it. In GetHashCode a value above zero
        // is folded into the hash alongside direction, points and transparency.
        set { SetProperty(ref _angle, value); }
    }

    private double _angle;

    /// <summary>
    /// The RadialCenter point property, which can be changed in the BrushMapping Editor's Property grid.
    /// </summary>
    public Point RadialCenter { get { return _radialCenter; } set { _radialCenter = value; } }

    /// <summary>
    /// Called when serializing the RadialCenter property.</summary>
	protected virtual bool ShouldSerializeRadialCenter()
    {
        // Radial settings are written only for radial gradients, because only the radial brush in
        // DrawingBrush reads them. The same rule holds for the origin and both radii below.
        return Direction == GradientDirection.Radial;
    }

    /// <summary>
    /// The RadialOrigin point property, which can be changed in the BrushMapping Editor's Property grid.
    /// </summary>
    public Point RadialOrigin { get { return _radialOrigin; } set { _radialOrigin = value; } }

    /// <summary>
    /// Called when serializing the RadialOrigin property.</summary>
	protected virtual bool ShouldSerializeRadialOrigin()
    {
        return Direction == GradientDirection.Radial;
    }

    /// <summary>
    /// The RadiusX scaling factor, which can be changed in the BrushMapping Editor's Property grid. Default 0.5.
    /// </summary>
    public double RadiusX { get { return _radiusX; } set { _radiusX = value; } }

    /// <summary>
    /// Called when serializing the RadiusX property.</summary>
	protected virtual bool ShouldSerializeRadiusX()
    {
        return Direction == GradientDirection.Radial;
    }

    /// <summary>
    /// The RadiusY scaling factor, which can be changed in the BrushMapping Editor's Property grid. Default 0.5.
    /// </summary>
    public double RadiusY { get { return _radiusY; } set { _radiusY = value; } }

    /// <summary>
    /// Called when serializing the RadiusY property.</summary>
	protected virtual bool ShouldSerializeRadiusY()
    {
        return Direction == GradientDirection.Radial;
    }

    /// <summary>
    /// As WPF defines for RadialGradientBrush under relative mapping, radii are fractions of the
    /// filled box. So 0.5 with the centre at (0.5, 0.5) gives an ellipse touching all four edges.
    /// Like the centre and origin, these setters assign without calling Invalidate, unlike
    /// Direction.
    /// </summary>
    private double _radiusX = 0.5;
    private double _radiusY = 0.5;

    /// <summary>
    /// Seeds GetHashCode when it is not empty; while it equals Utils.EmptyRectangle the hash starts
    /// from -1 instead.
    /// </summary>
    private System.Drawing.Rectangle _cachedRect = Utils.EmptyRectangle;

    /// <summary>
    /// The StartPoint of the gradient can be changed in the BrushMapping Editor's Property grid. Default is (0,0).
    /// </summary>
    public Point StartPoint { get { return _startPoint; } set { _startPoint = value; } }

    /// <summary>
    /// Called when serializing the StartPoint.</summary>
	protected virtual bool ShouldSerializeStartPoint()
    {
        // Points are written only when UseStandardGradient is false. In the standard path
        // FixBrushCoordinates overwrites them from Direction before every linear brush is built,
        // so stored values would not survive anyway.
        return !this.UseStandardGradient;
    }

    /// <summary>
    /// The EndPoint of the gradient can be changed in the BrushMapping Editor's Property grid. Default is (1,1).
    /// </summary>
    public Point EndPoint { get { return _endPoint; } set { _endPoint = value; } }

    /// <summary>
    /// Called when serializing the EndPoint.</summary>
	protected virtual bool ShouldSerializeEndPoint()
    {
        return !this.UseStandardGradient;
    }

    /// <summary>
    /// In relative mapping (0,0) is the top-left and (1,1) the bottom-right corner of the filled
    /// box, so the defaults run diagonally from top-left to bottom-right.
    /// </summary>
    private Point _startPoint = new Point(0, 0);
    private Point _endPoint = new Point(1, 1);
    /// <summary>
    /// Centre and origin both default to the middle of the box; with the origin on the centre the
    /// radial colours spread evenly outwards.
    /// </summary>
    private Point _radialCenter = new Point(0.5, 0.5),
        _radialOrigin = new Point(0.5, 0.5);

    /// <summary>
    /// Gets and sets the MappingMode.
    /// </summary>
    [DefaultValue(typeof(BrushMappingMode), "RelativeToBoundingBox")]
    public BrushMappingMode MappingMode { get { return _mappingMode; } set { _mappingMode = value; } }

    /// <summary>
    /// Gets and sets the ColorInterpolationMode. Used only by polygonal gradients.
    /// </summary>
    [DefaultValue(typeof(ColorInterpolationMode), "SRgbLinearInterpolation")]
    public ColorInterpolationMode InterpolationMode { get { return _interpolationMode; } set { _interpolationMode = value; } }

    /// <summary>
    /// Both fields are read only on DrawingBrush's non-standard path. In standard mode the brush is
    /// given RelativeToBoundingBox and SRgbLinearInterpolation whatever these hold.
    /// </summary>
    private BrushMappingMode _mappingMode = BrushMappingMode.RelativeToBoundingBox;
    private ColorInterpolationMode _interpolationMode = ColorInterpolationMode.SRgbLinearInterpolation;

    /// <summary>
    /// The default direction for gradient filling.
    /// </summary>
    /// <remarks>This property is not documented as it is for internal use only.</remarks>
	internal GradientDirection _defaultDirection = GradientDirection.BottomTop;

    /// <summary>
    /// The default color at the beginning (top) of the gradient.
    /// </summary>
	internal Color _defaultStartColor = Colors.Gold;

    /// <summary>
    /// Color at the beginning (Top) of the gradient.
    /// </summary>
    private Color _startColor = Colors.Gold;

    /// <summary>
    /// The current direction of the gradient being applied.
   /// </summary>
    private GradientDirection _direction = GradientDirection.BottomTop;

    /// <summary>
    /// Stops of the gradient.
    /// </summary>
    private GradientStopCollection _gradientStops;

    /// <summary>
    /// Returns the GradientStopCollection, rebuilt from StartColor, MiddleColor and EndColor when
    /// UseStandardGradient is false.
    /// </summary>
    /// <returns>GradientStopCollection.</returns>
    private GradientStopCollection GradientStops_Get()
    {
        // Created on first read so the getter never returns null. This also covers a null assigned
        // through the GradientStops setter, which is replaced by a new empty collection here.
        if (_gradientStops == null)
            _gradientStops = [];

        // In the colour-driven mode the same collection object is cleared and refilled on every
        // read. Stops a caller added are discarded, and the result always reflects the current
        // three colours.
        if (!_useStandardGradient)
        {
            if (_gradientStops != null)
                _gradientStops.Clear();

            // Three stops need both the flag and a non-empty middle colour. For example, Gold,
            // Gray and White with UseMiddle true give stops at offsets 0, 0.5 and 1. UseMiddle
            // false, or an empty middle colour, gives only Gold at 0 and White at 1.
            if (_useMiddle && (!UtilsWPF.ColorIsEmpty(_middleColor)))
            {
                _gradientStops.Add(new GradientStop(_startColor, 0));
                _gradientStops.Add(new GradientStop(_middleColor, 0.5));
                _gradientStops.Add(new GradientStop(_endColor, 1));
            }
            else
            {
                _gradientStops.Add(new GradientStop(_startColor, 0));
                _gradientStops.Add(new GradientStop(_endColor, 1));
            }
        }
        // In standard mode the stored collection comes back untouched, which is empty unless a
        // caller assigned or filled it.
        return _gradientStops;
    }

    /// <summary>
    /// Accessor for GradientStopCollection.
    /// </summary>
    public GradientStopCollection GradientStops
    {
        get { return GradientStops_Get(); }
        // The assigned collection is used as the brush stops only while UseStandardGradient is
        // true; in the other mode the next read clears and refills it from the colours.
        set { _gradientStops = value; }
    }

    /// <summary>
    /// Called when serializing the GradientStops.</summary>
	protected virtual bool ShouldSerializeGradientStops() { return !UseStandardGradient; }

    /// <summary>
    /// Gets and sets the advanced property to set GradientStops. If false, uses the legacy StartColor, MiddleColor (UseMiddleColor = true) 
    /// and EndColor to build the gradient.
    /// Note: Although this is a public method, it will not be documented as it may be deprecated in a future release.
    /// </summary>
    [DefaultValue(true)]
    public bool UseStandardGradient { get { return _useStandardGradient; } set { _useStandardGradient = value; } }

    /// <summary>
    /// True keeps GradientStops as given, derives the linear points from Direction and uses fixed
    /// brush modes. False rebuilds the stops from the three colours and takes StartPoint, EndPoint,
    /// MappingMode, InterpolationMode and WrapMode as set.
    /// </summary>
    private bool _useStandardGradient = true;

    /// <summary>
    /// Gets and sets the Direction as a LinearGradientMode, for IGradient.
    /// </summary>
    LinearGradientMode IGradient.Direction
    {
        get
        {
            // Maps the richer GradientDirection onto the four LinearGradientMode values. Every
            // direction not listed, including Radial, TopBottom, LeftRight and DiagonalUp, reports
            // Vertical.
            switch (Direction)
            {
                case GradientDirection.RightLeft:
                    return LinearGradientMode.Horizontal;

                case GradientDirection.DiagonalDown:
                    return LinearGradientMode.ForwardDiagonal;

                case GradientDirection.FromBottomLeft:
                    return LinearGradientMode.BackwardDiagonal;

                default:
                    return LinearGradientMode.Vertical;
            }
        }
        set
        {
            // The reverse mapping does not round-trip every direction. TopBottom reads as
            // Vertical, and writing Vertical back stores BottomTop.
            switch (value)
            {
            case LinearGradientMode.Horizontal:
                Direction = GradientDirection.RightLeft;
                break;

            case LinearGradientMode.Vertical:
                Direction = GradientDirection.BottomTop;
                break;

            case LinearGradientMode.ForwardDiagonal:
                Direction = GradientDirection.DiagonalDown;
                break;

            case LinearGradientMode.BackwardDiagonal:
                Direction = GradientDirection.FromBottomLeft;
                break;

            // Any value outside the four named modes falls back to TopBottom.
            default:
                Direction = GradientDirection.TopBottom;
                break;
            }
        }
    }

    /// <summary>
    /// Specifies the direction the gradient will be rendered.
    /// </summary>
    [Description("Specifies the direction the gradient fill will be applied.")]
    public GradientDirection Direction
    {
        get { return _direction; }
        set
        {
            // Invalidate runs only on a real change. A new direction reaches a linear brush
            // through FixBrushCoordinates on the next standard-mode DrawingBrush call.
            if (_direction != value)
            {
                _direction = value;
                Invalidate();
            }
        }
    }

    /// <summary>
    /// Called when serializing the Direction property.
    /// </summary>
    /// <returns>True when the Direction does not match that of its default value.</returns>
	protected virtual bool ShouldSerializeDirection()
    {
        // Compares with the internal default field rather than a fixed value, so whatever
        // _defaultDirection holds decides what counts as unchanged.
        return _direction != _defaultDirection;
    }

    /// <summary>
    /// Gets or sets the <b>StartColor</b>, for IGradient.
    /// </summary>
    System.Drawing.Color IGradient.StartColor
	{
		// Converts with GetColor in both directions, so writing through the interface goes through
		// StartColor and its base-class helper.
		get { return this.StartColor.GetColor(); }
		set { this.StartColor = value.GetColor(); }
	}

    /// <summary>
    /// Gets or sets the <b>StartColor</b>.
    /// </summary>
    [Description("One of the three Colors used to create the gradient fill."),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public Color StartColor
    {
        get
        {
            return this._startColor;
        }
        set
        {
            // The base-class helper handles the assignment; the string form below writes the field
            // directly and so never reaches it.
            SetWPFColorProperty(ref _startColor, value);
        }
    }

    /// <summary>
    /// Gets or sets the String representation of <b>StartColor</b> (#AARRGGBB).
    /// <para>For internal serialization use only.</para>
    /// </summary>
    [Description("For internal serialization use only"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
    public string StringStartColor
    {
        get
        {
            // StartColor is hidden from the designer serializer and this string form is visible
            // instead, so the colour is persisted as the hex text from UtilsWPF.ColorToHex.
            return UtilsWPF.ColorToHex(_startColor);
        }

        set
        {
            // Writes the field directly, so loading a serialized value skips SetWPFColorProperty
            // and Invalidate.
            _startColor = UtilsWPF.HexToColor(value);
        }
    }

    /// <summary>
    /// Gets or sets the String representation of <b>MiddleColor</b> (#AARRGGBB).
    /// <para>For internal serialization use only.</para>
    /// </summary>
    [Description("For internal serialization use only"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
    public string StringMiddleColor
    {
        get
        {
            return UtilsWPF.ColorToHex(_middleColor);
        }

        set
        {
            // Unlike the MiddleColor property setter, this leaves _useMiddle as it is, so after
            // loading, the middle flag comes from the separately serialized UseMiddle value.
            _middleColor = UtilsWPF.HexToColor(value);
        }
    }

    /// <summary>
    /// Gets or sets the String representation of <b>EndColor</b> (#AARRGGBB).
    /// <para>For internal serialization use only.</para>
    /// </summary>
    [Description("For internal serialization use only"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
    public string StringEndColor
    {
        get
        {
            return UtilsWPF.ColorToHex(_endColor);
        }
        set
        {
            _endColor = UtilsWPF.HexToColor(value);
        }
    }

    /// <summary>
    /// Called when serializing the StringEndColor.</summary>
	protected virtual bool ShouldSerializeStringEndColor()
    {
        // Each string-colour check compares with its internal default field, so an end colour left
        // at White, a start at Gold or a middle at Gray is not written.
        return _endColor != _defaultEndColor;
    }

    /// <summary>
    /// Called when serializing the StringStartColor.</summary>
	protected virtual bool ShouldSerializeStringStartColor()
    {
        return _startColor != _defaultStartColor;
    }

    /// <summary>
    /// Called when serializing the MiddleColor.</summary>
	protected virtual bool ShouldSerializeStringMiddleColor()
    {
        return _middleColor != _defaultMiddleColor;
    }

    /// <summary>
    /// Called when serializing the StartColor.</summary>
	protected virtual bool ShouldSerializeStartColor()
    {
        // Same comparison as the string form; it decides only for the hidden WPF colour property.
        return _startColor != _defaultStartColor;
    }

    /// <summary>
    /// Gets or sets a boolean value to indicate whether to use the MiddleColor or not.
    /// </summary>
    [Description("Uses MiddleColor or not.")]
    public bool UseMiddle
    {
        get { return _useMiddle; }
        // Setting this true while MiddleColor is empty still yields two stops, because
        // GradientStops_Get also checks the colour.
        set { SetProperty(ref _useMiddle, value); }
    }

    /// <summary>
    /// Called when serializing the UseMiddle.</summary>
	protected virtual bool ShouldSerializeUseMiddle()
    {
        return _useMiddle != _defaultUseMiddle;
    }

    /// <summary>
    /// The MiddleColor setter also writes this field, switching it on or off together with the
    /// colour.
    /// </summary>
    private bool _useMiddle;

    /// <summary>
    /// Gets or sets the <b>MiddleColor</b>, for IGradient.
    /// </summary>
    System.Drawing.Color IGradient.MiddleColor
    {
		get { return this.MiddleColor.GetColor(); }
		set { this.MiddleColor = value.GetColor(); }
	}
    
    /// <summary>
    /// Gets or sets the <b>MiddleColor</b>.
    /// </summary>
    [Description("One of the three Colors used to create the gradient fill."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public Color MiddleColor
    {
        get
        {
            return _middleColor;
        }
        set
        {
            // Comparing first keeps reassigning the same colour from resetting a UseMiddle value
            // the caller chose.
            if ((_middleColor != value))
            {
                _middleColor = value;
                // Picking a colour enables the three-stop gradient, and a colour
                // UtilsWPF.ColorIsEmpty reports as empty disables it. This write goes straight to
                // the field and bypasses the UseMiddle setter.
                _useMiddle = !UtilsWPF.ColorIsEmpty(_middleColor);
                Invalidate();
            }
        }
    }

    /// <summary>
    /// Called when serializing the MiddleColor.</summary>
	protected virtual bool ShouldSerializeMiddleColor()
    {
        return _middleColor != _defaultMiddleColor;
    }

    /// <summary>
    /// The default color property for the MiddleColor.
    /// </summary>
    /// <remarks>This property is not documented as it is for internal use only.</remarks>
	internal Color _defaultMiddleColor = Colors.Gray;

    /// <summary>
    /// Color at the middle of the gradient.
    /// </summary>
    private Color _middleColor = Colors.Gray;

    /// <summary>
    /// The default color for the EndColor.
    /// </summary>
	internal Color _defaultEndColor = Colors.White;

    /// <summary>
    /// Color at the end of the gradient.
    /// </summary>
    private Color _endColor = Colors.White;

    /// <summary>
    /// Gets or sets the <b>EndColor</b>, for IGradient.
    /// </summary>
    System.Drawing.Color IGradient.EndColor
    {
		get { return this.EndColor.GetColor(); }
		set { this.EndColor = value.GetColor(); }
	}

    /// <summary>
    /// Gets or sets the <b>EndColor</b>.
    /// </summary>
    [Description("One of the three Colors used to create the gradient fill."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public Color EndColor
    {
        get
        {
            return this._endColor;
        }
        set
        {
            // Same base-class helper as StartColor; this colour always becomes the stop at offset
            // 1 when stops are rebuilt.
            SetWPFColorProperty(ref _endColor, value);
        }
    }

    /// <summary>
    /// Called when serializing the EndColor.</summary>
	protected virtual bool ShouldSerializeEndColor()
    {
        return _endColor != _defaultEndColor;
    }

    /// <summary>
    /// Gets or sets the <b>visibility</b> of the gradient.
    /// </summary>
    [Description("Determines whether the gradient fill appears on screen.")]
    public bool Visible
    {
        // DrawingBrush builds a brush whatever this value is; nothing in this class reads it while
        // building.
        get { return _visible; }
        set { SetProperty(ref _visible, value); }
    }

    /// <summary>
    /// Visibility of the gradient.
    /// </summary>
    /// <remarks>Not to be documented, as this property is meant for internal use only.</remarks>
    internal bool _visible = false;

    /// <summary>
    /// Internal property used by the Gradient Editor to restore defaults.
    /// </summary>
    /// <remarks>Not to be documented, as this property is meant for internal use only.</remarks>
	internal bool _defaultVisible = false;
    /// <summary>
    /// Not used.
    /// </summary>
    public LinearGradientMode DefaultDirection { get; set; }
    /// <summary>
    /// Not used.
    /// </summary>
    public System.Drawing.Color DefaultEndColor { get; set; }

    /// <summary>
    /// Not used.
    /// </summary>
    public System.Drawing.Color DefaultMiddleColor { get; set; }

    /// <summary>
    /// Not used.
    /// </summary>
    public System.Drawing.Color DefaultStartColor { get; set; }

    /// <summary>
    /// Not used.
    /// </summary>
    public bool DefaultUseMiddle { get; set; }

    /// <summary>
    /// Not used.
    /// </summary>
    public bool DefaultVisible { get; set; }

    /// <summary>
    /// Internal property used by the Gradient Editor to restore defaults.
    /// </summary>
    /// <remarks>Not to be documented, as this property is meant for internal use only.</remarks>
    internal bool _defaultUseMiddle = false;

    /// <summary>
    /// Called when serializing the Visible property.
    /// </summary>
    /// <returns>True when the Visible does not match that of its default value.</returns>
	protected virtual bool ShouldSerializeVisible()
    {
        // Compares with _defaultVisible, which other code can change, not with a fixed false.
        return _visible != _defaultVisible;
    }

    /// <summary>
    /// Calculates the hash code for the gradient object.
    /// </summary>
    /// <returns>Hashcode for the object.</returns>
    public override int GetHashCode()
    {
        // Builds the brush-cache key by folding in only the settings that shape the brush for the
        // current direction. The two branches differ only in their seed: the cached rectangle's
        // hash when it is not empty, otherwise -1.
        if (!Utils.IsRectEmpty(_cachedRect))
        {
            int hash = Utils.GetHashCode(-1, _cachedRect);
            switch (Direction)
            {
                case GradientDirection.Radial:
                    // Radial hashes stops, origin, radii, centre and transparency. The mapping,
                    // interpolation and spread modes are added only in non-standard mode, the one
                    // where DrawingBrush reads them.
                    hash = UseStandardGradient
                       ? Utils.GetHashCode(hash, GradientStops, RadialOrigin, RadiusX, RadiusY, RadialCenter, Transparency)
                       : Utils.GetHashCode(hash, GradientStops, RadialOrigin, RadiusX, RadiusY, RadialCenter, Transparency, MappingMode, InterpolationMode, WrapMode);
                    break;

                default:
                    // A positive angle is folded in first. Then direction, points and
                    // transparency go in, plus the three modes in non-standard mode. Reading
                    // GradientStops here rebuilds colour-driven stops as a side effect.
                    if (Angle > 0)
                        hash = Utils.GetHashCode(hash, Angle, GradientStops);
                    hash = UseStandardGradient
                        ? Utils.GetHashCode(hash, Direction, StartPoint, EndPoint, Transparency, GradientStops)
                        : Utils.GetHashCode(hash, Direction, StartPoint, EndPoint, Transparency, MappingMode, InterpolationMode, WrapMode, GradientStops);
                    break;
            }
            return hash;
        }
        else
        {
            // Same folding as the branch above, seeded with -1.
            int hash = -1;
            switch (Direction)
            {

                case GradientDirection.Radial:
                    hash = UseStandardGradient
                       ? Utils.GetHashCode(hash, GradientStops, RadialOrigin, RadiusX, RadiusY, RadialCenter, Transparency)
                       : Utils.GetHashCode(hash, GradientStops, RadialOrigin, RadiusX, RadiusY, RadialCenter, Transparency, MappingMode, InterpolationMode, WrapMode);
                    break;

                default:
                    if (Angle > 0)
                        hash = Utils.GetHashCode(hash, Angle, GradientStops);
                    hash = UseStandardGradient
                        ? Utils.GetHashCode(hash, Direction, StartPoint, EndPoint, Transparency, GradientStops)
                        : Utils.GetHashCode(hash, Direction, StartPoint, EndPoint, Transparency, MappingMode, InterpolationMode, WrapMode, GradientStops);
                    break;
            }
            return hash;
        }
    }

    /// <summary>
    /// Shared by every Gradient in the process and keyed only by the int hash. Entries are added
    /// and never removed here, and gradients with equal hashes receive the same brush object.
    /// </summary>
    private static readonly Dictionary<int, Brush> s_cacheGradient = [];

    /// <summary>
    /// Brushes built from stops and angle by the Size and Rect overloads of DrawingBrush.
    /// </summary>
    private static readonly Dictionary<int, Brush> s_cacheAngleGradient = [];

    /// <summary>
    /// Sets the StartPoint and EndPoint from the Direction.
    /// </summary>
    private void FixBrushCoordinates()
    {
        // Writes through the StartPoint and EndPoint properties, so the computed points stay
        // stored after the brush is built. In relative mapping y grows downwards, so BottomTop
        // puts offset 0, the StartColor, at (0.5, 0) on the top edge and EndColor at (0.5, 1) on
        // the bottom edge.
        switch (Direction)
        {
            // TopBottom is the mirror of BottomTop: StartColor on the bottom edge, EndColor on the
            // top.
            case GradientDirection.TopBottom:
                StartPoint = new Point(0.5, 1);
                EndPoint = new Point(0.5, 0);
                break;

            case GradientDirection.BottomTop:
                StartPoint = new Point(0.5, 0);
                EndPoint = new Point(0.5, 1);
                break;

            // LeftRight puts StartColor on the right edge and EndColor on the left; RightLeft
            // below does the opposite.
            case GradientDirection.LeftRight:
                StartPoint = new Point(1, 0.5);
                EndPoint = new Point(0, 0.5);
                break;

            case GradientDirection.RightLeft:
                StartPoint = new Point(0, 0.5);
                EndPoint = new Point(1, 0.5);
                break;

            // FromTopLeft runs from the bottom-right corner (1, 1) to the top-left (0, 0);
            // DiagonalDown below runs the other way.
            case GradientDirection.FromTopLeft:
                StartPoint = new Point(1, 1);
                EndPoint = new Point(0, 0);
                break;

            // FromBottomLeft starts at the top-right corner (1, 0) and ends bottom-left (0, 1);
            // DiagonalUp below starts bottom-left and ends top-right.
            case GradientDirection.FromBottomLeft:
                StartPoint = new Point(1, 0);
                EndPoint = new Point(0, 1);
                break;

            case GradientDirection.DiagonalUp:
                StartPoint = new Point(0, 1);
                EndPoint = new Point(1, 0);
                break;

            case GradientDirection.DiagonalDown:
                StartPoint = new Point(0, 0);
                EndPoint = new Point(1, 1);
                break;

            // Radial, and any other value, leaves the stored points unchanged; radial brushes take
            // their shape from centre, origin and radii instead.
            case GradientDirection.Radial:
                break;
            default:
                break;
        }
    }

    /// <summary>
    /// Returns the brush for this gradient, taken from the cache when caches are in use.
    /// </summary>
    /// <remarks>
    /// This method is not documented as it is for internal use only.
    /// </remarks>
    /// <returns>Brush</returns>
    public Brush DrawingBrush()
    {
        // With caches on, a brush is built once per hash and reused afterwards. With them off, the
        // else branch builds a new brush on every call by the same steps.
        if (Utils.UseCaches)
        {
            // Computed before any brush work; reading GradientStops inside it already refreshes
            // colour-driven stops.
            int hashCode = this.GetHashCode();

            // On a hit the stored brush is returned as is, including one built earlier by another
            // Gradient with the same hash.
            if (!s_cacheGradient.TryGetValue(hashCode, out Brush value))
            {
                if (_direction == GradientDirection.Radial)
                {
                    var radialGradientBrushRelative = new RadialGradientBrush();
                    // Standard mode fixes relative mapping, sRGB interpolation and Pad spread; the
                    // user-set modes apply only in the other branch.
                    if (_useStandardGradient)
                    {
                        radialGradientBrushRelative.MappingMode = BrushMappingMode.RelativeToBoundingBox; // setting is not user configurable at this time.
                        radialGradientBrushRelative.ColorInterpolationMode = ColorInterpolationMode.SRgbLinearInterpolation; // setting is not user configurable at this time.
                        radialGradientBrushRelative.SpreadMethod = GradientSpreadMethod.Pad; // setting is not user configurable at this time.
                    }
                    else
                    {
                        radialGradientBrushRelative.MappingMode = MappingMode;
                        radialGradientBrushRelative.ColorInterpolationMode = InterpolationMode;
                        radialGradientBrushRelative.SpreadMethod = WrapMode;
                    }
                    // A radial brush takes its shape from radii, centre and origin; StartPoint,
                    // EndPoint and Angle play no part here.
                    radialGradientBrushRelative.GradientStops = GradientStops;
                    radialGradientBrushRelative.RadiusX = RadiusX;
                    radialGradientBrushRelative.RadiusY = RadiusY;
                    radialGradientBrushRelative.Center = RadialCenter;
                    radialGradientBrushRelative.GradientOrigin = RadialOrigin;
                    if (_transparency != 0)
                    {
                        // Transparency 40, for example, gives opacity 1 - 40 / 100.0 = 0.6; the
                        // zero branch sets full opacity explicitly.
                        radialGradientBrushRelative.Opacity = (double)(1 - (_transparency / 100.0));
                    }
                    else
                    {
                        radialGradientBrushRelative.Opacity = 1;
                    }
                    value = radialGradientBrushRelative;

                    // Add is reached only after TryGetValue missed, so the key is not yet in the
                    // dictionary.
                    s_cacheGradient.Add(hashCode, value);
                }
                else
                {
                    var brush = new LinearGradientBrush();
                    if (_useStandardGradient)
                    {
                        // Must run before the points are read, since it turns Direction into
                        // StartPoint and EndPoint for this brush.
                        FixBrushCoordinates();
                        brush.StartPoint = StartPoint;
                        brush.EndPoint = EndPoint;
                        brush.MappingMode = BrushMappingMode.RelativeToBoundingBox;
                        brush.ColorInterpolationMode = ColorInterpolationMode.SRgbLinearInterpolation; // setting is not user configurable at this time.
                        brush.SpreadMethod = GradientSpreadMethod.Pad; // setting is not user configurable at this time.
                    }
                    else
                    {
                        // Non-standard mode copies the stored points as given, so Direction has no
                        // effect on the linear brush here.
                        brush.StartPoint = StartPoint;
                        brush.EndPoint = EndPoint;
                        brush.MappingMode = MappingMode;
                        brush.ColorInterpolationMode = InterpolationMode;
                        brush.SpreadMethod = WrapMode;
                    }
                    // Assigned after points and modes; with UseStandardGradient false this read
                    // has just rebuilt the stops from the three colours.
                    brush.GradientStops = GradientStops;
                    if (_transparency != 0)
                    {
                        brush.Opacity = (double)(1 - (_transparency / 100.0));
                    }
                    else
                    {
                        brush.Opacity = 1;
                    }
                    value = brush;

                    s_cacheGradient.Add(hashCode, value);
                }
            }

            return value;
        }
        else
        {
            // The uncached path repeats the cached steps exactly but returns a fresh brush each
            // time and stores nothing.
            if (_direction == GradientDirection.Radial)
            {
                var radialGradientBrushRelative = new RadialGradientBrush();
                if (_useStandardGradient)
                {
                    radialGradientBrushRelative.MappingMode = BrushMappingMode.RelativeToBoundingBox; // setting is not user configurable at this time.
                    radialGradientBrushRelative.ColorInterpolationMode = ColorInterpolationMode.SRgbLinearInterpolation; // setting is not user configurable at this time.
                    radialGradientBrushRelative.SpreadMethod = GradientSpreadMethod.Pad; // setting is not user configurable at this time.
                }
                else
                {
                    radialGradientBrushRelative.MappingMode = MappingMode;
                    radialGradientBrushRelative.ColorInterpolationMode = InterpolationMode;
                    radialGradientBrushRelative.SpreadMethod = WrapMode;
                }
                radialGradientBrushRelative.GradientStops = GradientStops;
                radialGradientBrushRelative.RadiusX = RadiusX;
                radialGradientBrushRelative.RadiusY = RadiusY;
                radialGradientBrushRelative.Center = RadialCenter;
                radialGradientBrushRelative.GradientOrigin = RadialOrigin;
                if (_transparency != 0)
                {
                    radialGradientBrushRelative.Opacity = (double)(1 - (_transparency / 100.0));
                }
                else
                {
                    radialGradientBrushRelative.Opacity = 1;
                }
                return radialGradientBrushRelative;
            }
            else
            {
                var brush = new LinearGradientBrush();
                if (_useStandardGradient)
                {
                    // Same ordering rule as the cached path: Direction must become points before
                    // they are copied to the brush.
                    FixBrushCoordinates();
                    brush.StartPoint = StartPoint;
                    brush.EndPoint = EndPoint;
                    brush.MappingMode = BrushMappingMode.RelativeToBoundingBox;
                    brush.ColorInterpolationMode = ColorInterpolationMode.SRgbLinearInterpolation; // setting is not user configurable at this time.
                    brush.SpreadMethod = GradientSpreadMethod.Pad; // setting is not user configurable at this time.
                }
                else
                {
                    brush.StartPoint = StartPoint;
                    brush.EndPoint = EndPoint;
                    brush.MappingMode = MappingMode;
                    brush.ColorInterpolationMode = InterpolationMode;
                    brush.SpreadMethod = WrapMode;
                }
                brush.GradientStops = GradientStops;
                if (_transparency != 0)
                {
                    brush.Opacity = (double)(1 - (_transparency / 100.0));
                }
                else
                {
                    brush.Opacity = 1;
                }
                return brush;
            }           
        }
    }

    /// <summary>
    /// Internal use only. Returns a linear brush built from the GradientStops and the Angle.
    /// </summary>
    /// <param name="size">Size of brush in WPF coordinates.</param>
    /// <returns>Brush</returns>
    public Brush DrawingBrush(Size size)
    {
        // Wraps the size in a Rect at the origin and forwards to the Rect overload.
        return DrawingBrush(new Rect(0, 0, size.Width, size.Height));
    }

    /// <summary>
    /// Internal use only. Returns a linear brush built from the GradientStops and the Angle.
    /// </summary>
    /// <param name="rect">Rect(0,0,brush width, brush height)</param>
    /// <returns>Brush</returns>
    public Brush DrawingBrush(Rect rect)
    {
        // Widths and heights below 1 are raised to 1, so a 0 by 0 size becomes 1 by 1.
        if (rect.Width < 1)
            rect.Width = 1;
        if (rect.Height < 1)
            rect.Height = 1;
        // The key folds only angle and stops, and entries are kept apart from those of the
        // parameterless overload.
        if (Utils.UseCaches)
        {
            int hashCode = Utils.GetHashCode(-1, Angle, GradientStops);
            if (!s_cacheAngleGradient.TryGetValue(hashCode, out Brush value))
            {
                // WPF's LinearGradientBrush(stops, angle) constructor takes the angle in degrees,
                // with 0 running left to right across the bounding box. Direction, points,
                // transparency and the three modes are not applied on this path.
                value = new LinearGradientBrush(GradientStops, Angle);
                s_cacheAngleGradient.Add(hashCode, value);
            }
            return value;
        }
        else
        {
            // Uncached: a new brush from the same stops and angle on every call.
            var brush = new LinearGradientBrush(GradientStops, Angle);
            return brush;
        }

    }

    /// <summary>
    /// Note: This method is not documented as it is for internal use only.
    /// </summary>
    /// <remarks>
    /// Use To Draw this gradient onto a IGraphics3D instance.
    /// </remarks>
    /// <param name="g">IGraphics3D instance.</param>
    /// <param name="left">Left coordinate</param>
    /// <param name="top">Top coordinate</param>
    /// <param name="right">Right coordinate</param>
    /// <param name="bottom">Bottom coordinate</param>
    public void Draw(IGraphics3D g, int left, int top, int right, int bottom)
    {
        // Turns the four edges into a rectangle with Utils.FromLTRB and forwards to the rectangle
        // overload.
        this.Draw(g, Utils.FromLTRB(left, top, right, bottom));
    }

    /// <summary>
    /// Note: This method is not documented as it is for internal use only.
    /// </summary>
    /// <remarks>
    /// Use To Draw this gradient onto a <see cref="IGraphics3D"/> instance.
    /// </remarks>
    /// <param name="g">IGraphics3D instance.</param>
    /// <param name="p">Polygon to be drawn using the properties from this Gradient object.</param>
    public void Draw(IGraphics3D g, params System.Drawing.Point[] p)
    {
        // Only the polygon points are passed to g; none of this gradient's settings is handed over
        // in this call.
        g.Polygon(p);
    }

    /// <summary>
    /// Note: This method is not documented as it is for TeeChart Editor internal use only.
    /// </summary>
    /// <remarks>
    /// Used to Draw this gradient onto a <see cref="IGraphics3D"/> instance.
    /// </remarks>
    /// <param name="g">IGraphics3D instance.</param>
    /// <param name="rect">Rectangle to be drawn using this objects properties.</param>
    public void Draw(IGraphics3D g, System.Drawing.Rectangle rect) // for TeeChart Editor
    {
        // As with the polygon overload, only the rectangle reaches g.
        g.Rectangle(rect);
    }

    /// <summary>
    /// Used to create a deep copy of this object.
    /// </summary>
    /// <returns>Object.</returns>
    public override object Clone()
    {
        // The clone belongs to the same Chart as this gradient; CopyTo then overwrites the
        // constructor's defaults with this object's settings.
        var Result = new Gradient(Chart);
        this.CopyTo(Result);
        return Result;
    }
}
