// Stand-in for the NPlot charting library: axes, plots, markers and legend drawn with plain GDI+.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;

namespace NPlot
{
    public interface IDrawable { }

    /// <summary>
    /// In this stub PlotSurface2D is a static class that holds only the two position enums. In
    /// NPlot it is the surface class that is instantiated, takes plots through Add, and draws them.
    /// </summary>
    public static class PlotSurface2D
    {
        public enum XAxisPosition { Top, Bottom }
        public enum YAxisPosition { Left, Right }
    }

    public class Axis
    {
        public double WorldMin { get; set; } = double.NaN;
        public double WorldMax { get; set; } = double.NaN;
        public string Label { get; set; } = "";
        public Font LabelFont { get; set; }
        public bool TickTextNextToAxis { get; set; } = true;
        public Color Color { get; set; } = Color.Black;
        public int NumberOfSmallTicks { get; set; }
        public double LargeTickStep { get; set; } = double.NaN;
        public int SmallTickSize { get; set; } = 3;
        public int LargeTickSize { get; set; } = 6;
        public bool Hidden { get; set; }

        internal void CopyFrom(Axis a)
        {
            if (a == null) return;
            WorldMin = a.WorldMin; WorldMax = a.WorldMax; Label = a.Label; LabelFont = a.LabelFont;
            TickTextNextToAxis = a.TickTextNextToAxis; Color = a.Color; NumberOfSmallTicks = a.NumberOfSmallTicks;
            LargeTickStep = a.LargeTickStep; SmallTickSize = a.SmallTickSize; LargeTickSize = a.LargeTickSize; Hidden = a.Hidden;
        }

        // Widens a set range so that it also covers the range of a; an unset (NaN) end stays automatic.
        internal void Extend(Axis a)
        {
            if (a == null) return;
            if (!double.IsNaN(WorldMin)) WorldMin = Math.Min(WorldMin, a.WorldMin);
            if (!double.IsNaN(WorldMax)) WorldMax = Math.Max(WorldMax, a.WorldMax);
        }
    }

    public class LinearAxis : Axis
    {
        public LinearAxis() { }
        public LinearAxis(Axis a) { CopyFrom(a); }
        public LinearAxis(double worldMin, double worldMax) { WorldMin = worldMin; WorldMax = worldMax; }
    }

    public class Marker
    {
        /// <summary>
        /// This stub knows only None and Circle, and Draw always fills the circle. NPlot's
        /// MarkerType has many more shapes, among them crosses, squares, triangles and filled
        /// variants, and it draws Circle as an outline and FilledCircle filled.
        /// </summary>
        public enum MarkerType { None, Circle }
        public MarkerType Type { get; set; } = MarkerType.Circle;
        public int Size { get; set; } = 6;
        public Color Color { get; set; } = Color.Black;

        public Marker() { }
        public Marker(MarkerType type, int size, Color color) { Type = type; Size = size; Color = color; }

        internal void Draw(Graphics g, float x, float y)
        {
            if (Type == MarkerType.None) return;
            using (var b = new SolidBrush(Color)) g.FillEllipse(b, x - Size / 2f, y - Size / 2f, Size, Size);
        }
    }

    // Maps world coordinates to pixels inside the plot rectangle.
    internal class Transform
    {
        public RectangleF R; public double X0, X1, Y0, Y1;
        static float Clamp(double v) => (float)Math.Max(-1e6, Math.Min(1e6, v));
        public float X(double v) => Clamp(R.Left + (v - X0) / (X1 - X0) * R.Width);
        public float Y(double v) => Clamp(R.Bottom - (v - Y0) / (Y1 - Y0) * R.Height);
    }

    public abstract class BasePlot : IDrawable
    {
        public string Label { get; set; } = "";
        public bool ShowInLegend { get; set; } = true;

        internal abstract void Draw(Graphics g, Transform t);
        internal abstract void DrawLegendSample(Graphics g, RectangleF r);
        internal virtual IEnumerable<double> XValues() { yield break; }
        internal virtual IEnumerable<double> YValues() { yield break; }

        public Axis SuggestXAxis() => Suggest(XValues());
        public Axis SuggestYAxis() => Suggest(YValues());

        static Axis Suggest(IEnumerable<double> values)
        {
            double min = double.PositiveInfinity, max = double.NegativeInfinity;
            foreach (var v in values)
                if (!double.IsNaN(v) && !double.IsInfinity(v)) { min = Math.Min(min, v); max = Math.Max(max, v); }
            return min > max ? null : new LinearAxis(min, max);
        }

        internal static List<double> Values(object data)
        {
            if (data == null) return null;
            var list = new List<double>();
            if (data is IEnumerable e && !(data is string))
                foreach (var o in e) list.Add(o == null ? double.NaN : Convert.ToDouble(o, CultureInfo.InvariantCulture));
            else list.Add(Convert.ToDouble(data, CultureInfo.InvariantCulture));
            return list;
        }
    }

    // Shared by plots with abscissa/ordinate data; a missing abscissa means 0, 1, 2, ...
    public abstract class DataPlot : BasePlot
    {
        public object AbscissaData { get; set; }
        public object OrdinateData { get; set; }

        internal List<PointF> Points(Transform t, bool keepNaN)
        {
            var xs = Values(AbscissaData); var ys = Values(OrdinateData) ?? new List<double>();
            var pts = new List<PointF>();
            for (int i = 0; i < ys.Count && (xs == null || i < xs.Count); i++)
            {
                double x = xs == null ? i : xs[i], y = ys[i];
                if (double.IsNaN(x) || double.IsNaN(y)) { if (keepNaN) pts.Add(new PointF(float.NaN, float.NaN)); }
                else pts.Add(new PointF(t.X(x), t.Y(y)));
            }
            return pts;
        }

        internal override IEnumerable<double> XValues()
        {
            var xs = Values(AbscissaData);
            if (xs != null) return xs;
            var n = (Values(OrdinateData) ?? new List<double>()).Count;
            var idx = new List<double>();
            for (int i = 0; i < n; i++) idx.Add(i);
            return idx;
        }

        internal override IEnumerable<double> YValues() => Values(OrdinateData) ?? new List<double>();
    }

    public class LinePlot : DataPlot
    {
        public Pen Pen { get; set; } = new Pen(Color.Black, 1f);
        public Color Color { get => Pen.Color; set => Pen.Color = value; }

        public LinePlot() { }
        public LinePlot(object ordinateData, object abscissaData) { OrdinateData = ordinateData; AbscissaData = abscissaData; }

        internal override void Draw(Graphics g, Transform t)
        {
            var run = new List<PointF>();
            foreach (var p in Points(t, true).Concat(new[] { new PointF(float.NaN, float.NaN) }))
            {
                if (!float.IsNaN(p.X)) { run.Add(p); continue; }
                if (run.Count > 1) g.DrawLines(Pen, run.ToArray());
                run.Clear();
            }
        }

        internal override void DrawLegendSample(Graphics g, RectangleF r) =>
            g.DrawLine(Pen, r.Left, r.Top + r.Height / 2, r.Right, r.Top + r.Height / 2);
    }

    public class PointPlot : DataPlot
    {
        public Marker Marker { get; set; }

        public PointPlot() : this(new Marker()) { }
        public PointPlot(Marker marker) { Marker = marker; }

        internal override void Draw(Graphics g, Transform t)
        {
            foreach (var p in Points(t, false)) Marker.Draw(g, p.X, p.Y);
        }

        internal override void DrawLegendSample(Graphics g, RectangleF r) =>
            Marker.Draw(g, r.Left + r.Width / 2, r.Top + r.Height / 2);
    }

    public class LabelPointPlot : PointPlot
    {
        public enum LabelPositions { Right, Left, Below, BelowRight }
        public object TextData { get; set; }
        public Font Font { get; set; } = new Font("Arial", 11f, GraphicsUnit.Pixel);
        public Brush Color { get; set; } = Brushes.Black;
        public LabelPositions LabelTextPosition { get; set; } = LabelPositions.Right;

        internal override void Draw(Graphics g, Transform t)
        {
            base.Draw(g, t);
            var texts = new List<string>();
            if (TextData is IEnumerable e && !(TextData is string)) foreach (var o in e) texts.Add(Convert.ToString(o));
            else if (TextData != null) texts.Add(TextData.ToString());
            var pts = Points(t, true);
            float gap = (Marker.Type == Marker.MarkerType.None ? 0 : Marker.Size / 2f) + 2;
            for (int i = 0; i < pts.Count && i < texts.Count; i++)
            {
                var p = pts[i];
                if (float.IsNaN(p.X)) continue;
                var s = g.MeasureString(texts[i], Font);
                PointF at;
                switch (LabelTextPosition)
                {
                    case LabelPositions.Left: at = new PointF(p.X - gap - s.Width, p.Y - s.Height / 2); break;
                    case LabelPositions.Below: at = new PointF(p.X - s.Width / 2, p.Y + gap); break;
                    case LabelPositions.BelowRight: at = new PointF(p.X + gap, p.Y + gap); break;
                    default: at = new PointF(p.X + gap, p.Y - s.Height / 2); break;
                }
                g.DrawString(texts[i], Font, Color, at);
            }
        }
    }

    public class VerticalLine : BasePlot
    {
        public double AbscissaValue { get; set; }
        public Pen Pen { get; set; }

        public VerticalLine(double abscissaValue) : this(abscissaValue, System.Drawing.Color.Black) { }
        public VerticalLine(double abscissaValue, Color color) { AbscissaValue = abscissaValue; Pen = new Pen(color); ShowInLegend = false; }

        internal override void Draw(Graphics g, Transform t) { var x = t.X(AbscissaValue); g.DrawLine(Pen, x, t.R.Top, x, t.R.Bottom); }
        internal override void DrawLegendSample(Graphics g, RectangleF r) => g.DrawLine(Pen, r.Left, r.Top + r.Height / 2, r.Right, r.Top + r.Height / 2);
        internal override IEnumerable<double> XValues() { yield return AbscissaValue; }
    }

    public class HorizontalLine : BasePlot
    {
        public double OrdinateValue { get; set; }
        public Pen Pen { get; set; }

        public HorizontalLine(double ordinateValue) { OrdinateValue = ordinateValue; Pen = new Pen(System.Drawing.Color.Black); ShowInLegend = false; }

        internal override void Draw(Graphics g, Transform t) { var y = t.Y(OrdinateValue); g.DrawLine(Pen, t.R.Left, y, t.R.Right, y); }
        internal override void DrawLegendSample(Graphics g, RectangleF r) => g.DrawLine(Pen, r.Left, r.Top + r.Height / 2, r.Right, r.Top + r.Height / 2);
        internal override IEnumerable<double> YValues() { yield return OrdinateValue; }
    }

    public class FilledRegion : BasePlot
    {
        readonly LinePlot _lp1, _lp2;
        public Brush Brush { get; set; } = Brushes.LightGray;

        public FilledRegion(LinePlot lp1, LinePlot lp2) { _lp1 = lp1; _lp2 = lp2; }

        internal override void Draw(Graphics g, Transform t)
        {
            var pts = _lp1.Points(t, false);
            var back = _lp2.Points(t, false);
            back.Reverse();
            pts.AddRange(back);
            if (pts.Count > 2) g.FillPolygon(Brush, pts.ToArray());
        }

        internal override void DrawLegendSample(Graphics g, RectangleF r) => g.FillRectangle(Brush, r);
        internal override IEnumerable<double> XValues() => _lp1.XValues().Concat(_lp2.XValues());
        internal override IEnumerable<double> YValues() => _lp1.YValues().Concat(_lp2.YValues());
    }

    public class LegendBase
    {
        public enum BorderType { None, Line }
        public Font Font { get; set; } = new Font("Arial", 11f, GraphicsUnit.Pixel);
        public bool AutoScaleText { get; set; }
        public Color BackgroundColor { get; set; } = Color.White;
        public Color BorderColor { get; set; } = Color.Black;
        public BorderType BorderStyle { get; set; } = BorderType.Line;
    }

    public class Legend : LegendBase
    {
        public enum Placement { Inside, Outside }
        public Placement HorizontalEdgePlacement { get; set; } = Placement.Outside;
        public Placement VerticalEdgePlacement { get; set; } = Placement.Inside;
        public int XOffset { get; set; }
        public int YOffset { get; set; }
        PlotSurface2D.XAxisPosition _xPos = PlotSurface2D.XAxisPosition.Top;
        PlotSurface2D.YAxisPosition _yPos = PlotSurface2D.YAxisPosition.Right;

        public void AttachTo(PlotSurface2D.XAxisPosition xPos, PlotSurface2D.YAxisPosition yPos) { _xPos = xPos; _yPos = yPos; }

        internal void Draw(Graphics g, RectangleF plot, IList<BasePlot> items)
        {
            var shown = items.Where(p => p.ShowInLegend && !string.IsNullOrEmpty(p.Label)).ToList();
            if (shown.Count == 0) return;
            const float pad = 4, sample = 20;
            float w = 0, h = pad;
            var sizes = new List<SizeF>();
            foreach (var p in shown) { var s = g.MeasureString(p.Label, Font); sizes.Add(s); w = Math.Max(w, s.Width); h += Math.Max(s.Height, 10) + pad; }
            w += sample + 3 * pad;
            bool inH = HorizontalEdgePlacement == Placement.Inside, inV = VerticalEdgePlacement == Placement.Inside;
            float x = _yPos == PlotSurface2D.YAxisPosition.Left
                ? (inH ? plot.Left + XOffset : plot.Left - w - XOffset) : (inH ? plot.Right - w - XOffset : plot.Right + XOffset);
            float y = _xPos == PlotSurface2D.XAxisPosition.Top
                ? (inV ? plot.Top + YOffset : plot.Top - h - YOffset) : (inV ? plot.Bottom - h - YOffset : plot.Bottom + YOffset);
            using (var b = new SolidBrush(BackgroundColor)) g.FillRectangle(b, x, y, w, h);
            if (BorderStyle == BorderType.Line) using (var pen = new Pen(BorderColor)) g.DrawRectangle(pen, x, y, w, h);
            float cy = y + pad;
            for (int i = 0; i < shown.Count; i++)
            {
                float rh = Math.Max(sizes[i].Height, 10);
                shown[i].DrawLegendSample(g, new RectangleF(x + pad, cy, sample, rh));
                g.DrawString(shown[i].Label, Font, Brushes.Black, x + sample + 2 * pad, cy);
                cy += rh + pad;
            }
        }
    }
}
