using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using SylaTec;
using static SylaTec.Graph;

namespace PF755_PCAMWizard.PF755_CamPage
{
    /// <summary>
    /// Wizard page for editing the points of a cam profile.
    /// </summary>
    public partial class PF755_Cam_Page : WizardPage
    {
        private PF755_PCAMWizard m_PCAMWizard;
        private CamInfo m_CamInfo;
        private CamReference m_CamRef;
        private List<PointF> m_MasterPointList;
        private List<PointF> m_UsedPointList;
        private List<CamType> m_UsedCamTypes;
        private List<double> m_SlopeList;
        private Dictionary<string, bool> m_VisibleData;
        private bool m_bPointListError;
        private double m_WidthPercent;
        private double m_HeightPercent;

        /// <summary>
        /// Constructor. Initializes the cam page contents with the appropriate cam values.
        /// </summary>
        /// <param name="cam_num">Determines what values we will initialize the cam page with:
        /// 1 for Cam 1 values or 2 for cam 2 values.</param>
        public PF755_Cam_Page(int cam_num)
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
            // The chart's share of the page size is captured right after the designer layout,
            // before the page is resized by its host.
            m_HeightPercent = (double)Cam1ChartControl.Height / this.Height;
            m_WidthPercent = (double)Cam1ChartControl.Width / this.Width;
            

            string camPageTitle = string.Format(My.Resources.PF755_Cam_Page2.CamTitle, cam_num);
            this.TreeItemText = camPageTitle;

            TitleLabel.Text = camPageTitle + My.Resources.PF755_Cam_Page2.TitleLabel;

            // Any cam number other than 1 is treated as the auxiliary cam.
            m_CamRef = (cam_num == 1) ? CamReference.Cam1 : CamReference.Aux;
        }

        /// <summary>
        /// The point at which we initialize our instance variables, after our
        /// constructor and all of our other member initializations are called.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            m_PCAMWizard = Wizard as PF755_PCAMWizard;
            // The CamInfo must exist before the end point parameter number is taken from it. Both
            // are set ahead of base.OnLoad.
            m_CamInfo = new CamInfo(m_CamRef, m_PCAMWizard.AllCamInformation, m_PCAMWizard);
            EndPointTextBox.ParameterNumber = m_CamInfo.EndPointParam;
            EndPointDescUnits.ParameterNumber = m_CamInfo.EndPointParam;
			
			base.OnLoad(e);
			
            // Create lists used for mapping and display calculations
            m_MasterPointList = new List<PointF>();
            m_UsedPointList = new List<PointF>();
            m_UsedCamTypes = new List<CamType>();
            m_SlopeList = new List<double>();
            m_VisibleData = new Dictionary<string, bool>();

            // Load Used Point Values
            m_MasterPointList.AddRange(m_CamInfo.LoadPointValues());

            // Update UsedPointList with real values
            UpdateUsedPointList();

            // Update SlopeList with real values
            UpdateSlopeList();

            // Populate the DataGridView with the appropriate information
            PopulateDataGridView();

            SetDataGridViewToolTips();

            // Set the preference settings for the cam chart graph
            Cam1ChartControl.SetGraphScale(new GraphScale(0.0, 0.0, 1000.0, 1000.0, m_PCAMWizard.AllCamInformation.MinPointValue,  m_PCAMWizard.AllCamInformation.MinPointValue,  m_PCAMWizard.AllCamInformation.MaxPointValue, m_PCAMWizard.AllCamInformation.MaxPointValue));
            
            //Add the position curve with the position points as a child curve
            Cam1ChartControl.AddCurve(new Curve(My.Resources.PF755_Cam_Page2.PositionCurve, Color.Blue, true, new Curve.CurveFunction(CalculatePosition)));
            Cam1ChartControl.AddPointList(new PointList(My.Resources.PF755_Cam_Page2.PositionPointList, Color.Blue, true));
            // Sixteen points matches the end point limit of 15 checked in AddPointButton_Click,
            // because point indices run 0..15.
            Cam1ChartControl.SetMaxPoints(My.Resources.PF755_Cam_Page2.PositionPointList, 16);
            Cam1ChartControl.SetNumDecimalPlaces(My.Resources.PF755_Cam_Page2.PositionPointList, 2);
            Cam1ChartControl.SetCurveBufferFunction(My.Resources.PF755_Cam_Page2.PositionCurve, PositionCurveBuffer);

            // Add the velocity curve with the velocity points as a child
            Cam1ChartControl.AddCurve(new Curve(My.Resources.PF755_Cam_Page2.VelocityCurve, Color.Red, true, new Curve.CurveFunction(CalculateVelocity)));
            Cam1ChartControl.AddPointList(new PointList(My.Resources.PF755_Cam_Page2.VelocityPointList, Color.Red, true));
            Cam1ChartControl.SetReadOnlyDataObject(My.Resources.PF755_Cam_Page2.VelocityCurve);
            Cam1ChartControl.SetReadOnlyDataObject(My.Resources.PF755_Cam_Page2.VelocityPointList);
            Cam1ChartControl.SetCurveBufferFunction(My.Resources.PF755_Cam_Page2.VelocityCurve, VelocityCurveBuffer);
            Cam1ChartControl.SetCurveScale(My.Resources.PF755_Cam_Page2.VelocityCurve, new GraphScale(0.0, 0.0, 1000.0, 20.0, -100000.0, -100000.0, 100000.0, 100000.0));
            Cam1ChartControl.SetPointListScale(My.Resources.PF755_Cam_Page2.VelocityPointList, new GraphScale(0.0, 0.0, 1000.0, 20.0, -100000.0, -100000.0, 100000.0, 100000.0));
            
            //Add the acceleration curve with the acceleration points as a child
            Cam1ChartControl.AddCurve(new Curve(My.Resources.PF755_Cam_Page2.AccelerationCurve, Color.Green, true, new Curve.CurveFunction(CalculateAcceleration)));
            Cam1ChartControl.AddPointList(new PointList(My.Resources.PF755_Cam_Page2.AccelerationPointList, Color.Green, true));
            Cam1ChartControl.SetReadOnlyDataObject(My.Resources.PF755_Cam_Page2.AccelerationCurve);
            Cam1ChartControl.SetReadOnlyDataObject(My.Resources.PF755_Cam_Page2.AccelerationPointList);
            Cam1ChartControl.SetCurveBufferFunction(My.Resources.PF755_Cam_Page2.AccelerationCurve, AccelerationCurveBuffer);
            Cam1ChartControl.SetCurveScale(My.Resources.PF755_Cam_Page2.AccelerationCurve, new GraphScale(0.0, 0.0, 1000.0, 40.0, -100000.0, -100000.0, 100000.0, 100000.0));
            Cam1ChartControl.SetPointListScale(My.Resources.PF755_Cam_Page2.AccelerationPointList, new GraphScale(0.0, 0.0, 1000.0, 40.0, -100000.0, -100000.0, 100000.0, 100000.0));

            //Add the jerk curve with the jerk points as a child
            Cam1ChartControl.AddCurve(new Curve(My.Resources.PF755_Cam_Page2.JerkCurve, Color.Maroon, true, new Curve.CurveFunction(CalculateJerk)));
            Cam1ChartControl.AddPointList(new PointList(My.Resources.PF755_Cam_Page2.JerkPointList, Color.Maroon, true));
            Cam1ChartControl.SetReadOnlyDataObject(My.Resources.PF755_Cam_Page2.JerkCurve);
            Cam1ChartControl.SetReadOnlyDataObject(My.Resources.PF755_Cam_Page2.JerkPointList);
            Cam1ChartControl.SetCurveBufferFunction(My.Resources.PF755_Cam_Page2.JerkCurve, JerkCurveBuffer);
            Cam1ChartControl.SetCurveScale(My.Resources.PF755_Cam_Page2.JerkCurve, new GraphScale(0.0, 0.0, 1000.0, 20.0, -100000.0, -100000.0, 100000.0, 100000.0));
            Cam1ChartControl.SetPointListScale(My.Resources.PF755_Cam_Page2.JerkPointList, new GraphScale(0.0, 0.0, 1000.0, 20.0, -100000.0, -100000.0, 100000.0, 100000.0));
			
			  //Make the grid lines on
			  Cam1ChartControl.Show_GraphScale = true;

            //updates the view of the graph
            Cam1ChartControl.UpdateDisplayItems();

            // Magnification levels of the zoom track bar
            int[] zoom_range = { 100000000, 10000000, 1000000, 500000, 100000, 50000, 20000, 10000, 5000, 1000, 500, 200, 100, 50, 20, 10 };
            // The index selects an entry of zoom_range; 9 is the 1000 level.
            Cam1ChartControl.SetZoomRange(zoom_range, 9);

            // Catch the events from the chart control
            Cam1ChartControl.OnMouseLocationChangeEvent += new SylaTec.ChartControl.MouseLocationChangeEventHandler(Cam1ChartControl_OnMouseLocationChangeEvent);
            // Only the position point list is editable. The velocity, acceleration and jerk lists
            // are read-only, so only position edits reach CamPage_OnSelectedPointChangeEvent.
            Cam1ChartControl.getPointList(My.Resources.PF755_Cam_Page2.PositionPointList).OnSelectedPointChangeEvent += new SylaTec.Graph.PointList.SelectedPointChangeEventHandler(CamPage_OnSelectedPointChangeEvent);

            // The beginning point of the auxiliary cam cannot be altered on this page.
            if (m_CamRef == CamReference.Aux)
            {
                m_PCAMWizard.AllCamInformation.OnUseAuxCamChangeEvent += new AllCamInfo.UseAuxCamChangeEventHandler(AllCamInformation_OnUseAuxCamChangeEvent);
                // Updates the enabled/disabled and visible/hidden state of the uiElements.
                UpdateUseAuxCam();
                
                // On the auxiliary cam, point 0 is fixed to Cam 1's zero point, which OnPageShow
                // copies in. UpdateDataGridViewErrors starts at row 1, so the grey style set here
                // is kept.
                Cam1ChartControl.SetReadOnlyDataPoint(My.Resources.PF755_Cam_Page2.PositionPointList, 0);
                dataGridView1.Rows[0].ReadOnly = true;
                dataGridView1.Rows[0].DefaultCellStyle.BackColor = Color.Gray;
                BeginSlopeDescUnits.Enabled = false;
                EndSlopeDescUnits.Enabled = false;
                BeginSlopeDescUnits.Visible = false;
                EndSlopeDescUnits.Visible = false;
            }
            // Rows must be coloured and VisibleDataList filled before UpdatePointLists, which
            // reads both PointListContainsErrors and the visibility flags.
            UpdateDataGridViewErrors();
            UpdateVisibleData();
            UpdatePointLists();

            // These handlers are attached last, so device-side changes cannot arrive while the
            // lists above are still empty.
            m_CamInfo.OnEndPointValueChangeEvent += new CamInfo.EndPointValueChangeEventHandler(m_CamInfo_OnEndPointValueChangeEvent);
            m_PCAMWizard.AllCamInformation.OnSlopeValueChangeEvent +=new AllCamInfo.SlopeValueChangeEventHandler(AllCamInformation_OnSlopeValueChangeEvent);
        }
        private void AllCamInformation_OnUseAuxCamChangeEvent(object obj, EventArgs e)
        {
            UpdateUseAuxCam();
        }

        /// <summary>
        /// Enables and disables the cam page depending on whether the auxiliary cam should
        /// be used.
        /// </summary>
        private void UpdateUseAuxCam()
        {
            bool UseAuxCam = m_PCAMWizard.AllCamInformation.UseAuxCam;
            // Disabling the page disables every child control. EnableAuxCamLabel is shown only
            // while the auxiliary cam is off.
            base.Enabled = UseAuxCam;
            EnableAuxCamLabel.Visible = !UseAuxCam;
            // Re-run so the end point error is hidden while the auxiliary cam is unused (see
            // UpdateDataGridViewErrors).
            UpdateDataGridViewErrors();           
        }
        /// <summary>
        /// A list to hold the point values of the position graph points as
        /// they were entered in the DataGridView object.
        /// </summary>
        private List<PointF> MasterPointList
        {
            get { return m_MasterPointList; }
        }

        /// <summary>
        /// A list to hold the point values of the position graph points as
        /// they are interpreted by the DataGridView; erroneous point values are
        /// not included in this list.
        /// </summary>
        private List<PointF> UsedPointList
        {
            get { return m_UsedPointList; }
        }

        
        /// <summary>
        /// A list to hold the different slopes.
        /// </summary>
        private List<double> SlopeList
        {
            get { return m_SlopeList; }
        }

        /// <summary>
        /// The visibility of each data curve, by name.
        /// </summary>
        private Dictionary<string, bool> VisibleDataList
        {
            get { return m_VisibleData; }
        }

        /// <summary>
        /// True if the point list holds points out of order before the end point.
        /// </summary>
        private bool PointListContainsErrors
        {
            get { return m_bPointListError; }
            set { m_bPointListError = value; }
        }

        /// <summary>
        /// A method that updates the text boxes when the users mouse is hovering over the
        /// graph.
        /// </summary>
        /// <param name="obj">The typical parameter for an event handler delegate.</param>
        /// <param name="e">The typical argument for an event handler delegate.</param>
        private void Cam1ChartControl_OnMouseLocationChangeEvent(object obj, ChartControl.MouseLocationEventArgs e)
        {
            UpdateTextBoxes(e.Location);
        }
        
        /// <summary>
        /// An event handler (Delegate) for ChartControl.
        /// </summary>
        /// <param name="obj">The typical parameter for an event handler delegate.</param>
        /// <param name="e">The typical argument for an event handler delegate.</param>
        private void CamPage_OnSelectedPointChangeEvent(object obj, MouseLocationEventArgs e)
        {
            bool updatedErrors = false;

            // Deselect all currently selected cells
            foreach(DataGridViewCell cell in dataGridView1.SelectedCells)
                cell.Selected = false;
            
            // A choice needs to be made before the appropriate point
            // is altered. Three situations can take place:
            // The first point is altered, an end point is altered or
            // any other point is altered.
            if(!m_MasterPointList.Contains(e.OldPoint))
            {
                // If there are any errors in the point list, we want to update
                // the table for error highlighting
                updatedErrors = PointListContainsErrors;

                // A point can be added only when some master rows are not in use: either out of
                // order or beyond the end point. The new point then overwrites one of those rows
                // instead of growing the list.
                if (UsedPointList.Count < m_MasterPointList.Count)
                {
                    // A new point was added
                    int corresponding_index = 1;
                    if (PointListContainsErrors)
                        updatedErrors = true;
                    PointF pt = e.NewPoint;
                    // A point added at or left of point 0 becomes the new point 0. The run of
                    // valid points is found, and every row up to the first invalid one is shifted
                    // right by one. That unused row is overwritten, and the grid is updated to
                    // match.
                    if (pt.X <= m_MasterPointList[0].X)
                    {
                        while (IsPointValid(corresponding_index) && (corresponding_index < m_MasterPointList.Count - 1))
                        {
                            corresponding_index++;
                        }
                        
                        //need to do a data grid shift, shift to the right all of invalid points
                        while (corresponding_index > 0)
                        {
                            m_MasterPointList[corresponding_index] = m_MasterPointList[corresponding_index - 1];
                            dataGridView1[1, corresponding_index].Value = m_MasterPointList[corresponding_index - 1].X;
                            dataGridView1[2, corresponding_index].Value = m_MasterPointList[corresponding_index - 1].Y;
                            corresponding_index--;
                        }
                        m_MasterPointList[0] = e.NewPoint;
                        // Only Cam 1 owns the shared zero point. The auxiliary cam takes it from
                        // AllCamInformation instead.
                        if (m_CamRef == CamReference.Cam1)
                        {
                            m_PCAMWizard.AllCamInformation.PointZero = MasterPointList[0];
                        }
                    }
                    else
                    {
                        //find where to place into the datagrid.
                        int i = 0;
                        // This finds the first used point at or right of the new X. It stops at
                        // the last used point if the new point lies beyond all of them.
                        while ((pt.X > UsedPointList[i].X) && (i < UsedPointList.Count - 1))
                        {
                            i++;
                        }
                        bool FullList = (i == UsedPointList.Count - 1);       //flag for the end of the used list
                        corresponding_index = m_MasterPointList.IndexOf(UsedPointList[i]);

                        // Find the point that was just to the left of the new point
                        if (FullList && (pt.X >= m_MasterPointList[corresponding_index].X))
                            corresponding_index++;

                        // If the target row is not in use, the point is written straight into it.
                        // Otherwise the valid rows from there onward are shifted right into the
                        // next invalid row, as above.
                        if (!IsPointValid(corresponding_index))
                        {
                            m_MasterPointList[corresponding_index] = e.NewPoint;
                            dataGridView1[1, corresponding_index].Value = e.NewPoint.X;
                            dataGridView1[2, corresponding_index].Value = e.NewPoint.Y;
                        }
                        else
                        {
                            //determine the position in the master list to insert this point.
                            //Starting from the right, shift all invalid points until we get to the new points desired position.
                            int j = corresponding_index;
                            // Finds the first row from corresponding_index onward that is not in
                            // order, or the last row. This is the row the shift overwrites.
                            while (IsPointValid(j) && (j < m_MasterPointList.Count - 1))
                            {
                                j++;
                            }
                            while (j > corresponding_index)
                            {
                                m_MasterPointList[j] = m_MasterPointList[j - 1];
                                dataGridView1[1, j].Value = m_MasterPointList[j - 1].X;
                                dataGridView1[2, j].Value = m_MasterPointList[j - 1].Y;
                                j--;
                            }
                            m_MasterPointList[corresponding_index] = e.NewPoint;
                        }
                    }
                }
            }
            else if(m_MasterPointList.IndexOf(e.OldPoint) == 0)
            {
                // We are moving the first point on the position tab
                int index = m_MasterPointList.IndexOf(e.OldPoint);
                int corresponding_index = index;
                if (index == 0) //check for unnessary but just in case
                {
                    // To the right of zero, we want the to swap master list, datagrid, and the usedpointlist.
                    corresponding_index++;
                    // Finds the next row that is in order. Dragging point 0 at or past that row's
                    // X swaps the two rows, so the master list stays ordered.
                    while (!IsPointValid(corresponding_index) && (corresponding_index < (m_MasterPointList.Count - 1)))
                    {
                        corresponding_index++;
                    }

                    // Swap places with the point to the right of this one
                    if (e.NewPoint.X >= m_MasterPointList[corresponding_index].X && UsedPointList.Count > 1)
                    {
                        m_MasterPointList[index] = m_MasterPointList[corresponding_index];
                        dataGridView1[1, index].Value = m_MasterPointList[corresponding_index].X;
                        dataGridView1[2, index].Value = m_MasterPointList[corresponding_index].Y;
                        m_MasterPointList[corresponding_index] = e.NewPoint;
                        dataGridView1[1, corresponding_index].Value = e.NewPoint.X;
                        dataGridView1[2, corresponding_index].Value = e.NewPoint.Y;
                        dataGridView1.Rows[corresponding_index].Selected = true;
                    }
                    else
                    {
                        m_MasterPointList[index] = e.NewPoint;
                        dataGridView1[1, index].Value = e.NewPoint.X;
                        dataGridView1[2, index].Value = e.NewPoint.Y;
                        dataGridView1.Rows[index].Selected = true;
                    }
                    if (m_CamRef == CamReference.Cam1)
                    {
                        m_PCAMWizard.AllCamInformation.PointZero = MasterPointList[0];
                    }
                }
            }
            else if (m_MasterPointList.IndexOf(e.OldPoint) == (m_MasterPointList.Count - 1))
            {
                // We are moving the last point on the position tab
                int index = m_MasterPointList.IndexOf(e.OldPoint);
                int corresponding_index = index;

                // Now moving to the left, to swap master list, datagrid, and the usedpointlist.
                corresponding_index--;
                // Finds the nearest in-order row to the left. Dragging the last point to the left
                // of it swaps the two rows.
                while (!IsPointValid(corresponding_index) && (corresponding_index > 0))
                {
                    corresponding_index--;
                }

                // Swap places with the point to the left of this one
                if (e.NewPoint.X < m_MasterPointList[corresponding_index].X)
                {
                    m_MasterPointList[index] = m_MasterPointList[corresponding_index];
                    dataGridView1[1, index].Value = m_MasterPointList[corresponding_index].X;
                    dataGridView1[2, index].Value = m_MasterPointList[corresponding_index].Y;
                    m_MasterPointList[corresponding_index] = e.NewPoint;
                    dataGridView1[1, corresponding_index].Value = e.NewPoint.X;
                    dataGridView1[2, corresponding_index].Value = e.NewPoint.Y;
                    dataGridView1.Rows[corresponding_index].Selected = true;
                }
                else
                {
                    m_MasterPointList[index] = e.NewPoint;
                    dataGridView1[1, index].Value = e.NewPoint.X;
                    dataGridView1[2, index].Value = e.NewPoint.Y;
                    dataGridView1.Rows[index].Selected = true;
                }
            }
            else // neither the start or end point will handle otherwise
            {
                int index = m_MasterPointList.IndexOf(e.OldPoint);
                int corresponding_index = index;

                // Moving right past the next point swaps this row with the next row, but only when
                // the next row is in order. The swap target is capped at the end point so that a
                // row beyond it never takes part.
                if ((e.NewPoint.X >= m_MasterPointList[index + 1].X) && (index != m_CamInfo.EndPoint)
                    && (e.NewPoint.X >= m_MasterPointList[index].X))
                {
                    if ((e.NewPoint.X > m_MasterPointList[corresponding_index].X) && IsPointValid(corresponding_index + 1))
                    {
                        corresponding_index++;
                    }

                    if (m_CamInfo.EndPoint < (corresponding_index))
                    {
                        corresponding_index = m_CamInfo.EndPoint;
                    }

                    m_MasterPointList[index] = m_MasterPointList[corresponding_index];
                    dataGridView1[1, index].Value = m_MasterPointList[corresponding_index].X;
                    dataGridView1[2, index].Value = m_MasterPointList[corresponding_index].Y;
                    m_MasterPointList[corresponding_index] = e.NewPoint;
                    dataGridView1[1, corresponding_index].Value = e.NewPoint.X;
                    dataGridView1[2, corresponding_index].Value = e.NewPoint.Y;
                }
                else if (e.NewPoint.X < m_MasterPointList[index - 1].X)
                {
                    corresponding_index--;
                    while (!IsPointValid(corresponding_index) && (corresponding_index > 0))
                    {
                        corresponding_index--;
                    }
                    m_MasterPointList[index] = m_MasterPointList[corresponding_index];
                    dataGridView1[1, index].Value = m_MasterPointList[corresponding_index].X;
                    dataGridView1[2, index].Value = m_MasterPointList[corresponding_index].Y;
                    m_MasterPointList[corresponding_index] = e.NewPoint;
                    dataGridView1[1, corresponding_index].Value = e.NewPoint.X;
                    dataGridView1[2, corresponding_index].Value = e.NewPoint.Y;
                }
                else if ((e.NewPoint.X == m_MasterPointList[index + 1].X) && (index != m_CamInfo.EndPoint))
                {
                    //shift to the right the remaining points up to endpoint and place point.
                    if (m_CamInfo.EndPoint < (corresponding_index))
                    {
                        corresponding_index = m_CamInfo.EndPoint;
                    }
                    m_MasterPointList[index] = m_MasterPointList[corresponding_index];
                    dataGridView1[1, index].Value = m_MasterPointList[corresponding_index].X;
                    dataGridView1[2, index].Value = m_MasterPointList[corresponding_index].Y;
                    m_MasterPointList[corresponding_index] = e.NewPoint;
                    dataGridView1[1, corresponding_index].Value = e.NewPoint.X;
                    dataGridView1[2, corresponding_index].Value = e.NewPoint.Y;
                    
                }
                else
                {
                    m_MasterPointList[index] = e.NewPoint;
                    dataGridView1[1, index].Value = e.NewPoint.X;
                    dataGridView1[2, index].Value = e.NewPoint.Y;
                }
                // The error colours are refreshed only when rows changed places.
                updatedErrors = (index != corresponding_index);
                dataGridView1.Rows[corresponding_index].Selected = true;
            }
            // The used list must be rebuilt before the slopes, and both before the chart lists.
            // The drag has already changed the master list.
            UpdateUsedPointList();
            UpdateSlopeList();
            UpdatePointLists();
            // Sometimes there are errors in the datagrid table
            if (updatedErrors)
                UpdateDataGridViewErrors();
            // The tiled view holds its own copy of the display and is refreshed separately.
            if (Cam1ChartControl.Tiled == true)
            {
                Cam1ChartControl.UpdateTileDisplay();
            }
        }

        /// <summary>
        /// This method updates the textboxes given a particular point of
        /// interest on the graph.
        /// </summary>
        /// <param name="point"></param>
        private void UpdateTextBoxes(PointF point)
        {
            // The mouse Y is shown as position directly. The derivatives are recomputed at the
            // mouse X and so follow the fitted curve, not the pointer. Outside the cam they show
            // Infinity.
            MasterTextBox.Text = Math.Round(point.X, 2).ToString();
            PositionTextBox.Text = Math.Round(point.Y, 2).ToString();
            VelocityTextBox.Text = Math.Round(CalculateVelocity(point.X), 2).ToString();
            AccelerationTextBox.Text = Math.Round(CalculateAcceleration(point.X), 2).ToString();
            JerkTextBox.Text = Math.Round(CalculateJerk(point.X), 2).ToString();
        }
        private void PF755_Cam_Page_SizeChanged(object sender, EventArgs e)
        {
            
        }

        /// <summary>
        /// Enters the user in "Add Point" mode. This will cause the graph to
        /// allow the user to add points to the graph.
        /// </summary>
        /// <param name="sender">The typical parameter for an event handler delegate.</param>
        /// <param name="e">The typical argument for an event handler delegate.</param>
        private void AddPointButton_Click(object sender, EventArgs e)
        {
			//Make sure we aren't going over our limit of points
            if(m_CamInfo.EndPoint == 15 && !PointListContainsErrors)
            {
                Cam1ChartControl.SetAddNewPointActive(My.Resources.PF755_Cam_Page2.PositionPointList, false);
                AddPointButton.BackColor = SystemColors.Control;
                return;
            }

            Cam1ChartControl.SetAddNewPointActive(My.Resources.PF755_Cam_Page2.PositionPointList, !Cam1ChartControl.AddNewPointActive);

            if(Cam1ChartControl.AddNewPointActive == true)
                AddPointButton.BackColor = Color.YellowGreen;
            else
                AddPointButton.BackColor = SystemColors.Control;
        }

        /// <summary>
        /// Prompts the cam page to show or hide the position points and curve. This uses
        /// the Cam1ChartControl.SetPointListVisible function.
        /// </summary>
        /// <param name="sender">The typical parameter for an event handler delegate.</param>
        /// <param name="e">The typical argument for an event handler delegate.</param>
        private void ShowPositionButton_Click(object sender, EventArgs e)
        {
            // The keys are the resource names filled in by UpdateVisibleData. These toggles assume
            // OnLoad has run.
            bool result = !VisibleDataList[My.Resources.PF755_Cam_Page2.Position];
            VisibleDataList[My.Resources.PF755_Cam_Page2.Position] = result;

            // The point list is refreshed only when being shown. Hidden lists are skipped by
            // UpdatePointLists and would otherwise be stale.
            if (result == true)
                Cam1ChartControl.ChangePointList(My.Resources.PF755_Cam_Page2.PositionPointList, UsedPointList);
            Cam1ChartControl.SetPointListVisible(My.Resources.PF755_Cam_Page2.PositionPointList, result);
            Cam1ChartControl.SetCurveVisible(My.Resources.PF755_Cam_Page2.PositionCurve, result);
        }

        /// <summary>
        /// Prompts the cam page to show or hide velocity points and curve. This uses
        /// the Cam1ChartControl.SetPointListVisible function.
        /// </summary>
        /// <param name="sender">The typical parameter for an event handler delegate.</param>
        /// <param name="e">The typical argument for an event handler delegate.</param>
        private void ShowVelocityButton_Click(object sender, EventArgs e)
        {
            bool result = !VisibleDataList[My.Resources.PF755_Cam_Page2.Velocity];
            VisibleDataList[My.Resources.PF755_Cam_Page2.Velocity] = result;

            if (result == true)
                Cam1ChartControl.ChangePointList(My.Resources.PF755_Cam_Page2.VelocityPointList, CalculateVelocityPointList(((GraphDataObject)Cam1ChartControl.getPointList(My.Resources.PF755_Cam_Page2.VelocityPointList)).Graph_Scale));
            Cam1ChartControl.SetPointListVisible(My.Resources.PF755_Cam_Page2.VelocityPointList, result);
            Cam1ChartControl.SetCurveVisible(My.Resources.PF755_Cam_Page2.VelocityCurve, result);
        }
        
        /// <summary>
        /// Prompts the cam page to show or hide acceleration points and curve. This uses
        /// the Cam1ChartControl.SetPointListVisible function.
        /// </summary>
        /// <param name="sender">The typical parameter for an event handler delegate.</param>
        /// <param name="e">The typical argument for an event handler delegate.</param>
        private void ShowAccelerationButton_Click(object sender, EventArgs e)
        {
            bool result = !VisibleDataList[My.Resources.PF755_Cam_Page2.Acceleration];
            VisibleDataList[My.Resources.PF755_Cam_Page2.Acceleration] = result;
            
            if (result == true)
                Cam1ChartControl.ChangePointList(My.Resources.PF755_Cam_Page2.AccelerationPointList, CalculateAccelerationPointList(((GraphDataObject)Cam1ChartControl.getPointList(My.Resources.PF755_Cam_Page2.AccelerationPointList)).Graph_Scale));
            Cam1ChartControl.SetPointListVisible(My.Resources.PF755_Cam_Page2.AccelerationPointList, result);
            Cam1ChartControl.SetCurveVisible(My.Resources.PF755_Cam_Page2.AccelerationCurve, result);
        }
        
        /// <summary>
        /// Prompts the cam page to show or hide the jerk points and curve. This uses
        /// the Cam1ChartControl.SetPointListVisible function.
        /// </summary>
        /// <param name="sender">The typical parameter for an event handler delegate.</param>
        /// <param name="e">The typical argument for an event handler delegate.</param>
        private void ShowJerkButton_Click(object sender, EventArgs e)
        {
            bool result = !VisibleDataList[My.Resources.PF755_Cam_Page2.Jerk];
            VisibleDataList[My.Resources.PF755_Cam_Page2.Jerk] = result;

            if (result == true)
                Cam1ChartControl.ChangePointList(My.Resources.PF755_Cam_Page2.JerkPointList, CalculateJerkPointList(((GraphDataObject)Cam1ChartControl.getPointList(My.Resources.PF755_Cam_Page2.JerkPointList)).Graph_Scale));
            Cam1ChartControl.SetPointListVisible(My.Resources.PF755_Cam_Page2.JerkPointList, result);
            Cam1ChartControl.SetCurveVisible(My.Resources.PF755_Cam_Page2.JerkCurve, result);
        }
        
        /// <summary>
        /// Toggles whether or not to show the trackbar used to change the magnification level
        /// on the ChartControl object
        /// </summary>
        /// <param name="sender">The typical parameter for an event handler delegate.</param>
        /// <param name="e">The typical argument for an event handler delegate.</param>
        private void ZoomButton_Click(object sender, EventArgs e)
        {
            Cam1ChartControl.Show_ZoomTrackBar = !Cam1ChartControl.Show_ZoomTrackBar;
        }

        /// <summary>
        /// Calls the Undo method on the ChartControl object
        /// </summary>
        /// <param name="sender">The typical parameter for an event handler delegate.</param>
        /// <param name="e">The typical argument for an event handler delegate.</param>
        private void UndoButton_Click(object sender, EventArgs e)
        {
            Cam1ChartControl.Undo();
        }

        /// <summary>
        /// Calls the Redo method on the ChartControl object
        /// </summary>
        /// <param name="sender">The typical parameter for an event handler delegate.</param>
        /// <param name="e">The typical argument for an event handler delegate.</param>
        private void RedoButton_Click(object sender, EventArgs e)
        {
            Cam1ChartControl.Redo();
        }

        /// <summary>
        /// Calls the TileGraph method on the ChartControl object.
        /// 
        /// Also disables Add Points and Zoom buttons and alters Tile button text 
        /// until tiling is undone.
        /// </summary>
        /// <param name="sender">The typical parameter for an event handler delegate.</param>
        /// <param name="e">The typical argument for an event handler delegate.</param>
        private void TileButton_Click(object sender, EventArgs e)
        {
            List<List<string>> curve_order_list = new List<List<string>>();

            List<string> headers = new List<string>();

            //Tile the position curve and points
            curve_order_list.Add(new List<string>());
            curve_order_list[0].Add(My.Resources.PF755_Cam_Page2.PositionCurve);
            curve_order_list[0].Add(My.Resources.PF755_Cam_Page2.PositionPointList);

            //Tile the velocity curve and points
            curve_order_list.Add(new List<string>());
            curve_order_list[1].Add(My.Resources.PF755_Cam_Page2.VelocityCurve);
            curve_order_list[1].Add(My.Resources.PF755_Cam_Page2.VelocityPointList);

            //Tile the acceleration curve and points
            curve_order_list.Add(new List<string>());
            curve_order_list[2].Add(My.Resources.PF755_Cam_Page2.AccelerationCurve);
            curve_order_list[2].Add(My.Resources.PF755_Cam_Page2.AccelerationPointList);

            headers.Add("Position");
            headers.Add("Velocity");
            headers.Add("Acceleration");

            // TileGraph toggles the tiled state. The branch below reads the state after the call
            // to decide which way the buttons go. Jerk is not among the tiled curves.
            Cam1ChartControl.TileGraph(curve_order_list, headers);

            if (Cam1ChartControl.Tiled == true)
            {
                //disable add points and zoom captions
                Cam1ChartControl.SetAddNewPointActive(My.Resources.PF755_Cam_Page2.PositionPointList, false);
                AddPointButton.BackColor = SystemColors.Control;
                AddPointButton.Enabled = false;
                ZoomButton.Enabled = false;
                TileButton.Text = My.Resources.PF755_Cam_Page2.Overlay;
            }
            else
            {
                AddPointButton.Enabled = true;
                ZoomButton.Enabled = true;
                TileButton.Text = My.Resources.PF755_Cam_Page2.Tile;
            }
        }
   
        /// <summary>
        /// Changes the selected point's function to linear between the previous and subsequent point (if
        /// linear was not already the cam type).
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void LinearButton_Click(object sender, EventArgs e)
        {
            DataGridViewSelectedRowCollection selected = dataGridView1.SelectedRows;
            // The compare against the current cell text keeps the subtraction below from running
            // twice. Subtracting 2^i from a bit that is already clear would borrow from higher
            // bits and corrupt other points' types.
            if (selected.Count == 1 && (string)dataGridView1[3, selected[0].Index].Value != CamType.Linear.ToString())
            {
                dataGridView1[3, selected[0].Index].Value = CamType.Linear.ToString();
                int num_rows = selected[0].Index;
                // Point i's type is bit i of CamTypes. For row 4 this is 2^4 = 16.
                double power = Math.Pow(2, num_rows);
                m_CamInfo.CamTypes -= (int)power;

                UpdateSlopeList();

                UpdatePointLists();
            }

            if (selected.Count > 0)
            {
                // An out-of-order row has no point on the chart, so the selection falls back to
                // point 0.
                if (IsPointValid(selected[0].Index))
                    Cam1ChartControl.SetSelectedPoint(My.Resources.PF755_Cam_Page2.PositionPointList, MasterPointList[selected[0].Index]);
                else
                    Cam1ChartControl.SetSelectedPoint(My.Resources.PF755_Cam_Page2.PositionPointList, MasterPointList[0]);
            }
        }
        
        /// <summary>
        /// Changes the selected point's function to cubic between the previous and subsequent point.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CubicButton_Click(object sender, EventArgs e)
        {
            DataGridViewSelectedRowCollection selected = dataGridView1.SelectedRows;
            // Mirror of the linear case. The cell check ensures the bit is clear before 2^i is
            // added, so the addition never carries into the next point's bit.
            if (selected.Count == 1 && (string)dataGridView1[3, selected[0].Index].Value != CamType.Cubic.ToString())
            {
                dataGridView1[3, selected[0].Index].Value = CamType.Cubic.ToString();
                int num_rows = selected[0].Index;
                double power = Math.Pow(2, num_rows);
                m_CamInfo.CamTypes += (int)power;

                UpdateSlopeList();
                UpdatePointLists();
            }

            if (selected.Count > 0)
            {
                if (IsPointValid(selected[0].Index))
                    Cam1ChartControl.SetSelectedPoint(My.Resources.PF755_Cam_Page2.PositionPointList, MasterPointList[selected[0].Index]);
                else
                    Cam1ChartControl.SetSelectedPoint(My.Resources.PF755_Cam_Page2.PositionPointList, MasterPointList[0]);
            }
        }

        /// <summary>
        /// An event handler (delegate) for when the slope value parameters have been 
        /// changed in the same device that this PCAMWizard is connected.
        /// </summary>
        /// <param name="obj">The typical parameter for an event handler delegate.</param>
        /// <param name="e">The typical argument for an event handler delegate.</param>
        private void AllCamInformation_OnSlopeValueChangeEvent(object obj, EventArgs e)
        {
            UpdateSlopeList();
            UpdatePointLists();
        }

        /// <summary>
        /// An event handler (delegate) for when the end point value parameter has been 
        /// changed in the same device that this PCAMWizard is connected.
        /// </summary>
        /// <param name="obj">The typical parameter for an event handler delegate.</param>
        /// <param name="e">The typical argument for an event handler delegate.</param>
        private void m_CamInfo_OnEndPointValueChangeEvent(object obj, EventArgs e)
        {
            UpdateDataGridViewErrors();
            UpdateUsedPointList();
            UpdateSlopeList();
            UpdatePointLists();
        }

        private void AllCamInformation_OnEndPointValueChangeEvent(object obj, EventArgs e)
        {
            // This takes the shared zero point as the new point 0, as OnPageShow does for the
            // auxiliary cam.
            MasterPointList[0] = m_PCAMWizard.AllCamInformation.PointZero;
            UpdateDataGridViewErrors();
            UpdateUsedPointList();
            UpdateSlopeList();
            UpdatePointLists();
        }

        /// <summary>
        /// Populate the DataGridView tool tips.
        /// </summary>
        private void SetDataGridViewToolTips()
        {
            double min_required_value = m_PCAMWizard.AllCamInformation.MinPointValue;
            double max_required_value = m_PCAMWizard.AllCamInformation.MaxPointValue;
            // Row 0 uses the shared zero point parameters: X is PointZeroXParam and Y the next
            // number. The other rows start at FirstPointParam, two parameters per row, X then Y.
            // For example, with FirstPointParam = 100, row 1 uses 100 and 101 and row 2 uses 102
            // and 103.
            int zero_master = m_PCAMWizard.AllCamInformation.PointZeroXParam;
            int row_index = 0;

            dataGridView1[Master.Index, row_index].ToolTipText = string.Format(My.Resources.PF755_Cam_Page2.PointToolTip, zero_master, min_required_value, max_required_value);
            zero_master++;
            
            dataGridView1[Slave.Index, row_index].ToolTipText = string.Format(My.Resources.PF755_Cam_Page2.PointToolTip, zero_master , min_required_value, max_required_value);
            dataGridView1[Type.Index, row_index].ToolTipText = string.Format(My.Resources.PF755_Cam_Page2.PointTypeToolTip, m_CamInfo.CamTypeParam, row_index);

            row_index++;

            int displayed_master = m_CamInfo.FirstPointParam;
            while (row_index < dataGridView1.Rows.Count)
            {
                dataGridView1[Master.Index, row_index].ToolTipText = string.Format(My.Resources.PF755_Cam_Page2.PointToolTip, displayed_master, min_required_value, max_required_value);
                displayed_master++;

                dataGridView1[Slave.Index, row_index].ToolTipText = string.Format(My.Resources.PF755_Cam_Page2.PointToolTip, displayed_master, min_required_value, max_required_value);
                displayed_master++;

                dataGridView1[Type.Index, row_index].ToolTipText = string.Format(My.Resources.PF755_Cam_Page2.PointTypeToolTip, m_CamInfo.CamTypeParam, row_index);
                row_index++;
            }
        }

        /// <summary>
        /// Fills the DataGridView with point values.
        /// </summary>
        /// <remarks>This function assumes that the index into the MasterPointList should be equal
        /// to the row index into the DataGridView.</remarks>
        private void PopulateDataGridView()
        {
            // Enter the Cam values into the table
            for (int i = 0; i < m_MasterPointList.Count; i++)
            {
                // Create a new row
                dataGridView1.Rows.Add(new DataGridViewRow());
                // Get point
                PointF point = m_MasterPointList[i];
                double pointX = Math.Round(point.X, 2);
                double pointY = Math.Round(point.Y, 2);
                // Determine type of point connection
                string pointType;
                // Bit i of CamTypes selects cubic (set) or linear (clear) for row i. With CamTypes
                // = 5 (binary 101), rows 0 and 2 are cubic and row 1 is linear.
                int power = (int)Math.Pow(2, i);
                if ((m_CamInfo.CamTypes & power) == power)
                    pointType = "Cubic";
                else
                    pointType = "Linear";
                // Store Data
                dataGridView1[0, i].Value = i;
                dataGridView1[1, i].Value = pointX;
                dataGridView1[2, i].Value = pointY;

                dataGridView1[3, i].Value = pointType;
                dataGridView1.Rows[i].Resizable = DataGridViewTriState.False;
            }
        }


        /// <summary>
        /// Updates the background color of the datagridview cells for any erroneous values.
        /// Possibilities include X vals out of order and all lesser point values.
        /// </summary>
        /// <remarks>Handles updating the DataGridView including points that are no longer
        /// being used (that are represented by a gray background) as well as any
        /// points that are not in order (represented by a red background).</remarks>
        private void UpdateDataGridViewErrors()
        {
            // Row 0 is skipped. It is always in order, and on the auxiliary cam it keeps its
            // read-only grey style.
            int end_point = m_CamInfo.EndPoint;

            PointListContainsErrors = false;

            for(int i = 1; i < m_MasterPointList.Count; i++)
            {
                if(!IsPointValid(i))
                {
                    dataGridView1.Rows[i].ReadOnly = false;
                    dataGridView1.Rows[i].DefaultCellStyle.BackColor = Color.Tomato;
                    // Out-of-order rows beyond the end point are not errors because they are not
                    // used. Only those at or before it raise the end point error.
                    if(i <= end_point)
                        PointListContainsErrors = true;
                }
                else
                {
                    dataGridView1.Rows[i].ReadOnly = false;
                    dataGridView1.Rows[i].DefaultCellStyle.BackColor = Color.White;
                }

                // This comes after the in-order check so that grey and read-only win for every row
                // past the end point, whatever its order.
                if(i > end_point)
                {
                    dataGridView1.Rows[i].ReadOnly = true;
                    dataGridView1.Rows[i].DefaultCellStyle.BackColor = Color.LightGray;
                }
            }
            if(PointListContainsErrors)
            {
                // No error is shown for a disabled auxiliary cam.
                if ((m_CamRef == CamReference.Aux) && (!m_PCAMWizard.AllCamInformation.UseAuxCam))
                {
                    EndPointTextBox.AuxiliaryError = "";
                }
                else
                {
                    EndPointTextBox.AuxiliaryError = My.Resources.PF755_Cam_Page2.EndPointError;
                }
            }
            else
                EndPointTextBox.AuxiliaryError = "";
        }

        /// <summary>
        /// Event Handler used to determine if the row should be selected.
        /// Note that a row cannot be selected if it has invalid data.
        /// </summary>
        /// <param name="sender">The typical parameter for an event handler delegate.</param>
        /// <param name="e">The typical argument for an event handler delegate.</param>
        private void dataGridView1_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            // CellEnter can fire while the grid is filled in OnLoad, before the chart lists are
            // added.
            if (!Cam1ChartControl.ContainsPointList(My.Resources.PF755_Cam_Page2.PositionPointList))
                return;

            // If the row contains valid data, then select its point on the graph
            if (UsedPointList.Contains(m_MasterPointList[e.RowIndex])
             && IsPointValid(e.RowIndex))
                Cam1ChartControl.SetSelectedPoint(My.Resources.PF755_Cam_Page2.PositionPointList, m_MasterPointList[e.RowIndex]);

            // Otherwise, select the row
            else
                dataGridView1.Rows[e.RowIndex].Selected = true;
        }

        /// <summary>
        /// Event handler for changing an element in the datagridview.
        /// </summary>
        /// <param name="sender">The typical parameter for an event handler delegate.</param>
        /// <param name="e">The typical argument for an event handler delegate.</param>
        private void DataGridView1_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // FormattedValue is the displayed text, so for the type column it is "Linear" or
            // "Cubic".
            object cellValue = dataGridView1[e.ColumnIndex, e.RowIndex].FormattedValue;
            string enteredText = (string)cellValue;

            double value;
            if (double.TryParse(enteredText, out value))
            {
                // If a value was entered that exceeded the limit then
                // take it to the max or min
                if (value > m_PCAMWizard.AllCamInformation.MaxPointValue)
                {
                    value = m_PCAMWizard.AllCamInformation.MaxPointValue;
                }
                else if (value < m_PCAMWizard.AllCamInformation.MinPointValue)
                {
                    value = m_PCAMWizard.AllCamInformation.MinPointValue;
                }
                
                // Coloumn 1 (Master) represents the x value
                if (e.ColumnIndex == 1)
                {
                    PointF newMasterPoint = new PointF((float)value, m_MasterPointList[e.RowIndex].Y);
                    // The chart point is changed while m_MasterPointList still holds the old
                    // value, which the chart uses to find it. The master list is updated
                    // afterwards.
                    Cam1ChartControl.ChangePoint(My.Resources.PF755_Cam_Page2.PositionPointList, m_MasterPointList[e.RowIndex], newMasterPoint);
                    dataGridView1[e.ColumnIndex, e.RowIndex].Value = value;
                    m_MasterPointList[e.RowIndex] = newMasterPoint;
                }

                // Column 2 (Slave) represents the y value
                else if (e.ColumnIndex == 2)
                {
                    PointF newMasterPoint = new PointF(m_MasterPointList[e.RowIndex].X, (float)value);
                    Cam1ChartControl.ChangePoint(My.Resources.PF755_Cam_Page2.PositionPointList, m_MasterPointList[e.RowIndex], newMasterPoint);
                    dataGridView1[e.ColumnIndex, e.RowIndex].Value = value;
                    m_MasterPointList[e.RowIndex] = newMasterPoint;
                }
            }
            // The user did not enter a valid double, so switch the value back
            else
            {
                if (e.ColumnIndex == 1)
                    dataGridView1[e.ColumnIndex, e.RowIndex].Value = m_MasterPointList[e.RowIndex].X;
                else if (e.ColumnIndex == 2)
                    dataGridView1[e.ColumnIndex, e.RowIndex].Value = m_MasterPointList[e.RowIndex].Y;
                else if (e.ColumnIndex == 3)
                {
                    int row_num = e.RowIndex;
                    double temp_power = Math.Pow(2, row_num); //the power of 2 that we need to access
                    // CamTypes is a bitfield with bit i set when point i is cubic. For row 3 the
                    // mask is 2^3 = 8, so bit_val is 8 when the point is cubic and 0 when it is
                    // linear.
                    int bit_val = m_CamInfo.CamTypes & (int)temp_power; //recieve the current bit values  
                    // The type combo column only ever holds "Linear" or "Cubic", so
                    // double.TryParse always fails for it and type edits are handled in this
                    // failed-parse branch. The bit is added or removed only when it actually
                    // changes, so adding or subtracting the mask cannot carry into a neighbouring
                    // bit.
                    if (enteredText == CamType.Cubic.ToString() && bit_val != (int)temp_power)      //set the bit when switching to cubic
                        m_CamInfo.CamTypes += (int)temp_power;
                    else if (enteredText == CamType.Linear.ToString() && bit_val != 0)      //clear the bit when switching to linear
                        m_CamInfo.CamTypes -= (int)temp_power;
                    
                }
            }
            // Errors come first so PointListContainsErrors is current. The used list must be built
            // before the slopes, and the chart lists last.
            UpdateDataGridViewErrors();
            UpdateUsedPointList();
            UpdateSlopeList();
            UpdatePointLists();

            if (IsPointValid(e.RowIndex))
                Cam1ChartControl.SetSelectedPoint(My.Resources.PF755_Cam_Page2.PositionPointList, MasterPointList[e.RowIndex]);
            else
                Cam1ChartControl.SetSelectedPoint(My.Resources.PF755_Cam_Page2.PositionPointList, MasterPointList[0]);
        }
        
        /// <summary>
        /// Given a particular index determine if the point at that particular index
        /// is in the correct location.
        /// </summary>
        /// <param name="index">An index that represents a point in the master point list.</param>
        /// <returns>True if the point is in the correct position, or False if it is not.</returns>
        private bool IsPointValid(int index)
        {
            //Beginning can always pass
            if (index == 0)
                return true;
            // Out-of-range indices count as invalid, so callers can probe index + 1 or walk past
            // the end without an exception. Index 0 has already returned true above, even for an
            // empty list.
            if (index >= m_MasterPointList.Count || index < 0)
                return false;
            for (int i = 0; i < index; i++)
            {
                // A point is in order only if its X is strictly greater than every earlier X,
                // including points that are themselves out of order. With X values 0, 50, 30, 40,
                // index 3 fails against 50, even though 40 > 30.
                if (m_MasterPointList[index].X <= m_MasterPointList[i].X)
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Given a particular index determine if the point at that particular index
        /// is in the correct location.
        /// </summary>
        /// <param name="index">An index that represents a point in the master point list.</param>
        /// <param name="largestX_SoFar">The most positive X value found in the master
        /// list thus far, before verifying this point.</param>
        /// <returns>True if the point is in the correct position, or False if it is not.
        /// In addition, if the point was in the correct position, largestX_SoFar can
        /// be updated to the point's X position.</returns>
        private bool IsPointValid(int index, ref float largestX_SoFar)
        {
            // The beginning point is always valid, even if its X point happens to be greater than
            // a point that comes after it in the master list; it is always in the right position.
            if (index == 0)
                return true;

            // If the index points are referencing is out of bounds, the point is invalid.
            if (index >= m_MasterPointList.Count || index < 0) {
                return false;
            }

            // If this point is not greater than the max, then this
            // particular point is invalid.
            if(m_MasterPointList[index].X <= largestX_SoFar)
                return false;

            // Otherwise, this point is valid; update the point that is known to
            // be the greatest so far in the list.
            largestX_SoFar = m_MasterPointList[index].X;
            return true;
        }

        /// <summary>
        /// Updates all graph point lists with the contents of UsedPointList.
        /// </summary>
        private void UpdatePointLists()
        {
            foreach(string graphCurve in VisibleDataList.Keys)
            {
                // Only visible curves are recalculated. The Show buttons refresh a list when it
                // becomes visible again.
                if(VisibleDataList[graphCurve])
                {
                    // The cases match only while the resource names equal these literal strings.
                    switch(graphCurve)
                    {
                        case "Position":
                            Cam1ChartControl.ChangePointList(My.Resources.PF755_Cam_Page2.PositionPointList, UsedPointList);
                            break;

                        case "Velocity":
                            Cam1ChartControl.ChangePointList(My.Resources.PF755_Cam_Page2.VelocityPointList, CalculateVelocityPointList(((GraphDataObject)Cam1ChartControl.getPointList(My.Resources.PF755_Cam_Page2.VelocityPointList)).Graph_Scale));
                            break;

                        case "Acceleration":
                            Cam1ChartControl.ChangePointList(My.Resources.PF755_Cam_Page2.AccelerationPointList, CalculateAccelerationPointList(((GraphDataObject)Cam1ChartControl.getPointList(My.Resources.PF755_Cam_Page2.AccelerationPointList)).Graph_Scale));
                            break;

                        case "Jerk":
                            Cam1ChartControl.ChangePointList(My.Resources.PF755_Cam_Page2.JerkPointList, CalculateJerkPointList(((GraphDataObject)Cam1ChartControl.getPointList(My.Resources.PF755_Cam_Page2.JerkPointList)).Graph_Scale));
                            break;
                    }
                }
            }
			
			//Do this to catch at the end point
			if (m_CamInfo.EndPoint == 15 && !PointListContainsErrors)
            {
                AddPointButton.BackColor = SystemColors.Control;
            }
        }
        

        /// <summary>
        /// Updates the visible data associative list.
        /// </summary>
        private void UpdateVisibleData()
        {
            m_VisibleData.Clear();
            m_VisibleData.Add(My.Resources.PF755_Cam_Page2.Position, true);
            m_VisibleData.Add(My.Resources.PF755_Cam_Page2.Velocity, true);
            m_VisibleData.Add(My.Resources.PF755_Cam_Page2.Acceleration, true);
            m_VisibleData.Add(My.Resources.PF755_Cam_Page2.Jerk, true);
        }

        /// <summary>
        /// Given all the items in the master list, update the point list
        /// we are actually going to be using for graphing (erroneous points
        /// will not be on this list).
        /// </summary>
        private void UpdateUsedPointList()
        {
            m_UsedPointList.Clear();
            m_UsedCamTypes.Clear();

            // The first point is always valid
            m_UsedPointList.Add(m_MasterPointList[0]);
            int power = 1;
            // m_UsedCamTypes stays index-aligned with m_UsedPointList, and each entry takes its
            // bit from the point's master index, not its used index. Point 0's bit is 2^0 = 1.
            m_UsedCamTypes.Add((m_CamInfo.CamTypes & power) == 0 ? CamType.Linear : CamType.Cubic);

            int end_point = m_CamInfo.EndPoint;

            float largestX_SoFar = m_MasterPointList[0].X;
            // Only points up to the end point are candidates. A point is dropped if its X does not
            // exceed the running maximum, so UsedPointList is strictly increasing in X. Master X
            // values 0, 50, 30, 80 give a used list of 0, 50, 80.
            for(int i = 1; i <= end_point; i++)
                if(IsPointValid(i, ref largestX_SoFar))
                {
                    m_UsedPointList.Add(m_MasterPointList[i]);
                    power = (int)Math.Pow(2, i);
                    m_UsedCamTypes.Add( (m_CamInfo.CamTypes & power) == 0 ? CamType.Linear : CamType.Cubic);
            }


        }

        /// <summary>
        /// Used to update the RADrvPanel values before closing the page.
        /// </summary>
		/// <remarks>This function is called before OnPendingChanges, so we only persist the parameters
		/// into our local cache, afterwards the user has the option to apply or discard the changes
		/// as they see fit.</remarks>
		
        public override void OnPageUnshow()
        {
            // Make sure to keep the AllCamInformation object up to date when requested.
            if (m_CamRef == CamReference.Cam1)
                m_PCAMWizard.AllCamInformation.PointZero = MasterPointList[0];
        }
		
		/// <summary>
		/// If the auxiliary cam is used, makes sure its first point matches the zero point of Cam 1.
		/// </summary>
		public override void OnPageShow()
		{
			// When the auxiliary cam is unused, point 0 is left as it is.
			if (!m_PCAMWizard.AllCamInformation.UseAuxCam)
				return;
			
			//Check to see if the zero position of Cam 1 is up to date.
			if (m_CamRef == CamReference.Aux && 
				m_PCAMWizard.AllCamInformation.PointZero != MasterPointList[0] )
			{
				// The auxiliary cam's first point always mirrors Cam 1's point 0. This is copied
				// on every show, because Cam 1 publishes it in OnPageUnshow.
				MasterPointList[0] = m_PCAMWizard.AllCamInformation.PointZero;
				//Update the datagrid
				dataGridView1[1, 0].Value = MasterPointList[0].X;
				dataGridView1[2, 0].Value = MasterPointList[0].Y;
				//Update the internal structures and graphs on the cam page
                UpdateDataGridViewErrors();
                UpdateUsedPointList();
                UpdateSlopeList();
                UpdatePointLists();
			}
		}

        /// <summary>
        /// This is the function that the control/cam page calls to create the pending changes
        /// for the PF755PCAMWizard to apply.
        /// </summary>
        /// <returns>An ArrayList of pending changes from this page.</returns>
        public override System.Collections.ArrayList GetPendingChanges()
        {
            ArrayList pendingChanges = base.GetPendingChanges();

            // In all cases we will write all point parameters, and the Cam Types
            int Param = m_PCAMWizard.AllCamInformation.PointZeroXParam;
            int i = 0;
            if (m_CamRef == CamReference.Aux)
            {
				//If we aren't using the aux cam, don't log any changes
				if (!m_PCAMWizard.AllCamInformation.UseAuxCam)
					return base.GetPendingChanges();
				
                Param = m_CamInfo.FirstPointParam;
                i++;
            }
			
            for (; i < m_MasterPointList.Count; i++)
            {
                SylaTec.CachedParameter oldParam;
                PointF newPoint = m_MasterPointList[i];
                oldParam = Wizard.GetCachedParameter(portNumber, Param);
                // Changes are detected by comparing strings. Any difference in formatting between
                // the cached text and float.ToString counts as a change.
                if (oldParam.OriginalEngineeringValue != newPoint.X.ToString())
                {
                    pendingChanges.Add(string.Format(My.Resources.PF755_Cam_Page2.ChangeParameter, Param, oldParam.pi.strName, oldParam.OriginalEngineeringValue, newPoint.X));
                }

                Param++;
                oldParam = Wizard.GetCachedParameter(portNumber, Param);
                if (oldParam.OriginalEngineeringValue != newPoint.Y.ToString())
                {
                    pendingChanges.Add(string.Format(My.Resources.PF755_Cam_Page2.ChangeParameter, Param, oldParam.pi.strName, oldParam.OriginalEngineeringValue, newPoint.Y));
                }
                Param++;
            }

            SylaTec.CachedParameter oldTypeParam;
            oldTypeParam = Wizard.GetCachedParameter(portNumber, m_CamInfo.CamTypeParam);


            // Types are compared and written as the raw internal value, because CamTypes is a
            // bitfield and not an engineering number.
            if (m_CamInfo.CamTypes != oldTypeParam.OriginalInternalValue)
            {
                // CamTypes is a bitfield holding the interpolation type of every point.
                pendingChanges.Add(string.Format(My.Resources.PF755_Cam_Page2.ChangeParameter, m_CamInfo.CamTypeParam, oldTypeParam.pi.strName, oldTypeParam.OriginalInternalValue, m_CamInfo.CamTypes));
            }
            return pendingChanges;
        }

        /// <summary>
        /// Calls ApplyChanges for each of the all parameters modified on this cam page.
        /// </summary>
        /// <returns>If changes were successfully written to the device, returns Success. Otherwise, it will return failure.</returns>
        public override WriteResult ApplyChanges()
        {
            SylaTec.CachedParameter oldParam;
            PointF changeValue;

            // The parameter walk must match GetPendingChanges exactly, so the list shown to the
            // user is the list that gets written.
            int startParam = m_PCAMWizard.AllCamInformation.PointZeroXParam;
            int j = 0;
            if (m_CamRef == CamReference.Aux)
            {
				//If we aren't using the aux cam, go ahead and skip to the save
				if (!m_PCAMWizard.AllCamInformation.UseAuxCam)
					return base.ApplyChanges();
                startParam = m_CamInfo.FirstPointParam;
                j++;
            }
            for (; j < m_MasterPointList.Count; j++)
            {
                changeValue = m_MasterPointList[j];
                oldParam = Wizard.GetCachedParameter(portNumber, startParam);
                if (oldParam.OriginalEngineeringValue != changeValue.X.ToString())
                    Wizard.WriteStringValueToParameter(changeValue.X.ToString(), startParam);
                startParam++;

                oldParam = Wizard.GetCachedParameter(portNumber, startParam);
                if (oldParam.OriginalEngineeringValue != changeValue.Y.ToString())
                    Wizard.WriteStringValueToParameter(changeValue.Y.ToString(), startParam);
                startParam++;
            }

            if (Wizard.GetCachedParameter(portNumber, m_CamInfo.CamTypeParam).OriginalInternalValue != m_CamInfo.CamTypes)
            {
                Wizard.WriteInternalValueToParameter((long)m_CamInfo.CamTypes, m_CamInfo.CamTypeParam);
            }
            return base.ApplyChanges();
        }

        
        /// <summary>
        /// Calculates the slopes at each used point.
        /// </summary>
        private void UpdateSlopeList()
        {
            // Must run after UpdateUsedPointList, because it reads both UsedPointList and
            // m_UsedCamTypes. It produces exactly one slope per used point.
            List<PointF> point_list = UsedPointList;
            m_SlopeList.Clear();

            //The starting slope comes from the cam information.
            double slope = m_PCAMWizard.AllCamInformation.StartSlope;
            m_SlopeList.Add(slope);

            // With one used point, only the start slope exists. With two, the start and end slopes
            // from AllCamInformation define the single segment.
            if (point_list.Count < 2)
            {
                return;
            }
            else if (point_list.Count == 2)
            {
                //The ending slope comes from the cam information.
                slope = m_PCAMWizard.AllCamInformation.EndSlope;
                m_SlopeList.Add(slope);
                return;
            }

            for (int i = 1; i < point_list.Count - 1; i++)
            {
                // An interior slope uses the secant of the segment on the side that is linear. If
                // the segment ending at point i is linear, its slope continues into point i.
                // Otherwise the slope of the following secant is used. Example: points (0,0),
                // (10,20), (20,20) with the first segment linear give slope (20-0)/(10-0) = 2 at
                // point 1.
                if (m_UsedCamTypes[i - 1] == CamType.Linear)
                    slope = (point_list[i].Y - point_list[i - 1].Y) / (point_list[i].X - point_list[i - 1].X);
                else
                    slope = (point_list[i + 1].Y - point_list[i].Y) / (point_list[i + 1].X - point_list[i].X);

                m_SlopeList.Add(slope);

            }
            // The last used point always takes the configured end slope, whatever its segment
            // type.
            slope = m_PCAMWizard.AllCamInformation.EndSlope;
            m_SlopeList.Add(slope);
        }

        /// <summary>
        /// Gets the position of the cam given an x value, using curve fitting.
        /// 
        /// For cubic sections of curve, the position will be calculated using the cubic formula 
        /// f(t) = at^3 + bt^2 + ct + d, where the a, b, c, and d variables are derived by the 
        /// parameters.
        /// 
        /// For linear sections of curve, the position will be calculated using the slope intercept
        /// formula y = mx + b, where the m and b variables are derived by the points between which
        /// the xval passed in lies. 
        /// 
        /// </summary>
        /// <param name="x_val">The x coordinate of interest.</param>
        /// <returns>The resulting position of the cam.</returns>
        /// <remarks>
        /// 
        /// A cubic interpolation method would be ideal for specifying a pair of points, and four tangents. 
        /// Therefore, a curve is formed by approximating two points and tangents into a cubic polynomial 
        /// function (a * t^3 + b * t^2 + c * t + d).
        /// 
        /// </remarks>
        private double CalculatePosition(double x_val)
        {
            List<PointF> point_list = UsedPointList;
            int i = 0;

            // Handles if the x_position is outside of the bounds of the curves, in which
            // case we don't want to calculate a curve value
            if (point_list.Count <= 1 || x_val < point_list[i].X || x_val > point_list[point_list.Count - 1].X)
            {
                return double.PositiveInfinity;
            }

            // Determines which two points the x_val of interest lies between
            while (i < point_list.Count - 1 && x_val > point_list[i].X && x_val > point_list[i + 1].X)
            {
                i++;
            }

            // fx = mx + b; straight line between two points
            if (m_UsedCamTypes[i] == CamType.Linear)
            {
                //Calculate values to create the slope-intercept formula that we will find our position on.
                double slope = (point_list[i + 1].Y - point_list[i].Y) / (point_list[i + 1].X - point_list[i].X);
                double yIntercept = -(slope * point_list[i].X - point_list[i].Y);
                return (slope * x_val + yIntercept);
            }
                
            // f(t) = a*(t^3) + b*(t^2) + c*t + d; using the cubic interpolation method
            else
            {
                // Careful! Make sure we don't divide by 0! When the difference between
                // the X values are 0 then the CubicValue would be infinity.
                double x0 = point_list[i].X, x1 = point_list[i + 1].X;
                double p, m0, m1, cubicValue;
                // Get the normalized x value so as to get back values from a 0-1 range,
                // necessary for the cubic interpolation equation fx = a*(t^3) + b*(t^2) + c*t + d
                p = (x1 - x0 == 0) ? 0 : ((x_val - point_list[i].X)) / (x1 - x0);

                // If the minimum Range is 0 then the slope will be infinite, so
                // limit the bottom range to 0.01
                double range = point_list[i + 1].X - point_list[i].X;
                // The clamp only matters for a zero or negative width, which UsedPointList's
                // strictly increasing X should rule out. 0.01 avoids a zero slope scaling.
                if (range <= 0)
                    range = 0.01;

                double rangeSqr = range*range;
                double t = p;
                double t2 = t * t;
                double t3 = t2 * t;

                // Slopes are in slave per master units, so they are multiplied by the segment
                // width (range) to become tangents in t-space.
                m0 = SlopeList[i]; m1 = SlopeList[i + 1];   // Slope of the curves	

				 // Refer the Hermite interpolation formula:
				 // fx = f(t)*p1x + g(t)*p2x + r(t)*p1s + q(t)*p2s where... 
				 // f(t) := 2*t^3 - 3*t^2 + 1
				 // g(t) := -2*t^3  + 3*t^2
				 // r(t) := t^3 - 2*t^2 + t
				 // q(t) := t^3 - t^2 
				 // p1x := point1x, p2 := point2x
				 // p1s := point1slope, p2s := point2slope

                cubicValue = ((2.0 * point_list[i].Y - 2.0 * point_list[i + 1].Y + (m0 + m1) * range) * t3 +
                                 (-3.0 * point_list[i].Y + 3.0 * point_list[i + 1].Y - (2.0 * m0 + m1) * range) * t2 +
                                 m0 * range * t +
                                 point_list[i].Y);

                return cubicValue;
            }
        }

        /// <summary>
        /// Gets the velocity of the cam at the given x coordinate. This function is called
        /// repeatedly when constructing a curve on the ChartControl; thus it uses some math
        /// to make it a little faster than calulating positions in general.
        /// </summary>
        /// <param name="x_val">Given the x value in question, we will determine what the velocity
        /// at that particular point is. (The velocity of a two-dimensional graph can be determined).</param>
        /// <returns>The velocity at the given x coordinate.</returns>
        private double CalculateVelocity(double x_val)
        {
            List<PointF> point_list = UsedPointList;
            int i = 0;

            // Handles if the x_position is outside of the bounds of the curves, in which
            // case we don't want to calculate a curve value
            if (point_list.Count < 2 || x_val < point_list[i].X || x_val > point_list[point_list.Count - 1].X)
            {
                return double.PositiveInfinity;
            }

            // Determines which two points the x_val of interest lies between
            while(i < point_list.Count - 1 && x_val > point_list[i].X && x_val > point_list[i+1].X)
            {
                i++;
            }

            // If the cam is in linear mode the slope will always be at a constant
            if (m_UsedCamTypes[i] == CamType.Linear)
            {
                // A linear segment's slope is its secant, which UpdateSlopeList stored for the
                // starting point when the previous segment is linear. This returns SlopeList[i],
                // not a recomputed secant.
                return SlopeList[i];
            }

            // Velocity at and point x_val, t = (x_val - point[i].X) / (point[i + 1].X - point[i].X)
            double t = x_val;
            double p, m0, m1, velocityValue;
            
            // Get the normalized x value so as to get back values from a 0-1 range,
            // necessary to utilize the formula
            double x0 = point_list[i].X, x1 = point_list[i + 1].X;
            p = (x1 - x0 == 0) ? 0 : ((t - point_list[i].X)) / (x1 - x0);

            // If the minimum Range is 0 then the slope will be infinite, so
            // limit the bottom range to 0.01
            double range = point_list[i + 1].X - point_list[i].X;
            if (range <= 0)
                range = 0.01;

            double rangeReciprocal = 1 / range;

            m0 = SlopeList[i]; m1 = SlopeList[i + 1];   // Slope of the curves

			// Refer the definition of f(t), g(t), r(t), q(t) of the CalculatePosition function
			// velocity = f'(t)*p1x + g'(t)*p2x + r'(t)*p1s + q'(t)*p2s
			// f'(t) := 6*t^2 -6*t
			// g'(t) := -6*t^2 + 6*t
			// r'(t) := 3*t^2 - 4*t + 1
			// q'(t) := 3*t^2 - 2*t
			// p1x := point1x, p2x := point2x
			// p1s := point1slope, p2s := point2slope
            
            double x_componant = (6.0 * point_list[i].Y - 6.0 * point_list[i + 1].Y) * rangeReciprocal + 3.0 * SlopeList[i] + 3.0 * SlopeList[i + 1];
            double y_componant = (-6.0 * point_list[i].Y + 6.0 * point_list[i + 1].Y) * rangeReciprocal - 4.0 * SlopeList[i] - 2.0 * SlopeList[i + 1];
            double z_componant = SlopeList[i];

            // Horner form of x_componant*p^2 + y_componant*p + z_componant.
            velocityValue = p * (p * x_componant + y_componant) + z_componant;
            return velocityValue;
        }

        /// <summary>
        /// Gets the acceleration of the cam at the given x coordinate.
        /// </summary>
        /// <param name="x_val">The x value for which to calculate the
        /// acceleration for.</param>
        /// <returns>The cam object's acceleration at the given
        /// x value.</returns>
        /// <remarks>This function assumes that the x value provided
        /// is between the ranges of two valid points in the point list.
        /// If it is not (or there are simply not enough points in the point
        /// list), Plus Infinity will be returned.</remarks>
        private double CalculateAcceleration(double x_val)
        {
            List<PointF> point_list = UsedPointList;
            int i = 0;

            // Handles if the x_position is outside of the bounds of the curves, in which
            // case we don't want to calculate a curve value
            if (point_list.Count < 2 || x_val < point_list[i].X || x_val > point_list[point_list.Count - 1].X)
            {
                return double.PositiveInfinity;
            }

            // Determines which two points the x_val of interest lies between
            while (i < point_list.Count - 1 && x_val > point_list[i].X && x_val > point_list[i + 1].X)
            {
                i++;
            }

            // If the cam is in linear mode the slope will always be at a constant
            if (m_UsedCamTypes[i] == CamType.Linear)
            {
                // A linear segment has constant velocity, so zero is returned here with no bounds
                // beyond the range check.
                return 0;
            }

            // Velocity at and point x_val, t = (x_val - point[i].X) / (point[i + 1].X - point[i].X)
            double t = 0;
            double p, m0, m1, accelerationValue;
            
            // Get the normalized x value so as to get back values from a 0-1 range,
            // necessary to utilize the formula
            double x0 = point_list[i].X, x1 = point_list[i + 1].X;
            p = (x1 - x0 == 0) ? 0 : ((x_val - point_list[i].X)) / (x1 - x0);
            t = p;

            // If the minimum Range is 0 then the slope will be infinite, so
            // limit the bottom range to 0.01
            double range = point_list[i + 1].X - point_list[i].X;
            if (range <= 0)
                range = 0.01;

            double rangeReciprocal = 1 / range;
            m0 = SlopeList[i]; m1 = SlopeList[i + 1];   // Slope of the curves

			// Refer the definition of f(t), g(t), r(t), q(t) of the CalculatePosition function
			// accleration = f''(t)*p1x + g''(t)*p2x + r''(t)*p1s + q''(t)*p2s
			// f''(t) := 12*t -6
			// g''(t) := -12*t + 6
			// r''(t) := 6*t - 4
			// q''(t) := 6*t - 2
			// p1x := point1x, p2x := point2x
			// p1s := point1slope, p2s := point2slope

            double x_componant = (6.0 * point_list[i].Y - 6.0 * point_list[i + 1].Y) * rangeReciprocal + 3.0 * SlopeList[i] + 3.0 * SlopeList[i + 1];
            double y_componant = (-6.0 * point_list[i].Y + 6.0 * point_list[i + 1].Y) * rangeReciprocal - 4.0 * SlopeList[i] - 2.0 * SlopeList[i + 1];

            // Derivative of the velocity polynomial with respect to the normalised t:
            // 2*x_componant*t + y_componant. With the numbers above it gives 6 at t = 0 and -6 at
            // t = 1.
            accelerationValue = 2 * x_componant * t + y_componant;
            return accelerationValue;
        }

        /// <summary>
        /// Gets the jerk of the cam at the given x coordinate.
        /// </summary>
        /// <param name="x_val">The x value for which to calculate the
        /// jerk for.</param>
        /// <returns>The cam object's jerk at the given
        /// x value.</returns>
        /// <remarks>This function assumes that the x value provided
        /// is between the ranges of two valid points in the point list.
        /// If it is not (or there are simply not enough points in the point
        /// list), Plus Infinity will be returned.</remarks>
        private double CalculateJerk(double x_val)
        {
            List<PointF> point_list = UsedPointList;
            int i = 0;

            // Handles if the x_position is outside of the bounds of the curves, in which
            // case we don't want to calculate a curve value
            if (point_list.Count < 2 || x_val < point_list[i].X || x_val > point_list[point_list.Count - 1].X)
            {
                return double.PositiveInfinity;
            }

            // Determines which two points the x_val of interest lies between
            while (i < point_list.Count - 1 && x_val > point_list[i].X && x_val > point_list[i + 1].X)
            {
                i++;
            }

            // If the cam is in linear mode the slope will always be at a constant
            if (m_UsedCamTypes[i] == CamType.Linear)
            {
                return 0;
            }

            double range, rangeReciprocal;
            double jerkValue;

            // If the minimum Range is 0 then the slope will be infinite, so
            // limit the bottom range to 0.01
            range = point_list[i + 1].X - point_list[i].X;
            if (range <= 0)
                range = 0.01;

            rangeReciprocal = 1 / range;
            

			// Refer the definition of f(t), g(t), r(t), q(t) of the CalculatePosition function
			// jerk = f'''(t)*p1x + g'''(t)*p2x + r'''(t)*p1s + q'''(t)*p2s
			// f'''(t) := 12
			// g'''(t) := -12
			// r'''(t) := 6
			// q'''(t) := 6
			// p1x := point1x, p2x := point2x
			// p1s := point1slope, p2s := point2slope

            double x_componant = (6.0 * point_list[i].Y - 6.0 * point_list[i + 1].Y) * rangeReciprocal + 3.0 * SlopeList[i] + 3.0 * SlopeList[i + 1];

            // Third derivative of the cubic in t is constant across a segment: 2*x_componant. With
            // the example numbers this is -12.
            jerkValue = 2 * x_componant;
            return jerkValue;
        }

        /// <summary>
        /// Returns a list of points that represent the velocity points
        /// of the device at each time.
        /// </summary>
        /// <param name="scale">Graph's scale.</param>
        /// <returns />
        private List<PointF> CalculateVelocityPointList(GraphScale scale)
        {
            List<PointF> velocityPoints = new List<PointF>();
            List<PointF> pointlist = UsedPointList;

            // If there is only one point do this
            if (pointlist.Count <= 1)
            {
                // With a single used point there are no slopes beyond the start slope, so a
                // zero-velocity marker is placed at that point. This indexes pointlist[0];
                // UpdateUsedPointList always adds point 0, so the list is never empty.
                velocityPoints.Add(new PointF(pointlist[0].X, 0));
                return velocityPoints;
            }

            // Calculate the velocity at each point
            
            for (int i = 0; i < pointlist.Count; i++)
            {
                // The velocity markers are taken straight from SlopeList, one per used point, so
                // they follow the slope rules in UpdateSlopeList rather than evaluating the curve.
                velocityPoints.Add(new PointF(pointlist[i].X, (float)SlopeList[i]));
            }
            
            return velocityPoints;
        }

        /// <summary>
        /// Returns a list of points that represent the Acceleration points
        /// of the Axis at each time.
        /// </summary>
        /// <param name="scale">Graph's scale.</param>
        /// <returns />
        private List<PointF> CalculateAccelerationPointList(GraphScale scale)
        {
            List<PointF> accelerationPoints = new List<PointF>();

            foreach (PointF point in UsedPointList)
                accelerationPoints.Add(new PointF(point.X, (float)CalculateAcceleration(point.X)));
            return accelerationPoints;
        }

        /// <summary>
        /// Returns a list of points that represent the Jerk points
        /// of the Axis at each time.
        /// </summary>
        /// <param name="scale">Graph's scale.</param>
        /// <returns />
        private List<PointF> CalculateJerkPointList(GraphScale scale)
        {
            List<PointF> jerkPoints = new List<PointF>();

            foreach (PointF point in UsedPointList)
                jerkPoints.Add(new PointF(point.X, (float)CalculateJerk(point.X)));
            return jerkPoints;
        }

        /// <summary>
        /// This function creates points between the visible portions of the graph
        /// scale. The positioncurve requires a more complex algorithm since we
        /// aren't linear behaving between position points.
        /// </summary>
        /// <remarks>
        /// A cubic interpolation method would be ideal for specifying a pair of points, and four tangents. 
        /// Therefore, a curve is formed by approximating two points and tangents into a cubic polynomial 
        /// function (a * t^3 + b * t^2 + c * t + d).
        /// </remarks>
        /// <param name="scale">Scale of the current graph we are reading.</param>
        /// <param name="increment">How far we are from the last point of the current segment.</param>
        /// <returns>A list of points to append in the visible portion of graph
        /// area.</returns>
        public List<PointF[]> PositionCurveBuffer(GraphScale scale, double increment)
        {
            List<PointF[]> position_point_buffer = new List<PointF[]>();

            List<PointF> cam_points_in_buffer = new List<PointF>();
            
            List<PointF> active_cam_points = UsedPointList;

            // Determine which ones are visible in our viewing range
            int LE_bounds = 0;
            int UE_bounds = active_cam_points.Count - 1;

            // There is nothing to draw with fewer than two used points or when the whole cam lies
            // left or right of the view.
            if (active_cam_points.Count <= 1 || active_cam_points[active_cam_points.Count - 1].X < scale.X_Min || active_cam_points[0].X > scale.X_Max)
            {
                return position_point_buffer;
            }

            // Determine which ones are visible in our viewing range
            if (scale.X_Min > active_cam_points[LE_bounds].X)
            {
                while (scale.X_Min > active_cam_points[++LE_bounds].X) ;
                LE_bounds--;
            }
            if (scale.X_Max < active_cam_points[UE_bounds].X)
            {
                while (scale.X_Max < active_cam_points[--UE_bounds].X) ;
                UE_bounds++;
            }

            // Plot all the points in the points between lower and upper bounds
            // Since we are dealing with a segment of length 0 to 1, the f(t) function will
            // render a value that is always in that range as well, thus we use the points as a limiting fator
            // of course we can scale to the max width of the screen.
            int index = LE_bounds;

            // index always trails i by one, so each pass handles the segment from used point index
            // to used point i.
            for (int i = LE_bounds + 1; i <= UE_bounds; i++)
            {
                if (m_UsedCamTypes[index] == CamType.Linear)
                {
                    // Condition handles a line segment
                    PointF p1 = active_cam_points[index];
                    PointF p2 = active_cam_points[i];
                    PointF[] buffer = new PointF[2];
                    // The ClipLine result is ignored. A line entirely outside the view keeps
                    // whatever endpoints the clipping left and is still added.
                    ClipLine(ref p1, ref p2,
                    new RectangleF((float)scale.X_Min, (float)scale.Y_Min, (float)(scale.X_Max - scale.X_Min), (float)(scale.Y_Max - scale.Y_Min)));
                    buffer[0] = p1; buffer[1] = p2;
                    position_point_buffer.Add(buffer);
                }
                else
                {

                    double xPosition = active_cam_points[index].X, maxXDelta = active_cam_points[i].X;
                    double p, tempValue, t, t2, t3;
                    double f_t, g_t, r_t, q_t;
                    double m0, m1;

                    p = 0;

                    if (index < i)
                    {
                        // Related to the Hermite interpolation formula
                        while (xPosition <= maxXDelta)
                        {
                            // Get the normalized x value so as to get back values from a 0-1 range,
                            // necessary for the cubic interpolation equation fx = a*(t^3) + b*(t^2) + c*t + d
                            p = (active_cam_points[i].X - active_cam_points[index].X == 0) ? 0 : (xPosition - active_cam_points[index].X) / (active_cam_points[i].X - active_cam_points[index].X);

                            // If the minimum Range is 0 then the slope will be infinite, so
                            // limit the bottom range to 0.01
                            // the double range is calculated as active_cam_points[i + 1].X - active_cam_points[i].X;
                            double range = active_cam_points[i].X - active_cam_points[index].X;
                            if (range <= 0)
                                range = 0.01;

                            double rangeSqr = range * range;
                            /* Mathamtical Representations Refer the Hermite interpolation formula:
                            fx = f(t)*p1x + g(t)*p2x + r(t)*p1s + q(t)*p2s where... 
                            f(t) := 2*t^3 - 3*t^2 + 1
                            g(t) := -2*t^3  + 3*t^2
                            r(t) := t^3 - 2*t^2 + t
                            q(t) := t^3 - t^2 
                            p1x := point1x, p2 := point2x
                            p1s := point1slope, p2s := point2slope
                        */

                            t = p;
                            t2 = t * t;
                            t3 = t2 * t;

                            // Definitions of f_t, g_t, r_t, q_t are found above.
                            f_t = (2.0 * t3 - 3.0 * t2 + 1);
                            g_t = (-2.0 * t3 + 3.0 * t2);
                            r_t = (t3 - 2.0 * t2 + t);
                            q_t = (t3 - t2);

                            m0 = SlopeList[index]; m1 = SlopeList[i];   // Slope of the curves	

                            tempValue = active_cam_points[index].Y * f_t + active_cam_points[i].Y * g_t +
                                        m0 * range * r_t + m1 * range * q_t;

                            // Samples strictly inside Y_Min..Y_Max are kept. A sample exactly on a
                            // limit ends the run and is dropped.
                            while ((tempValue < scale.Y_Max) &&
                                   (tempValue > scale.Y_Min) && xPosition < maxXDelta)
                            {
                                cam_points_in_buffer.Add(new PointF((float)xPosition, (float)tempValue));
                                xPosition += increment;

                                p = (active_cam_points[i].X - active_cam_points[index].X == 0) ? 0 : (xPosition - active_cam_points[index].X) / (active_cam_points[i].X - active_cam_points[index].X);
                                range = active_cam_points[i].X - active_cam_points[index].X;
                                if (range <= 0)
                                    range = 0.01;

                                t = p;
                                t2 = t * t;
                                t3 = t2 * t;
                                f_t = (2.0 * t3 - 3.0 * t2 + 1);
                                g_t = (-2.0 * t3 + 3.0 * t2);
                                r_t = (t3 - 2.0 * t2 + t);
                                q_t = (t3 - t2);

                                m0 = SlopeList[index]; m1 = SlopeList[i];   // Slope of the curves	

                                tempValue = active_cam_points[index].Y * f_t + active_cam_points[i].Y * g_t +
                                            m0 * range * r_t + m1 * range * q_t;
                            }

                            if (cam_points_in_buffer.Count > 0)
                            {
                                PointF[] visibleCurvePawn = new PointF[cam_points_in_buffer.Count];
                                for (int z = 0; z < cam_points_in_buffer.Count; z++)
                                    visibleCurvePawn[z] = cam_points_in_buffer[z];
                                position_point_buffer.Add(visibleCurvePawn);
                            }

                            // Skips out-of-view samples until the curve returns to view or the
                            // segment ends. The outer loop then starts a new run.
                            while (((tempValue > scale.Y_Max) ||
                                   (tempValue < scale.Y_Min)) && xPosition < maxXDelta)
                            {
                                xPosition += increment;
                                p = (active_cam_points[i].X - active_cam_points[index].X == 0) ? 0 : (xPosition - active_cam_points[index].X) / (active_cam_points[i].X - active_cam_points[index].X);

                                // If the minimum Range is 0 then the slope will be infinite, so
                                // limit the bottom range to 0.01
                                // the double range is calculated as active_cam_points[i + 1].X - active_cam_points[i].X;
                                range = active_cam_points[i].X - active_cam_points[index].X;
                                if (range <= 0)
                                    range = 0.01;

                                t = p;
                                t2 = t * t;
                                t3 = t2 * t;

                                f_t = (2.0 * t3 - 3.0 * t2 + 1);
                                g_t = (-2.0 * t3 + 3.0 * t2);
                                r_t = (t3 - 2.0 * t2 + t);
                                q_t = (t3 - t2);

                                m0 = SlopeList[index]; m1 = SlopeList[i];   // Slope of the curves	

                                tempValue = active_cam_points[index].Y * f_t + active_cam_points[i].Y * g_t +
                                                 m0 * range * r_t + m1 * range * q_t;
                            }
                            // An extra step is taken between runs. The sample at the re-entry
                            // point is therefore not drawn, and the run buffer is cleared for the
                            // next polyline.
                            xPosition += increment;
                            cam_points_in_buffer.Clear();
                        }
                    }
                }
                index++;

            }

            return position_point_buffer;
        }

        /// <summary>
        /// This function creates points between the visible portions of the graph
        /// scale.
        /// </summary>
        /// <param name="scale">Scale of the current graph we are
        /// reading.</param>
        /// <param name="increment">How far we are from the last point
        /// of the current segment.</param>
        /// <returns>A list of points to append in the visible portion
        /// of graph area.</returns>
        public List<PointF[]> VelocityCurveBuffer(GraphScale scale, double increment)
        {
            List<PointF[]> position_point_buffer = new List<PointF[]>();

            // Cam points that are being stored for collision in the visible area
            List<PointF> cam_points_in_buffer = new List<PointF>();

            List<PointF> active_cam_points = UsedPointList;

            // Determine which ones are visible in our viewing range
            int LE_bounds = 0;
            int UE_bounds = active_cam_points.Count - 1;

            if (active_cam_points.Count <= 1 || active_cam_points[active_cam_points.Count - 1].X < scale.X_Min || active_cam_points[0].X > scale.X_Max)
            {
                return position_point_buffer;
            }

            // Determine which ones are visible in our viewing range
            if (scale.X_Min > active_cam_points[LE_bounds].X)
            {
                while (scale.X_Min > active_cam_points[++LE_bounds].X) ;
                LE_bounds--;
            }
            if (scale.X_Max < active_cam_points[UE_bounds].X)
            {
                while (scale.X_Max < active_cam_points[--UE_bounds].X) ;
                UE_bounds++;
            }

            // Plot all the points in the points between lower and upper bounds
            // Since we are dealing with a segment of length 0 to 1, the f(t) function will
            // render a value that is always in that range as well, thus we use the points as a limiting fator
            // of course we can scale to the max width of the screen.
            int index = LE_bounds;

            for (int i = LE_bounds + 1; i <= UE_bounds; i++)
            {
                if (m_UsedCamTypes[index] == CamType.Linear)
                {
                    // Condition handles a line segment
                    PointF p1 = new PointF(active_cam_points[index].X, (float)SlopeList[index]); PointF p2 = new PointF(active_cam_points[i].X, (float)SlopeList[index]);
                    PointF[] buffer = new PointF[2];
                    ClipLine(ref p1, ref p2,
                    new RectangleF((float)scale.X_Min, (float)scale.Y_Min, (float)(scale.X_Max - scale.X_Min), (float)(scale.Y_Max - scale.Y_Min)));
                    buffer[0] = p1; buffer[1] = p2;
                    position_point_buffer.Add(buffer);
                }
                else
                {

                    double xPosition = active_cam_points[index].X, maxXDelta = active_cam_points[i].X;
                    double p, tempValue, t, t2, t3;
                    double f_t, g_t, r_t;
                    double m0, m1;

                    p = 0;

                    if (index < i)
                    {
						// Related to the Hermite interpolation formula
						// Note that velocity = f'(t)*p1x + g'(t)*p2x + r'(t)*p1s + q'(t)*p2s
						// f'(t) := 6*t^2 -6*t
						// g'(t) := -6*t^2 + 6*t
						// r'(t) := 3*t^2 - 4*t + 1
						// q'(t) := 3*t^2 - 2*t
						// p1x := point1x, p2 := point2x
						// p1s := point1slope, p2s := point2slope
                        while (xPosition <= maxXDelta)
                        {
                            // Get the normalized x value so as to get back values from a 0-1 range,
                            // necessary for the cubic interpolation equation fx = a*(t^3) + b*(t^2) + c*t + d
                            p = (active_cam_points[i].X - active_cam_points[index].X == 0) ? 0 : (xPosition - active_cam_points[index].X) / (active_cam_points[i].X - active_cam_points[index].X);

                            // If the minimum Range is 0 then the slope will be infinite, so
                            // limit the bottom range to 0.01
                            // the double range is calculated as active_cam_points[i + 1].X - active_cam_points[i].X;
                            double range = active_cam_points[i].X - active_cam_points[index].X;
                            if (range <= 0)
                                range = 0.01;

                            double rangeReciprocal = 1 / range;

                            // Definitions of f_t, g_t, r_t, q_t are found above.
                            f_t = (6.0 * active_cam_points[index].Y - 6.0 * active_cam_points[i].Y) * rangeReciprocal + 3.0 * SlopeList[index] + 3.0 * SlopeList[i];
                            g_t = (-6.0 * active_cam_points[index].Y + 6.0 * active_cam_points[i].Y) * rangeReciprocal - 4.0 * SlopeList[index] - 2.0 * SlopeList[i];
                            r_t = SlopeList[index];

                            // Same Horner velocity form as CalculateVelocity, with f_t, g_t and
                            // r_t standing for x_componant, y_componant and m0.
                            tempValue = p * (p * f_t + g_t) + r_t;


                            while ((tempValue < scale.Y_Max) &&
                                   (tempValue > scale.Y_Min) && xPosition < maxXDelta)
                            {
                                cam_points_in_buffer.Add(new PointF((float)xPosition, (float)tempValue));
                                xPosition += increment;

                                p = (active_cam_points[i].X - active_cam_points[index].X == 0) ? 0 : (xPosition - active_cam_points[index].X) / (active_cam_points[i].X - active_cam_points[index].X);
                                range = active_cam_points[i].X - active_cam_points[index].X;
                                if (range <= 0)
                                    range = 0.01;

                                rangeReciprocal = 1 / range;
                                f_t = (6.0 * active_cam_points[index].Y - 6.0 * active_cam_points[i].Y) * rangeReciprocal + 3.0 * SlopeList[index] + 3.0 * SlopeList[i];
                                g_t = (-6.0 * active_cam_points[index].Y + 6.0 * active_cam_points[i].Y) * rangeReciprocal - 4.0 * SlopeList[index] - 2.0 * SlopeList[i];
                                r_t = SlopeList[index];

                                tempValue = p * (p * f_t + g_t) + r_t;
                            }

                            if (cam_points_in_buffer.Count > 0)
                            {
                                PointF[] visibleCurvePawn = new PointF[cam_points_in_buffer.Count];
                                for (int z = 0; z < cam_points_in_buffer.Count; z++)
                                    visibleCurvePawn[z] = cam_points_in_buffer[z];
                                position_point_buffer.Add(visibleCurvePawn);
                            }

                            while (((tempValue > scale.Y_Max) ||
                                   (tempValue < scale.Y_Min)) && xPosition < maxXDelta)
                            {
                                xPosition += increment;
                                p = (active_cam_points[i].X - active_cam_points[index].X == 0) ? 0 : (xPosition - active_cam_points[index].X) / (active_cam_points[i].X - active_cam_points[index].X);

                                // If the minimum Range is 0 then the slope will be infinite, so
                                // limit the bottom range to 0.01
                                // the double range is calculated as active_cam_points[i + 1].X - active_cam_points[i].X;
                                range = active_cam_points[i].X - active_cam_points[index].X;
                                // 100 is 1/0.01, the same effective result as the 0.01 range clamp
                                // used elsewhere.
                                rangeReciprocal = (range <= 0) ? 100 : 1 / range;

                                f_t = (6.0 * active_cam_points[index].Y - 6.0 * active_cam_points[i].Y) * rangeReciprocal + 3.0 * SlopeList[index] + 3.0 * SlopeList[i];
                                g_t = (-6.0 * active_cam_points[index].Y + 6.0 * active_cam_points[i].Y) * rangeReciprocal - 4.0 * SlopeList[index] - 2.0 * SlopeList[i];
                                r_t = SlopeList[index];

                                tempValue = p * (p * f_t + g_t) + r_t;
                            }
                            xPosition += increment;
                            cam_points_in_buffer.Clear();
                        }
                    }
                }
                index++;
            }

            return position_point_buffer;
        }

        /// <summary>
        /// This function creates points between the visible portions of the graph
        /// scale.
        /// </summary>
        /// <param name="scale">Scale of the current graph we are
        /// reading.</param>
        /// <param name="increment">How far we are from the last point
        /// of the current segment.</param>
        /// <returns>A list of points to append in the visible portion
        /// of graph area.</returns>
        public List<PointF[]> AccelerationCurveBuffer(GraphScale scale, double increment)
        {
            List<PointF[]> position_point_buffer = new List<PointF[]>();

            // Cam points that are being stored for collision in the visible area
            List<PointF> cam_points_in_buffer = new List<PointF>();

            List<PointF> active_cam_points = UsedPointList;

            // Determine which ones are visible in our viewing range
            int LE_bounds = 0;
            int UE_bounds = active_cam_points.Count - 1;

            if (active_cam_points.Count <= 1 || active_cam_points[active_cam_points.Count - 1].X < scale.X_Min || active_cam_points[0].X > scale.X_Max)
            {
                return position_point_buffer;
            }

            // Determine which ones are visible in our viewing range
            if (scale.X_Min > active_cam_points[LE_bounds].X)
            {
                while (scale.X_Min > active_cam_points[++LE_bounds].X) ;
                LE_bounds--;
            }
            if (scale.X_Max < active_cam_points[UE_bounds].X)
            {
                while (scale.X_Max < active_cam_points[--UE_bounds].X) ;
                UE_bounds++;
            }

            // Plot all the points in the points between lower and upper bounds
            // Since we are dealing with a segment of length 0 to 1, the f(t) function will
            // render a value that is always in that range as well, thus we use the points as a limiting fator
            // of course we can scale to the max width of the screen.
            int index = LE_bounds;

            for (int i = LE_bounds + 1; i <= UE_bounds; i++)
            {
                if (m_UsedCamTypes[index] == CamType.Linear)
                {
                    // Condition handles a line segment
                    PointF p1 = new PointF(active_cam_points[index].X, 0); PointF p2 = new PointF(active_cam_points[i].X, 0);
                    PointF[] buffer = new PointF[2];
                    ClipLine(ref p1, ref p2,
                    new RectangleF((float)scale.X_Min, (float)scale.Y_Min, (float)(scale.X_Max - scale.X_Min), (float)(scale.Y_Max - scale.Y_Min)));
                    buffer[0] = p1; buffer[1] = p2;
                    position_point_buffer.Add(buffer);
                }
                else
                {

                    double xPosition = active_cam_points[index].X, maxXDelta = active_cam_points[i].X;


                    if (index < i)
                    {
                        if (xPosition <= maxXDelta)
                        {
                            // Acceleration of a cubic segment is linear in t, so a straight line
                            // between the two ends is enough. The start value is computed for this
                            // segment at t = 0; the end goes through CalculateAcceleration's own
                            // segment search.
                            double startRange = (maxXDelta - xPosition <= 0) ? 0.01 : (maxXDelta - xPosition);
                            PointF p1 = new PointF(active_cam_points[index].X, (float)((-6.0 * active_cam_points[index].Y + 6.0 * active_cam_points[i].Y) / startRange - 4.0 * SlopeList[index] - 2.0 * SlopeList[i]));
                            PointF p2 = new PointF(active_cam_points[i].X, (float)CalculateAcceleration(maxXDelta));
                            PointF[] buffer = new PointF[2];
                            ClipLine(ref p1, ref p2,
                            new RectangleF((float)scale.X_Min, (float)scale.Y_Min, (float)(scale.X_Max - scale.X_Min), (float)(scale.Y_Max - scale.Y_Min)));
                            buffer[0] = p1; buffer[1] = p2;
                            position_point_buffer.Add(buffer);
                        }
                    }
                }
                index++;
            }

            return position_point_buffer;
        }

        /// <summary>
        /// This function creates points between the visible portions of the graph
        /// scale.
        /// </summary>
        /// <param name="scale">Scale of the current graph we are
        /// reading.</param>
        /// <param name="increment">How far we are from the last point
        /// of the current segment.</param>
        /// <returns>A list of points to append in the visible portion
        /// of graph area.</returns>
        public List<PointF[]> JerkCurveBuffer(GraphScale scale, double increment)
        {
            List<PointF[]> position_point_buffer = new List<PointF[]>();

            // Cam points that are being stored for collision in the visible area
            List<PointF> cam_points_in_buffer = new List<PointF>();

            List<PointF> active_cam_points = UsedPointList;

            // Determine which ones are visible in our viewing range
            int LE_bounds = 0;
            int UE_bounds = active_cam_points.Count - 1;

            if (active_cam_points.Count <= 1 || active_cam_points[active_cam_points.Count - 1].X < scale.X_Min || active_cam_points[0].X > scale.X_Max)
            {
                return position_point_buffer;
            }

            // Determine which ones are visible in our viewing range
            if (scale.X_Min > active_cam_points[LE_bounds].X)
            {
                while (scale.X_Min > active_cam_points[++LE_bounds].X) ;
                LE_bounds--;
            }
            if (scale.X_Max < active_cam_points[UE_bounds].X)
            {
                while (scale.X_Max < active_cam_points[--UE_bounds].X) ;
                UE_bounds++;
            }

            // Plot all the points in the points between lower and upper bounds
            // Since we are dealing with a segment of length 0 to 1, the f(t) function will
            // render a value that is always in that range as well, thus we use the points as a limiting fator
            // of course we can scale to the max width of the screen.
            int index = LE_bounds;

            for (int i = LE_bounds + 1; i <= UE_bounds; i++)
            {
                if (m_UsedCamTypes[index] == CamType.Linear)
                {
                    // Condition handles a line segment
                    PointF p1 = new PointF(active_cam_points[index].X, 0); PointF p2 = new PointF(active_cam_points[i].X, 0);
                    PointF[] buffer = new PointF[2];
                    ClipLine(ref p1, ref p2,
                    new RectangleF((float)scale.X_Min, (float)scale.Y_Min, (float)(scale.X_Max - scale.X_Min), (float)(scale.Y_Max - scale.Y_Min)));
                    buffer[0] = p1; buffer[1] = p2;
                    position_point_buffer.Add(buffer);
                }
                else
                {

                    double xPosition = active_cam_points[index].X, maxXDelta = active_cam_points[i].X;
                    // Jerk is constant on a cubic segment but differs between segments. Sampling
                    // exactly at the start X would select the segment to the left, because the
                    // search stops at the first segment whose end X is >= x. The 0.1 offset lands
                    // inside this segment.
                    double xPosJerkOffSet = xPosition + 0.1;
                    

                    if (index < i)
                    {
                        if (xPosition <= maxXDelta)
                        {
                            // The jerk is constant over a cubic segment; sample it just inside the segment.
                            PointF p1 = new PointF(active_cam_points[index].X, (float)CalculateJerk(xPosJerkOffSet));
                            // The same sample is used for both ends because jerk does not vary
                            // within the segment.
                            PointF p2 = new PointF(active_cam_points[i].X, (float)CalculateJerk(xPosJerkOffSet));
                            PointF[] buffer = new PointF[2];
                            ClipLine(ref p1, ref p2,
                            new RectangleF((float)scale.X_Min, (float)scale.Y_Min, (float)(scale.X_Max - scale.X_Min), (float)(scale.Y_Max - scale.Y_Min)));
                            buffer[0] = p1; buffer[1] = p2;
                            position_point_buffer.Add(buffer);
                        }
                    }
                }
                index++;
            }

            return position_point_buffer;
        }

        #region Line Clipping Methods
        /// <summary>
        /// Clips a two-dimensional line to the boundaries within the rectangle in question.
        /// </summary>
        /// <param name="Start">The start of the line</param>
        /// <param name="End">The end of the line</param>
        /// <param name="BoundingRect">The bounding rectangle, clip the two dimensional line to this boundary.
        /// Any specified points not in this range will not be within the range.</param>
        /// <returns>True if the line was clipped successfully and should be drawn, False if the line is invalid/entirely
        /// outside of the boundary and thus should be ignored.</returns>
		/// <remarks>Outcode based algorithm used to clip a two-dimensional line</remarks>
        protected bool ClipLine(ref PointF Start, ref PointF End, RectangleF BoundingRect)
        {
            // Make sure the y values are in match with the coordinate system on a computer screen
            // to be accurately clipped.
            if (BoundingRect.Top > BoundingRect.Bottom)
            {
                // RectangleF assumes Top <= Bottom. The callers build the rectangle with Y_Min as
                // Y, so a negative height from an inverted scale is flipped to keep Top as the
                // smaller value.
                BoundingRect.Y = BoundingRect.Bottom;
                BoundingRect.Height = -BoundingRect.Height;
            }

            
            // The same normalisation applies on X, so outcodes can compare against Left < Right.
            if (BoundingRect.Left > BoundingRect.Right)
            {
                BoundingRect.X = BoundingRect.Right;
                BoundingRect.Width = -BoundingRect.Width;
            }
            
            int outcode1, outcode2, outcode;

            //category equates to the exit code
            int category = -1;    

            //these values store the x and y value on the rectangle that will allow us to clip the line
            float x = 0, y = 0;    

            // Mark the positions of the points on a two dimensional plane
            outcode1 = outcodes(Start, BoundingRect);
            // This is the outcode line-clipping scheme. Each pass either accepts the line (both
            // codes zero), rejects it (both points share an outside side), or moves one outside
            // endpoint onto a rectangle edge and recomputes its code.
            outcode2 = outcodes(End, BoundingRect);

            // Clip the line to the bounding rectangle until we find a response
            do
            {
                // If both points are within the bounds of the rectangle
                if((outcode1 | outcode2) == 0)
                    // The line is acceptable
                    category = 1;

                // If the line is entirely outside of the bounding rectangle in the same quadrant
                else if((outcode1  & outcode2)!=0)
                    // The point is completely outside the rectangle
                    category = 0;

                else // attempt to clip the segment
                {
                    // Make sure the outcode points to the farthest out point
                    if(outcode1 != 0)
                        outcode = outcode1;
                    else
                        outcode = outcode2;

                    // Find the point of intersection with the rectangle on the x dimension
                    if((outcode & 8) != 0)      // point is up
                    {
                        y = BoundingRect.Top;
                        // Intersection with the horizontal edge. This branch runs only when that
                        // endpoint is above or below, so End.Y != Start.Y.
                        x = Start.X + (End.X - Start.X) * (y - Start.Y) / (End.Y - Start.Y);
                    }
                    else if((outcode & 4) != 0)        // point is down
                    {
                        y = BoundingRect.Bottom;
                        x = Start.X + (End.X - Start.X) * (y - Start.Y) / (End.Y - Start.Y);
                    }

                    // Find the point of interseciton with the rectangle on the y dimension
                    if((outcode & 2) != 0)      // point is to the right
                    {
                        // When a point is both outside vertically and horizontally, the horizontal
                        // edge result overwrites the vertical one in this pass. The loop then
                        // re-evaluates.
                        x = BoundingRect.Right;
                        y = Start.Y + (End.Y - Start.Y) * (x - Start.X) / (End.X - Start.X);
                    }
                    else if((outcode & 1) != 0)     // the point is to the left
                    {
                        x = BoundingRect.Left;
                        y = Start.Y + (End.Y - Start.Y) * (x - Start.X) / (End.X - Start.X);
                    }

                    // Now move the outside point to the clipped intersection point
                    if(outcode == outcode1) //modify the first coordinate
                    {
                        Start.X = x;
                        Start.Y = y;

                        outcode1 = outcodes(Start, BoundingRect);
                    }
                    else // modify the second coordinate
                    {
                        End.X = x;
                        End.Y = y;

                        outcode2 = outcodes(End, BoundingRect);
                    }
                }

            } while(category == -1);

            // The line was not accepted
            if(category != 1)
                return false;

            // The line was accepted and clipped properly
            return true;
        }

        /// <summary>
        /// Gets the position of the point in the four bitwise sections of a two-dimensional graph, 
        /// where bit 1 = left, bit 2 = right, bit 3 = down, bit 4 = up. This algorithm makes use of
        /// "trivial acceptances and rejections"; which makes it faster than calculating the
        /// intersection points of the line to the plane every time.
        /// </summary>
        /// <param name="point">The point to be mapped according to bitwise encoding.</param>
        /// <param name="BoundingRect">The bounding rectangle in a two-dimensional plane.</param>
        /// <returns>The outcodes of bit field encodings for the plane. Where:
        /// Bit 0 := Left
        /// Bit 1 := Right
        /// Bit 2 := Down
        /// Bit 3 := Up.
        /// </returns>
        protected int outcodes(PointF point, RectangleF BoundingRect)
        {
            // Vertical and horizontal bits are set independently, so a corner region carries two
            // bits, for example up-left = 8 | 1 = 9.
            int outcode = 0;

            // Check the bit field for proper allocation:
            // 0000 = Center
            // 1000 = Up
            // 0100 = Down
            // 0001 = Left
            // 0010 = Right

            if (point.Y < BoundingRect.Top)
                outcode |= 0x0008;
            // Check to see if point is below the rectangle bounds (Down)
            else if (point.Y > BoundingRect.Bottom)
                outcode |= 0x0004;

            // Check to see if point is to the left of the rectangle bounds
            if (point.X < BoundingRect.Left)
                outcode |= 0x1;
            // Check to see if point is to the right of the rectangle bounds
            else if (point.X > BoundingRect.Right)
                outcode |= 0x2;

            return outcode;
        }
        #endregion

		void EndSlopeTextBox_TextChanged(object sender, EventArgs e)
		{
			
		}
		
        private void dataGridView1_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {

        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

    }
}
