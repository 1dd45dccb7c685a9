/*
 * Draws telestration marks (lines, arrows, ellipses, rectangles, crosses, freehand strokes and a
 * spotlight) onto a 1280×720 transparent overlay. It is driven by raw mouse events whose
 * coordinates are scaled from the caller's view size into image pixels. Finished shapes live on a
 * committed layer. During a left-button drag, each move rebuilds a preview layer as a copy of the
 * committed layer plus the shape in progress, and releasing the button draws that shape once more
 * onto the committed layer. A left-button MouseButtonDown must come first, since it sets the drag
 * flag, start point and stroke path that moves and release read.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace SYRITRA.Telestration
{
    /// <summary>
    /// Freehand stroke record for the PEN tool; its width is copied from the pen width at press
    /// time.
    /// </summary>
    public class Squiggle
    {
        public float _width = 1.0f;
        /// <summary>
        /// Grows by one segment per MouseMove, in image coordinates; Draw strokes it whole, so each
        /// preview repaints the full stroke from the press onward.
        /// </summary>
        public GraphicsPath GP = new GraphicsPath();
        public bool _drawn = true;

        public Squiggle(float width)
        {
            _width = width;
        }

        public float Width
        {
            get { return _width; }
            set { _width = value; }
        }

        public bool Drawn
        {
            get { return _drawn; }
            set { _drawn = value; }
        }
    }

    /// <summary>
    /// Owns both layers, the pen and the drag state; callers forward mouse messages, display
    /// CurrentImage and pick the tool through Flag.
    /// </summary>
    public class Telestration
    {
        /// <summary>
        /// Drawn on only by MouseButtonUp and cleared only by Clear, so what it holds survives
        /// every preview rebuild.
        /// </summary>
        Bitmap _committedImage = new Bitmap(1280, 720);
        Bitmap _previewImage = new Bitmap(1280, 720); //Bitmap that is rendered when drawing temp item

        /// <summary>
        /// Starts as Color.Transparent, whose alpha is zero, so nothing visible is drawn until
        /// Color is set; setting only Alpha keeps Transparent's white RGB channels.
        /// </summary>
        Pen _pen = new Pen(Color.Transparent, 3);
        /// <summary>
        /// True from a left-button press until its release or cancel; it selects the layer
        /// CurrentImage exposes and gates MouseMove and MouseButtonUp.
        /// </summary>
        bool _bLBtnDown = false;
        /// <summary>
        /// Drag anchor in image pixels; every shape in Draw uses it as its first corner or line
        /// start.
        /// </summary>
        Point _ptStart = Point.Empty;
        DrawFlags _flag = DrawFlags.LINE;

        List<Squiggle> squiggles = new List<Squiggle>();
        /// <summary>
        /// Last non-negative image coordinates seen in a drag, updated per axis, so dragging past
        /// the left or top edge keeps the last in-range value for SPOTLIGHT and for the next path
        /// segment's start.
        /// </summary>
        int lastX;
        int lastY;
        /// <summary>
        /// Replaced at every left-button press; Draw with PEN reads its path, so it must follow a
        /// press.
        /// </summary>
        Squiggle _squiggle;

        /// <summary>
        /// During a drag this is the preview (committed shapes plus the shape in progress),
        /// otherwise the committed layer, so a display can always show this property.
        /// </summary>
        public Bitmap CurrentImage
        {
            get
            {
                if (_bLBtnDown)
                    return _previewImage;
                else
                    return _committedImage;
            }
            // Replaces whichever layer is current at that moment; coordinates are scaled per layer
            // and the spotlight sizes its fill from the preview layer, so both layers need the
            // same size.
            set
            {
                if (_bLBtnDown)
                    _previewImage = value;
                else
                    _committedImage = value;
            }
        }

        public DrawFlags Flag
        {
            get { return _flag; }
            set { _flag = value; }
        }

        public int Alpha
        {
            get { return _pen.Color.A; }
            // Color.FromArgb(alpha, baseColor) keeps the RGB channels and swaps only alpha; values
            // outside 0–255 throw ArgumentException.
            set { _pen.Color = Color.FromArgb(value, _pen.Color); }
        }

        public Color Color
        {
            get { return _pen.Color; }
            set { _pen.Color = value; }
        }

        public float PenWidth
        {
            get { return _pen.Width; }
            set { _pen.Width = value; }
        }

        /// <summary>
        /// Scales a point from a w×h view into the image grid by proportion, truncating toward
        /// zero: x 960 in a 1920-wide view becomes 960·1280/1920 = 640. Each axis is scaled only
        /// when its size differs, so a view matching the image passes points through unchanged.
        /// </summary>
        private static Point ConvertFromScreenToImageCoordinates(int x, int y, int w, int h, Image image)
        {
            int newX = x;
            int newY = y;
            if (w != image.Width)
            {
                newX = (int)(((float)x * (float)image.Width) / (float)w);
            }

            if (h != image.Height)
            {
                newY = (int)(((float)y * (float)image.Height) / (float)h);
            }

            return new Point(newX, newY);
        }

        /// <summary>
        /// Both layers must be cleared: _previewImage holds the preview and would still show old shapes
        /// until the next redraw.
        /// </summary>
        public void Clear()
        {
            // Clearing to Color.Transparent zeroes alpha everywhere, so whatever the overlay is
            // composited over shows through.
            Graphics g = Graphics.FromImage(_committedImage);
            g.Clear(Color.Transparent);
            g.Dispose();

            Graphics g2 = Graphics.FromImage(_previewImage);
            g2.Clear(Color.Transparent);
            g2.Dispose();
        }

        /// <summary>
        /// Bit values of the Win32 MK_ flags carried in a mouse message's wParam; only MK_LBUTTON
        /// is tested.
        /// </summary>
        private enum MouseFlags
        {
            MK_LBUTTON = 0x0001,
            MK_RBUTTON = 0x0002,
            MK_SHIFT = 0x0004,
            MK_CONTROL = 0x0008,
            MK_MBUTTON = 0x0010,
            MK_XBUTTON1 = 0x0020,
            MK_XBUTTON2 = 0x0040
        }

        public void MouseButtonDown(int wParam, int x, int y, int w, int h)
        {
            // Equality, not a bit test: a drag starts only when wParam is exactly the left-button
            // bit, so Shift or Control held (0x0005 or 0x0009) or another button goes to the else
            // branch.
            if ((int)MouseFlags.MK_LBUTTON == wParam)
            {
                _bLBtnDown = true;
                _ptStart = ConvertFromScreenToImageCoordinates(x, y, w, h, _previewImage);
                lastX = _ptStart.X;
                lastY = _ptStart.Y;
                _squiggle = new Squiggle(PenWidth);
            }
            else
            {
                // Any other press cancels a drag: the preview becomes a copy of the committed
                // layer, so the unfinished shape vanishes and nothing is committed.
                _bLBtnDown = false;
                Graphics g2 = Graphics.FromImage(_previewImage);
                g2.Clear(Color.Transparent);
                g2.DrawImage(_committedImage, new Point(0, 0));
                g2.Dispose();
            }
        }

        /// <summary>
        /// The shape is drawn once more onto _committedImage at release, which makes it permanent; previews
        /// went only to _previewImage.
        /// </summary>
        public void MouseButtonUp(int wParam, int x, int y, int w, int h)
        {
            if(_bLBtnDown)
            {
                // Cleared first so CurrentImage switches back to the committed layer, which then
                // holds the shape.
                _bLBtnDown = false;
                Graphics g1 = Graphics.FromImage(_committedImage);
                // The release point is the final end point; PEN ignores it and draws the path
                // built during moves, and TEXT draws nothing.
                Draw(ConvertFromScreenToImageCoordinates(x, y, w, h, _committedImage), _committedImage, g1);
                g1.Dispose();
            }

        }

        public void MouseMove(int wParam, int x, int y, int w, int h)
        {
            if (_bLBtnDown)
            {
                // Each move rebuilds the preview from scratch (clear, copy committed, draw the
                // shape), so earlier positions of the shape leave no trace.
                Graphics g2 = Graphics.FromImage(_previewImage);
                g2.Clear(Color.Transparent);
                g2.DrawImage(_committedImage, new Point(0, 0));

                Point newPoint = ConvertFromScreenToImageCoordinates(x, y, w, h, _previewImage);
                // The segment is added even for negative coordinates; only the stored last point
                // refuses them.
                _squiggle.GP.AddLine(lastX, lastY, newPoint.X, newPoint.Y);
                if (newPoint.X >= 0)
                    lastX = newPoint.X;
                if (newPoint.Y >= 0)
                    lastY = newPoint.Y;

                // Every tool but PEN spans from _ptStart to this point; PEN draws the path just
                // extended.
                Draw(newPoint, _previewImage, g2);
                
                g2.Dispose();
            }
        }

        /// <summary>
        /// Paints the current tool's shape on g, which the caller creates from image and disposes.
        /// Most shapes are painted twice: a shadow in black at alpha 100, pen width ×1.2, shifted
        /// right and down by 0.75× the pen width, then the shape with _pen; width 4 gives a 3 px
        /// offset and a 4.8 px shadow.
        /// </summary>
        private void Draw(Point ptEnd, Bitmap image, Graphics g)
        {
            g.SmoothingMode = SmoothingMode.AntiAlias;

            switch (_flag)
            {
                case DrawFlags.ARROW:
                    {
                        // Change user supplied end-points to new endpoints that are moved " backwards" so that tip of arrow is pointy and not cut off
                        PointF[] startingPoints = new PointF[3];
                        startingPoints[0] = new PointF(ptEnd.X, ptEnd.Y);

                        // The head is five pen widths long with a base of the same span, half on
                        // each side; width 2 gives a 10 px head.
                        double length = _pen.Width * 5;

                        Point newUserEndPoint1 = new Point(); // New user end-point

                        // In case of horizontal line
                        if (_ptStart.Y == ptEnd.Y)
                        {
                            // Also taken when press and release coincide; the base sits length
                            // pixels back from the tip toward the start, and its corners straddle
                            // the line.
                            double y = ptEnd.Y;
                            double x = (_ptStart.X < ptEnd.X) ? (ptEnd.X - length) : (ptEnd.X + length);
                            startingPoints[1] = new PointF((float)x, (float)(y + length * 0.5));
                            startingPoints[2] = new PointF((float)x, (float)(y - length * 0.5 + 1));

                            newUserEndPoint1.X = (int)x; // New user end-point
                            newUserEndPoint1.Y = ptEnd.Y;

                        }
                            // In case of verticle line
                        else if (_ptStart.X == ptEnd.X)
                        {
                            double x = ptEnd.X;
                            double y = (_ptStart.Y < ptEnd.Y) ? (ptEnd.Y - length) : (ptEnd.Y + length);
                            startingPoints[1] = new PointF((float)(x + length * 0.5 + 1), (float)y);
                            startingPoints[2] = new PointF((float)(x - length * 0.5), (float)y);

                            newUserEndPoint1.X = ptEnd.X;
                            newUserEndPoint1.Y = (int)y;
                        }
                        else
                        {

                            // Reached only when neither coordinate matches, so slope is finite and
                            // nonzero and -1/slope is defined. Walking length back along the line
                            // moves x by length/√(1+slope²): with width 2, start (0,0) and end
                            // (30,40), slope is 4/3, the x offset 6 and the base centre (24,32).
                            double slope = (double)(_ptStart.Y - ptEnd.Y) / (double)(_ptStart.X - ptEnd.X);
                            double y_intercept = _ptStart.Y - slope * _ptStart.X;
                            double xDistance = length / System.Math.Sqrt(1 + System.Math.Pow(slope, 2));
                            double x = (_ptStart.X < ptEnd.X) ? (ptEnd.X - xDistance) : (ptEnd.X + xDistance);
                            double y = slope * x + y_intercept;
                            // Intercept of the perpendicular through the base centre; both base
                            // corners lie on it, half the length away, at x offset xyDistance (4
                            // in the example, giving (20,35) and (28,29)).
                            double pInt = y - (-1 / slope) * x;
                            double xyDistance = 0.5 * length / System.Math.Sqrt(1 + System.Math.Pow(((-1 / slope)), 2));
                            startingPoints[0].Y = (float)(slope * startingPoints[0].X + y_intercept);

                            startingPoints[1].X = (float)(x - xyDistance);
                            startingPoints[1].Y = (float)((-1 / slope) * (x - xyDistance) + pInt);
                            // x - (x - xyDistance) equals xyDistance, which is positive, so this
                            // corner mirrors the first across the line.
                            startingPoints[2].X = (float)(x + System.Math.Abs(x - (x - xyDistance)));
                            startingPoints[2].Y = (float)((-1 / slope) * (x + xyDistance) + pInt);


                            // The shaft end is rounded toward the tip, one extra pixel on x, so in
                            // the example it is (25,32), just past the head's base.
                            if (_ptStart.X < ptEnd.X)
                                newUserEndPoint1.X = (int)System.Math.Ceiling(x) + 1;
                            else
                                newUserEndPoint1.X = (int)System.Math.Floor(x) - 1;

                            if (_ptStart.Y < ptEnd.Y)
                                newUserEndPoint1.Y = (int)System.Math.Ceiling(y);
                            else
                                newUserEndPoint1.Y = (int)System.Math.Floor(y);

                        }

                        Point offSetStartPoint = new Point(_ptStart.X + (int)(_pen.Width * 0.75f), _ptStart.Y + (int)(_pen.Width * 0.75f));
                        Point offSetEndPoint = new Point(newUserEndPoint1.X + (int)(_pen.Width * 0.75f), newUserEndPoint1.Y + (int)(_pen.Width * 0.75f));

                        // Shadows go first so the coloured arrow covers them; the head's shadow is
                        // the triangle shifted by 0.75× the pen width.
                        g.DrawLine(new Pen(new SolidBrush(Color.FromArgb(100, Color.Black)), _pen.Width * 1.2f), offSetStartPoint, offSetEndPoint);
                        // Every entry of the clone is overwritten with a shifted point, leaving
                        // startingPoints intact for the final fill.
                        PointF[] secondaryStartingPoints = (PointF[])startingPoints.Clone();
                        int i = 0;
                        foreach (PointF p in startingPoints)
                        {
                            secondaryStartingPoints[i] = new PointF(p.X + _pen.Width * 0.75f, p.Y + _pen.Width * 0.75f);
                            i++;
                        }

                        g.FillPolygon(new SolidBrush(Color.FromArgb(100, Color.Black)), secondaryStartingPoints);

                        g.DrawLine(_pen, _ptStart, newUserEndPoint1);

                        // Filled with the pen's brush, so the head matches the shaft's colour and
                        // alpha.
                        g.FillPolygon(_pen.Brush, startingPoints);
                    }
                    break;
                case DrawFlags.LINE:
                    {
                        Point offSetStartPoint = new Point(_ptStart.X + (int)(_pen.Width * 0.75f), _ptStart.Y + (int)(_pen.Width * 0.75f));
                        Point offSetEndPoint = new Point(ptEnd.X + (int)(_pen.Width * 0.75f), ptEnd.Y + (int)(_pen.Width * 0.75f));

                        g.DrawLine(new Pen(new SolidBrush(Color.FromArgb(100, Color.Black)), _pen.Width * 1.2f), offSetStartPoint, offSetEndPoint);

                        g.DrawLine(_pen, _ptStart, ptEnd);

                    }
                    break;
                case DrawFlags.ELLIPSE:
                    {
                        Point offSetStartPoint = new Point(_ptStart.X + (int)(_pen.Width * 0.75f), _ptStart.Y + (int)(_pen.Width * 0.75f));
                        Point offSetEndPoint = new Point(ptEnd.X + (int)(_pen.Width * 0.75f), ptEnd.Y + (int)(_pen.Width * 0.75f));

                        g.DrawEllipse(new Pen(new SolidBrush(Color.FromArgb(100, Color.Black)), _pen.Width * 1.2f), offSetStartPoint.X, offSetStartPoint.Y, offSetEndPoint.X - offSetStartPoint.X, offSetEndPoint.Y - offSetStartPoint.Y);

                        // The bounding box's corner is the press point and its size is end minus
                        // start, so width or height is negative when dragging up or left.
                        g.DrawEllipse(_pen, _ptStart.X, _ptStart.Y, ptEnd.X - _ptStart.X, ptEnd.Y - _ptStart.Y);

                    }
                    break;
                case DrawFlags.RECT:
                    {
                        int x, y;
                        int w, h;
                        // Normalizes the corners to a top-left origin with non-negative size:
                        // start (50,40) and end (10,90) give x 10, y 40, w 40, h 50.
                        if (ptEnd.X > _ptStart.X)
                        {
                            x = _ptStart.X;
                            w = ptEnd.X - _ptStart.X;
                        }
                        else
                        {
                            x = ptEnd.X;
                            w = _ptStart.X - ptEnd.X;
                        }
                        if (ptEnd.Y > _ptStart.Y)
                        {
                            y = _ptStart.Y;
                            h = ptEnd.Y - _ptStart.Y;
                        }
                        else
                        {
                            y = ptEnd.Y;
                            h = _ptStart.Y - ptEnd.Y;
                        }
                        // This float overload keeps the shadow offset untruncated, unlike the
                        // other shapes.
                        g.DrawRectangle(new Pen(new SolidBrush(Color.FromArgb(100, Color.Black)), _pen.Width * 1.2f), x + _pen.Width * 0.75f, y + _pen.Width * 0.75f, w, h);
                        g.DrawRectangle(_pen, x, y, w, h);
                    }
                    break;
                case DrawFlags.PEN:
                    {
                        // Three layers: a wider shadow (pen width + 1) right under the path, a
                        // shifted shadow like the other tools, then the stroke.
                        g.DrawPath(new Pen(new SolidBrush(Color.FromArgb(100, Color.Black)), _pen.Width + 1), _squiggle.GP);
                        Matrix m = new Matrix();
                        m.Translate(_pen.Width * 0.75f, _pen.Width * 0.75f);
                        // The shadow transform goes on a clone so _squiggle.GP keeps its screen position
                        // for the final stroke and later moves.
                        GraphicsPath GP = (GraphicsPath)_squiggle.GP.Clone();
                        GP.Transform(m);
                        g.DrawPath(new Pen(new SolidBrush(Color.FromArgb(100, Color.Black)), _pen.Width * 1.2f), GP);
                        GP.Dispose();

                        g.DrawPath(_pen, _squiggle.GP);
                    }
                    break;
                case DrawFlags.SPOTLIGHT:
                    {
                        // Negative coordinates fall back to the last in-range ones, so the ellipse
                        // stops at the left or top edge.
                        if (ptEnd.X < 0)
                            ptEnd.X = lastX;
                        if (ptEnd.Y < 0)
                            ptEnd.Y = lastY;


                        // Wipes the whole target, including the committed copy MouseMove just
                        // drew; on release it wipes the committed layer, so a spotlight replaces
                        // everything drawn before it.
                        g.Clear(Color.Transparent);

                        Region r = new Region();
                        r.MakeEmpty();

                        // Start from the full bitmap and cut out the ellipse spanned by press and
                        // pointer; clipping to the rest darkens everything outside the ellipse.
                        r.Union(new Rectangle(0, 0, _previewImage.Width, _previewImage.Height));

                        GraphicsPath gp = new GraphicsPath();
                        gp.AddEllipse(_ptStart.X, _ptStart.Y, ptEnd.X - _ptStart.X, ptEnd.Y - _ptStart.Y);

                        r.Exclude(gp);


                        g.SetClip(r, CombineMode.Replace);
                        
                        // The clip stays set on g, which the caller disposes right afterwards.
                        g.FillRectangle(new SolidBrush(Color.FromArgb(150, Color.Black)), new Rectangle(0, 0, _previewImage.Width, _previewImage.Height));
                    }
                    break;
                case DrawFlags.X:
                    {
                        int x, y;
                        int w, h;
                        if (ptEnd.X > _ptStart.X)
                        {
                            x = _ptStart.X;
                            w = ptEnd.X - _ptStart.X;
                        }
                        else
                        {
                            x = ptEnd.X;
                            w = _ptStart.X - ptEnd.X;
                        }
                        if (ptEnd.Y > _ptStart.Y)
                        {
                            y = _ptStart.Y;
                            h = ptEnd.Y - _ptStart.Y;
                        }
                        else
                        {
                            y = ptEnd.Y;
                            h = _ptStart.Y - ptEnd.Y;
                        }


                        // Same normalization as RECT; the cross is the box's two diagonals.
                        Rectangle offsetRect = new Rectangle(x + (int)(_pen.Width * 0.75f),
                                                             y + (int)(_pen.Width * 0.75f),
                                                             w,
                                                             h);
                        // This shadow diagonal is moved a further half pen width right and up from
                        // the offset box; the second lies on the offset box's other diagonal.
                        g.DrawLine(new Pen(new SolidBrush(Color.FromArgb(100, Color.Black)), _pen.Width * 1.2f),
                                    offsetRect.X + (int)(_pen.Width * 0.5f),
                                    offsetRect.Y - (int)(_pen.Width * 0.5f),
                                    offsetRect.X + offsetRect.Width + (int)(_pen.Width * 0.5f),
                                    offsetRect.Y + offsetRect.Height - (int)(_pen.Width * 0.5f));

                        g.DrawLine(new Pen(new SolidBrush(Color.FromArgb(100, Color.Black)), _pen.Width * 1.2f),
                                    offsetRect.X,
                                    offsetRect.Y + offsetRect.Height,
                                    offsetRect.X + offsetRect.Width,
                                    offsetRect.Y);
                        Rectangle r = new Rectangle(x, y, w, h);

                        g.DrawLine(_pen, r.X, r.Y, r.X + r.Width, r.Y + r.Height);
                        g.DrawLine(_pen, r.X, r.Y + r.Height, r.X + r.Width, r.Y);
                    }
                    break;
                 // TEXT and unknown flags draw nothing, so the preview shows only the committed
                 // copy and release commits nothing.
                 case DrawFlags.TEXT:
                    break;
                default:
                    break;
            }
        }

    }


    /// <summary>
    /// Tool chosen through Telestration.Flag, which starts at LINE; Draw switches on it.
    /// </summary>
    public enum DrawFlags
    {
        LINE,
        ARROW,
        ELLIPSE,
        RECT,
        PEN,
        SPOTLIGHT,
        X,
        TEXT,
    }
}
