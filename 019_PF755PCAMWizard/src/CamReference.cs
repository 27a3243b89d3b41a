namespace PF755_PCAMWizard
{
    /// <summary>Which of the two cams a page or CamInfo stands for: the main cam (Cam 1) or the auxiliary cam.</summary>
    public enum CamReference
    {
        Main = 0,
        Cam1 = Main,
        Aux = 1,
    }

    /// <summary>How a cam segment runs from its point to the next: the point's bit of the cam's type parameter, clear = linear, set = cubic.</summary>
    public enum CamType
    {
        Linear = 0,
        Cubic = 1,
    }
}
