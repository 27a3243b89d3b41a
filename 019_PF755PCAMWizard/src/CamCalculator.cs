/*
 * Provides a cam position function and a point-buffer builder. PositionFunction returns 0.0 for
 * any input, and CalculatePointBuffer returns a new empty list whatever its arguments.
 */
using System.Collections.Generic;
using System.Drawing;

namespace PF755_PCAMWizard
{
    public class CamCalculator
    {
        #region Construction

        public CamCalculator()
        {
        }

        #endregion Construction

        #region Methods

        public double PositionFunction(double x_val)
        {
            return 0.0;
        }

        public List<PointF> CalculatePointBuffer(double start, double end, double increment)
        {
            List<PointF> l = new List<PointF>();

            return l;
        }

        #endregion Methods
    }
}
