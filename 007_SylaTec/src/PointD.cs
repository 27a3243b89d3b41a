/*
 * Mutable point with double coordinates, built from an integer System.Drawing.Point or two doubles
 * and converted back by rounding; IsValid rejects NaN or infinite coordinates.
 */
using System;
using System.Drawing;

namespace SylaTec
{
    public class PointD
    {
        public double X;
        public double Y;

        public PointD(Point pt)
        {
            X = pt.X;
            Y = pt.Y;
        }

        public PointD(double x, double y)
        {
            X = x;
            Y = y;
        }

        //------------------------------------------
        // round to the nearest integer point
        public Point ToPoint()
        {
            // Math.Round rounds halves to the even neighbour by default, so 2.5 becomes 2 and 3.5
            // becomes 4.
            return new Point((int)Math.Round(X), (int)Math.Round(Y));
        }

        //------------------------------------------
        // both coordinates are finite numbers
        public bool IsValid()
        {
            return !double.IsNaN(X) && !double.IsInfinity(X) && !double.IsNaN(Y) && !double.IsInfinity(Y);
        }
    } // class
} // namespace
