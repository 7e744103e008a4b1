/*
 * Shows a small table in a DataGridView, either bound to a list of lab results or vital signs, or
 * filled from lists of strings and tuples. The data constructors chain to the bool constructor,
 * which styles the grid and places the caption and the truncation label. They then bind the list
 * and pick visible columns by the list's element type. For hand-filled tables, name columns with a
 * SetColumnNames overload, size them with a SetColumnSizes overload, then pass rows to SetRows.
 * SetRows adds only as many rows as MaximumSize.Height allows. Column widths are summed into the
 * grid width, which is then copied to the control's Width.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.Controls;

namespace GalraNo.Controls
{
	public partial class HoverTableControl : UserControl
	{
		/// <summary>
		/// Chooses metric or imperial unit labels for the vitals headers in SetupColumns; only the
		/// first data constructor sets it, so every other path keeps false and shows imperial
		/// units.
		/// </summary>
		bool mIsMetric;
		public HoverTableControl(object x, bool IsMetric, int age = 0) : this(false)
		{
			mIsMetric = IsMetric;
			dgDataGrid.AutoSize = true;
			dgDataGrid.DataSource = x;
			// The two fixed text columns from InitializeComponent are hidden so that only the
			// columns generated from the bound element type show.
			dgcName.Visible = false;
			dgcData.Visible = false;
			dgDataGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
			switch (x.GetType().GenericTypeArguments[0].FullName.ToUpper())
			{
				case "GALRANO.EMR.LAB.COMMON.BUSINESSENTITY.RESULTS.REPORTEDRESULT":
					DisplayLabs();
					break;
				case "GALRANO.EMR.PATIENTINFOCONTROL.VITALSIGNSMODEL":
					// Vitals are centred; every other bound type keeps the left alignment set just
					// above.
					dgDataGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
					VitalsDisplay(age);
					break;
			}
			// Runs after column setup so the control takes the grid's width once hidden columns
			// and new widths are in place.
			this.Width = dgDataGrid.Width;
		}

		/// <summary>
		/// Same as the constructor above, but mIsMetric is never set here, so vitals headers read
		/// in inches, pounds and Fahrenheit.
		/// </summary>
		public HoverTableControl(object x, int age = 0) : this(false)
		{
			dgDataGrid.AutoSize = true;
			dgDataGrid.DataSource = x;
			dgcName.Visible = false;
			dgcData.Visible = false;
			dgDataGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
			switch (x.GetType().GenericTypeArguments[0].FullName.ToUpper())
			{
				case "GALRANO.EMR.LAB.COMMON.BUSINESSENTITY.RESULTS.REPORTEDRESULT":
					DisplayLabs();
					break;
				case "GALRANO.EMR.PATIENTINFOCONTROL.VITALSIGNSMODEL":
					dgDataGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
					VitalsDisplay(age);
					break;
			}
			this.Width = dgDataGrid.Width;
		}

		/// <summary>
		/// Starts true to match the grid. Only a false value is pushed to the grid, so setting true
		/// later updates this flag but leaves the grid headers hidden.
		/// </summary>
		bool _bColumnHeadersVisible = true;
		/// <summary>
		/// Set this flag to false to hide control header,for example replacing components for home page , consolidated medical history
		/// </summary>
		public bool ColumnHeadersVisible
		{
			get { return _bColumnHeadersVisible; }
			set
			{
				_bColumnHeadersVisible = value;
				if (!_bColumnHeadersVisible)
				{
					dgDataGrid.ColumnHeadersVisible = false;
				}
			}
		}

		/// <summary>
		/// Read only by HoverTableControl_Load, so it must be set before the control loads to have
		/// any effect there.
		/// </summary>
		bool _bfitDataContentToColumnWidth = false;
		public bool FitDataContentToColumnWidth
		{
			get { return _bfitDataContentToColumnWidth; }
			set { _bfitDataContentToColumnWidth = value; }
		}

		/// <summary>
		/// Shows or hides each bound vitals column by age band: 18 and over is adult, 2 to 17 is
		/// child, and under 2 (negative included) is infant. Columns 0 and 1 are left untouched.
		/// The three band tests don't overlap, so each later column is handled once. For example,
		/// at age 10 PAINSCORE stays visible at width 90, while at age 30 it is hidden.
		/// </summary>
		void VitalsDisplay(int age)
		{
			// We are overriding the hardcoded columns like date taken and description.
			int c = 0;
			for (c = 0; c < dgDataGrid.Columns.Count; c++)
			{
				// skip first two columns hardcoded to be date and description
				if (c > 1)
				{
					if (age >= 18) // adult
					{
						// Name tests are case-insensitive because the column name is upper-cased
						// before comparison.
						if (dgDataGrid.Columns[c].Name.ToUpper() == "HEIGHTPERCENT" ||
							dgDataGrid.Columns[c].Name.ToUpper() == "WEIGHTPERCENT" ||
							dgDataGrid.Columns[c].Name.ToUpper() == "HEADCIRCUMFERENCE" ||
							dgDataGrid.Columns[c].Name.ToUpper() == "HEADCIRCUMFERENCEPERCENT" ||
							dgDataGrid.Columns[c].Name.ToUpper() == "PAINSCORE" ||
							dgDataGrid.Columns[c].Name.ToUpper() == "DIASTOLIC" ||
							dgDataGrid.Columns[c].Name.ToUpper() == "SYSTOLIC" ||
							dgDataGrid.Columns[c].Name.ToUpper() == "METRIC")
						{
							dgDataGrid.Columns[c].Visible = false;
						}
						else
						{
							SetupColumns(c);
						}
					}
					if (age >= 2 && age < 18) // child
					{
						if (dgDataGrid.Columns[c].Name.ToUpper() == "HEADCIRCUMFERENCE" ||
							dgDataGrid.Columns[c].Name.ToUpper() == "HEADCIRCUMFERENCEPERCENT" ||
							dgDataGrid.Columns[c].Name.ToUpper() == "DIASTOLIC" ||
							dgDataGrid.Columns[c].Name.ToUpper() == "SYSTOLIC" ||
							dgDataGrid.Columns[c].Name.ToUpper() == "METRIC")
						{
							dgDataGrid.Columns[c].Visible = false;
						}
						else
						{
							SetupColumns(c);
						}
					}
					if (age < 2) // infant
					{
						if (dgDataGrid.Columns[c].Name.ToUpper() == "PAINSCORE" ||
							dgDataGrid.Columns[c].Name.ToUpper() == "DIASTOLIC" ||
							dgDataGrid.Columns[c].Name.ToUpper() == "SYSTOLIC" ||
							dgDataGrid.Columns[c].Name.ToUpper() == "METRIC" ||
							dgDataGrid.Columns[c].Name.ToUpper() == "BMI")
						{
							dgDataGrid.Columns[c].Visible = false;
						}
						else
						{
							SetupColumns(c);
						}
					}
				}
			}
		}

		/// <summary>
		/// Hides every bound lab column, then shows only Description, the collection time (renamed
		/// "Collection Date"), the observation time, Flag and Value. The grid then sizes columns to
		/// the cells on screen.
		/// </summary>
		void DisplayLabs()
		{
			for (int c = 0; c < dgDataGrid.Columns.Count; c++)
			{
				// make all columns not visible except what we want
				dgDataGrid.Columns[c].Visible = false;
				switch (dgDataGrid.Columns[c].Name.ToUpper())
				{
					case "DESCRIPTION":
						dgDataGrid.Columns[c].Visible = true;
						break;
					case "FORMATTEDCOLLECTIONTIME":
						dgDataGrid.Columns[c].Visible = true;
						dgDataGrid.Columns[c].HeaderText = "Collection Date";
						break;
					case "OBSDATETIME":
					case "FLAG":
					case "VALUE":
						dgDataGrid.Columns[c].Visible = true;
						break;
					default:
						dgDataGrid.Columns[c].Visible = false;
						break;
				}
			}
			dgDataGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells;
		}

		/// <summary>
		/// Makes column i visible and gives it a fixed width by name, 65 when the name isn't
		/// listed. For height, weight, head circumference and temperature it also sets a header
		/// whose unit follows mIsMetric.
		/// </summary>
		void SetupColumns(int i)
		{
			dgDataGrid.Columns[i].Visible = true;

			switch (dgDataGrid.Columns[i].Name.ToUpper())
			{
				case "PAINSCORE":
				case "BLOODPRESSURE":
					dgDataGrid.Columns[i].Width = 90;
					break;
				case "HEADCIRCUMFERENCEPERCENT":
					dgDataGrid.Columns[i].Width = 90;
					dgDataGrid.Columns[i].HeaderText = "Head Circ (%)";
					break;
				case "TEMPERATURE":
					dgDataGrid.Columns[i].Width = 100;
					dgDataGrid.Columns[i].HeaderText = mIsMetric ? "Temperature (C)" : "Temperature (F)";
					break;
				case "PULSERATE":
					dgDataGrid.Columns[i].Width = 50;
					break;
				case "DATETAKEN":
				case "RESPIRATIONRATE":
					dgDataGrid.Columns[i].Width = 70;
					break;
				case "BMI":
					dgDataGrid.Columns[i].Width = 75;
					break;
				case "HEIGHT":
					dgDataGrid.Columns[i].Width = 80;
					dgDataGrid.Columns[i].HeaderText = mIsMetric ? "Height (cm)" : "Height (in)";
					break;
				case "WEIGHT":
					dgDataGrid.Columns[i].Width = 80;
					dgDataGrid.Columns[i].HeaderText = mIsMetric ? "Weight (kg)" : "Weight (lb)";
					break;
				case "HEADCIRCUMFERENCE":
					dgDataGrid.Columns[i].Width = 90;
					dgDataGrid.Columns[i].HeaderText = mIsMetric ? "Head Circ (cm)" : "Head Circ (in)";
					break;
				default:
					dgDataGrid.Columns[i].Width = 65;
					break;
			}
		}

		/// <summary>
		/// Base setup that every other constructor chains to. It applies colours, borders, a bold
		/// header font and a 30-pixel row template, and hides the truncation label until SetupRows
		/// needs it.
		/// </summary>
		public HoverTableControl(bool showCaption = false)
		{
			InitializeComponent();
			this.BackColor = Color.White;
			this.Padding = new Padding(1);
			this.BorderStyle = BorderStyle.None;
			lblMoreInModule.Visible = false;
			dgDataGrid.BackgroundColor = Color.White;
			dgDataGrid.BorderStyle = BorderStyle.None;
			dgDataGrid.AlternatingRowsDefaultCellStyle.BackColor = ColorTranslator.FromHtml("#F9F9F9");
			dgDataGrid.DefaultCellStyle.BackColor = Color.White;
			dgDataGrid.ColumnHeadersDefaultCellStyle.BackColor = ColorTranslator.FromHtml("#F1F1F1");
			dgDataGrid.ColumnHeadersDefaultCellStyle.ForeColor = Color.Black;
			dgDataGrid.ColumnHeadersDefaultCellStyle.Font = new Font(dgDataGrid.Font, FontStyle.Bold);
			dgDataGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
			dgDataGrid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single;
			dgDataGrid.EnableHeadersVisualStyles = false;
			dgDataGrid.CellBorderStyle = DataGridViewCellBorderStyle.Single;
			dgDataGrid.GridColor = ColorTranslator.FromHtml("#E4E4E4");
			dgDataGrid.RowTemplate.Height = 30;
			dgDataGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;

			// InitializeComponent places the grid 21 pixels down, under the caption. Without a
			// caption the grid moves to the top and the label goes just below it.
			if (!showCaption)
			{
				captionLabel.Visible = false;
				dgDataGrid.Location = new Point(1, 1);
				lblMoreInModule.Location = new Point(1, 1 + dgDataGrid.Size.Height);
			}
			else
			{
				captionLabel.Visible = true;
			}
		}

		public void SetCaptionText(string caption)
		{
			captionLabel.Text = caption;
		}

		/// <summary>
		/// Keeps the current width. The height becomes the limit that SetupRows measures rows
		/// against, so call this before SetRows.
		/// </summary>
		public void SetMaxHeight(int height)
		{
			this.MaximumSize = new Size(this.Size.Width, height);
		}

		public void SetColumnNames(string column1Name, string column2Name)
		{
			dgcName.HeaderText = column1Name;
			dgcData.HeaderText = column2Name;
		}

		/// <summary>
		/// Removes every column, including dgcData and any extras, and puts back only dgcName.
		/// After this, only SetRows(List&lt;string&gt;) writes to cells that exist.
		/// </summary>
		public void SetColumnNames(string column1Name)
		{
			dgDataGrid.Columns.Clear();
			dgDataGrid.Columns.Add(dgcName);
			dgcName.HeaderText = column1Name;
		}

		public void SetCellFontStyle(int rowIndex, int colIndex, FontStyle fontStyle)
		{
			dgDataGrid.Rows[rowIndex].Cells[colIndex].Style.Font = new Font(dgDataGrid.Font, fontStyle);
		}

		/// <summary>
		/// Reuses the extra columns by name if they exist, so calling it again renames them instead
		/// of adding duplicates.
		/// </summary>
		public void SetColumnNames(string column1Name, string column2Name, string column3Name, string column4Name, string column5Name)
		{
			dgcName.HeaderText = column1Name;
			dgcData.HeaderText = column2Name;
			if (!dgDataGrid.Columns.Contains("dgcExtra"))
				dgDataGrid.Columns.Add("dgcExtra", column3Name);
			else
				dgDataGrid.Columns["dgcExtra"].HeaderText = column3Name;
			if (!dgDataGrid.Columns.Contains("dgc4"))
				dgDataGrid.Columns.Add("dgc4", column4Name);
			else
				dgDataGrid.Columns["dgc4"].HeaderText = column4Name;
			if (!dgDataGrid.Columns.Contains("dgc5"))
				dgDataGrid.Columns.Add("dgc5", column5Name);
			else
				dgDataGrid.Columns["dgc5"].HeaderText = column5Name;
		}

		/// <summary>
		/// A zero width hides that column. The grid and the control both take the sum of the two
		/// widths, for example 120 + 80 = 200.
		/// </summary>
		public void SetColumnSizes(int column1Width, int column2Width)
		{
			if (column1Width == 0)
			{
				dgcName.Visible = false;
			}
			if (column2Width == 0)
			{
				dgcData.Visible = false;
			}

			dgcName.Width = column1Width;
			dgcData.Width = column2Width;
			dgDataGrid.Width = column1Width + column2Width;

			this.Width = (column1Width + column2Width);
		}

		/// <summary>
		/// Unlike the other overloads, zero widths don't hide columns here. Indices 2 and 3 assume
		/// two extra columns were already added by a SetColumnNames overload.
		/// </summary>
		public void SetColumnSizes(int column1Width, int column2Width, int column3Width, int column4Width)
		{
			dgcName.Width = column1Width;
			dgcData.Width = column2Width;
			dgDataGrid.Columns[2].Width = column3Width;
			dgDataGrid.Columns[3].Width = column4Width;
			dgDataGrid.Width = (column1Width + column2Width + column3Width + column4Width);
			this.Width = dgDataGrid.Width;
		}

		/// <summary>
		/// Adds a new "dgcExtra" column on every call, unlike the four- and five-name overloads,
		/// which check for an existing one.
		/// </summary>
		public void SetColumnNames(string column1Name, string column2Name, string column3Name)
		{
			dgcName.HeaderText = column1Name;
			dgcData.HeaderText = column2Name;
			dgDataGrid.Columns.Add("dgcExtra", column3Name);
		}

		public void SetColumnNames(string column1Name, string column2Name, string column3Name, string column4Name)
		{
			dgcName.HeaderText = column1Name;
			dgcData.HeaderText = column2Name;
			if (!dgDataGrid.Columns.Contains("dgcExtra"))
				dgDataGrid.Columns.Add("dgcExtra", column3Name);
			else
				dgDataGrid.Columns["dgcExtra"].HeaderText = column3Name;
			if (!dgDataGrid.Columns.Contains("dgc4"))
				dgDataGrid.Columns.Add("dgc4", column4Name);
			else
				dgDataGrid.Columns["dgc4"].HeaderText = column4Name;
		}

		/// <summary>
		/// Builds on the two-width overload, then adds column 2's width to the grid width. For
		/// example, 100, 50 and 30 give 150 and then 180. Index 2 must already exist.
		/// </summary>
		public void SetColumnSizes(int column1Width, int column2Width, int column3Width)
		{
			SetColumnSizes(column1Width, column2Width);
			if (column3Width == 0)
			{
				dgDataGrid.Columns[2].Visible = false;
			}
			dgDataGrid.Columns[2].Width = column3Width;
			dgDataGrid.Width = dgDataGrid.Width + column3Width;
			this.Width = dgDataGrid.Width;
		}

		/// <summary>
		/// Adds five new columns on every call, so it is meant for a grid that still has only
		/// dgcName and dgcData.
		/// </summary>
		public void SetColumnNames(string column1Name, string column2Name, string column3Name, string column4Name, string column5Name, string column6Name, string column7Name)
		{
			dgcName.HeaderText = column1Name;
			dgcData.HeaderText = column2Name;
			dgDataGrid.Columns.Add("dgcExtra", column3Name);
			dgDataGrid.Columns.Add("dgc4", column4Name);
			dgDataGrid.Columns.Add("dgc5", column5Name);
			dgDataGrid.Columns.Add("dgc6", column6Name);
			dgDataGrid.Columns.Add("dgc7", column7Name);
		}

		/// <summary>
		/// Reuses the three-width overload for columns 0–2. It then hides any of columns 3–6 given
		/// zero width, sets their widths, and grows the grid by their sum.
		/// </summary>
		public void SetColumnSizes(int column1Width, int column2Width, int column3Width, int column4width, int column5width, int column6width, int column7width)
		{
			int c = 3;
			SetColumnSizes(column1Width, column2Width, column3Width);
			if (column4width == 0) { dgDataGrid.Columns[c].Visible = false; }
			c++;
			if (column5width == 0) { dgDataGrid.Columns[c].Visible = false; }
			c++;
			if (column6width == 0) { dgDataGrid.Columns[c].Visible = false; }
			c++;
			if (column7width == 0) { dgDataGrid.Columns[c].Visible = false; }
			c = 3;
			dgDataGrid.Columns[c].Width = column4width;
			c++;
			dgDataGrid.Columns[c].Width = column5width;
			c++;
			dgDataGrid.Columns[c].Width = column6width;
			c++;
			dgDataGrid.Columns[c].Width = column7width;
			dgDataGrid.Width = dgDataGrid.Width + column4width + column5width + column6width + column7width;
			this.Width = dgDataGrid.Width;
		}

		/// <summary>
		/// Same pattern as the seven-width overload, limited to columns 3 and 4.
		/// </summary>
		public void SetColumnSizes(int column1Width, int column2Width, int column3Width, int column4width, int column5width)
		{
			int c = 3;
			SetColumnSizes(column1Width, column2Width, column3Width);
			if (column4width == 0) { dgDataGrid.Columns[c].Visible = false; }
			c++;
			if (column5width == 0) { dgDataGrid.Columns[c].Visible = false; }
			c++;
			c = 3;
			dgDataGrid.Columns[c].Width = column4width;
			c++;
			dgDataGrid.Columns[c].Width = column5width;
			dgDataGrid.Width = dgDataGrid.Width + column4width + column5width;
			this.Width = dgDataGrid.Width;
		}

		public void SetColumnNames(string column1Name, string column2Name, string column3Name, string column4Name, string column5Name, string column6Name)
		{
			dgcName.HeaderText = column1Name;
			dgcData.HeaderText = column2Name;
			dgDataGrid.Columns.Add("dgcExtra", column3Name);
			dgDataGrid.Columns.Add("dgc4", column4Name);
			dgDataGrid.Columns.Add("dgc5", column5Name);
			dgDataGrid.Columns.Add("dgc6", column6Name);
		}

		/// <summary>
		/// Same pattern as the seven-width overload, limited to columns 3 to 5.
		/// </summary>
		public void SetColumnSizes(int column1Width, int column2Width, int column3Width, int column4width, int column5width, int column6width)
		{
			int c = 3;
			SetColumnSizes(column1Width, column2Width, column3Width);
			if (column4width == 0) { dgDataGrid.Columns[c].Visible = false; }
			c++;
			if (column5width == 0) { dgDataGrid.Columns[c].Visible = false; }
			c++;
			if (column6width == 0) { dgDataGrid.Columns[c].Visible = false; }
			c++;
			c = 3;
			dgDataGrid.Columns[c].Width = column4width;
			c++;
			dgDataGrid.Columns[c].Width = column5width;
			c++;
			dgDataGrid.Columns[c].Width = column6width;
			dgDataGrid.Width = dgDataGrid.Width + column4width + column5width + column6width;
			this.Width = dgDataGrid.Width;
		}

		/// <summary>
		/// Fills column 0 only. SetupRows may add fewer rows than items, and the loop stops at the
		/// last added row, so any extra items are dropped.
		/// </summary>
		public void SetRows(List<string> rowData)
		{
			SetupRows(rowData.Count);
			int i = 0;
			foreach (string s in rowData)
			{
				if (i >= dgDataGrid.Rows.Count) return;
				DataGridViewRow r = dgDataGrid.Rows[i++];
				r.Cells[0].Value = s;
			}
		}

		public void SetRows(List<Tuple<string, string>> rowData)
		{
			SetupRows(rowData.Count);
			int i = 0;
			foreach (Tuple<string, string> s in rowData)
			{
				if (i >= dgDataGrid.Rows.Count) return;
				DataGridViewRow r = dgDataGrid.Rows[i++];
				r.Cells[0].Value = s.Item1;
				r.Cells[1].Value = s.Item2;
			}
		}

		/// <summary>
		/// Fills two columns. The third item is never shown; it only styles the row, greying any
		/// row whose value isn't "EHR".
		/// </summary>
		public void SetRowsHiddenItem(List<Tuple<string, string, string>> rowData)
		{
			SetupRows(rowData.Count);
			int i = 0;
			foreach (Tuple<string, string, string> s in rowData)
			{
				if (i >= dgDataGrid.Rows.Count) return;
				DataGridViewRow r = dgDataGrid.Rows[i++];
				r.Cells[0].Value = s.Item1;
				r.Cells[1].Value = s.Item2;
				if (s.Item3 != "EHR")
				{
					DataGridViewCellStyle style = new DataGridViewCellStyle();
					style.ForeColor = Color.AntiqueWhite;
					style.BackColor = Color.DarkGray;
					r.DefaultCellStyle = style;
				}
			}
		}

		public void SetRows(List<Tuple<string, string, string>> rowData)
		{
			SetupRows(rowData.Count);
			int i = 0;
			foreach (Tuple<string, string, string> s in rowData)
			{
				if (i >= dgDataGrid.Rows.Count) return;
				DataGridViewRow r = dgDataGrid.Rows[i++];
				r.Cells[0].Value = s.Item1;
				r.Cells[1].Value = s.Item2;
				r.Cells[2].Value = s.Item3;
			}
		}

		public void SetRows(List<Tuple<string, string, string, string>> rowData)
		{
			SetupRows(rowData.Count);
			int i = 0;
			foreach (Tuple<string, string, string, string> s in rowData)
			{
				if (i >= dgDataGrid.Rows.Count) return;
				DataGridViewRow r = dgDataGrid.Rows[i++];
				r.Cells[0].Value = s.Item1;
				r.Cells[1].Value = s.Item2;
				r.Cells[2].Value = s.Item3;
				r.Cells[3].Value = s.Item4;
			}
		}

		/// <summary>
		/// The cell index t runs from 0 to 5, so the grid needs at least six columns in this order.
		/// </summary>
		public void SetRows(List<Tuple<string, string, string, string, string, string>> rowData)
		{
			SetupRows(rowData.Count);
			int i = 0;
			foreach (Tuple<string, string, string, string, string, string> s in rowData)
			{
				if (i >= dgDataGrid.Rows.Count) return;
				int t = 0;
				DataGridViewRow r = dgDataGrid.Rows[i++];
				r.Cells[t].Value = s.Item1;
				t++;
				r.Cells[t].Value = s.Item2;
				t++;
				r.Cells[t].Value = s.Item3;
				t++;
				r.Cells[t].Value = s.Item4;
				t++;
				r.Cells[t].Value = s.Item5;
				t++;
				r.Cells[t].Value = s.Item6;
			}
		}

		public void SetRows(List<Tuple<string, string, string, string, string, string, string>> rowData)
		{
			SetupRows(rowData.Count);
			int i = 0;
			foreach (Tuple<string, string, string, string, string, string, string> s in rowData)
			{
				if (i >= dgDataGrid.Rows.Count) return;
				int t = 0;
				DataGridViewRow r = dgDataGrid.Rows[i++];
				r.Cells[t].Value = s.Item1;
				t++;
				r.Cells[t].Value = s.Item2;
				t++;
				r.Cells[t].Value = s.Item3;
				t++;
				r.Cells[t].Value = s.Item4;
				t++;
				r.Cells[t].Value = s.Item5;
				t++;
				r.Cells[t].Value = s.Item6;
				t++;
				r.Cells[t].Value = s.Item7;
			}
		}

		/// <summary>
		/// A row turns red only when both the highlight argument and that row's fourth item are
		/// true.
		/// </summary>
		public void SetRows(List<Tuple<string, string, string, bool>> rowData, bool highlight)
		{
			SetupRows(rowData.Count);
			int i = 0;
			foreach (Tuple<string, string, string, bool> s in rowData)
			{
				if (i >= dgDataGrid.Rows.Count) return;
				DataGridViewRow r = dgDataGrid.Rows[i++];
				r.Cells[0].Value = s.Item1;
				r.Cells[1].Value = s.Item2;
				r.Cells[2].Value = s.Item3;
				if (highlight && s.Item4)
				{
					DataGridViewCellStyle style = new DataGridViewCellStyle();
					style.ForeColor = Color.Red;
					r.DefaultCellStyle = style;
				}
			}
		}

		/// <summary>
		/// Clears the rows and adds empty ones while they fit under MaximumSize.Height, keeping
		/// room for the truncation label. For example, with a 35-pixel header, a 100-pixel limit,
		/// an 18-pixel label and 30-pixel rows: the height starts at 37, the first row brings it to
		/// 67, and the second would reach 97, past 82. That stops the loop, grows the height to 85
		/// and puts the label at y 70. With a row count of zero, the height is just the border plus
		/// the header.
		/// </summary>
		void SetupRows(int rowCount)
		{
			lblMoreInModule.Visible = false;
			dgDataGrid.Rows.Clear();
			int height = 2;
			if (dgDataGrid.ColumnHeadersVisible)
			{
				height += dgDataGrid.ColumnHeadersHeight;
			}
			DataGridViewRow r = null;
			for (int i = 0; i < rowCount; i++)
			{
				try
				{
					r = new DataGridViewRow();
					// The check runs before the row is added, so a row that would overflow is
					// never shown, even when it is the last one.
					if ((height + r.Height) > (this.MaximumSize.Height - lblMoreInModule.Size.Height))
					{
						// we are near the maximum height.  Break out of this loop, and if we have more rows, show the truncated message
						height += lblMoreInModule.Size.Height;
						lblMoreInModule.Location = new Point(lblMoreInModule.Location.X, (height - lblMoreInModule.Size.Height) + 3);
						lblMoreInModule.Visible = true;
						lblMoreInModule.Size = new Size(dgDataGrid.Width, lblMoreInModule.Height);
						break;
					}
					height += r.Height;
					dgDataGrid.Rows.Add(r);
					// Clearing the reference after a successful Add stops the finally block from
					// disposing a row the grid now owns. Only the row rejected at the height limit
					// is disposed.
					r = null;
				}
				finally
				{
					r?.Dispose();
				}
			}
			// The control's height follows the grid's, so the control shrinks to the rows it kept
			// plus the label, if shown.
			dgDataGrid.Height = height;
			this.Height = height;
		}

		/// <summary>
		/// Uses break instead of return, so the width lines below still run when rows were
		/// truncated. The grid needs at least five columns.
		/// </summary>
		public void SetRows(List<Tuple<string, string, string, string, string>> rowData)
		{
			SetupRows(rowData.Count);
			int i = 0;
			foreach (Tuple<string, string, string, string, string> s in rowData)
			{
				if (i >= dgDataGrid.Rows.Count) break;
				int t = 0;
				DataGridViewRow r = dgDataGrid.Rows[i++];
				r.Cells[t].Value = s.Item1;
				t++;
				r.Cells[t].Value = s.Item2;
				t++;
				r.Cells[t].Value = s.Item3;
				t++;
				r.Cells[t].Value = s.Item4;
				t++;
				r.Cells[t].Value = s.Item5;
				t++;
			}
			this.Width = dgDataGrid.Columns[1].Width + dgDataGrid.Columns[2].Width + dgDataGrid.Columns[3].Width + dgDataGrid.Columns[4].Width + dgDataGrid.Columns[0].Width;
			// Replaces the column sum assigned just above, so the control ends up as wide as the
			// grid.
			this.Width = dgDataGrid.Width;
		}

		/// <summary>
		/// Wired to both the control's Load event and the grid's SelectionChanged event, so any
		/// selection is cleared as soon as it happens. With FitDataContentToColumnWidth set, it
		/// also refits the columns each time.
		/// </summary>
		void HoverTableControl_Load(object sender, EventArgs e)
		{
			dgDataGrid.ClearSelection();
			if (_bfitDataContentToColumnWidth)
			{
				FitColumnsWidthtoContent();
			}
		}

		/// <summary>
		/// Aligns the header and the cells together and turns off sorting for that column.
		/// </summary>
		public void SetColumnTextAlignment(int columnIndex, DataGridViewContentAlignment align)
		{
			dgDataGrid.Columns[columnIndex].HeaderCell.Style.Alignment = align;
			dgDataGrid.Columns[columnIndex].DefaultCellStyle.Alignment = align;
			dgDataGrid.Columns[columnIndex].SortMode = DataGridViewColumnSortMode.NotSortable;
		}

		public void SetColumnTextAlignment(string columnName, DataGridViewContentAlignment align)
		{
			dgDataGrid.Columns[columnName].HeaderCell.Style.Alignment = align;
			dgDataGrid.Columns[columnName].DefaultCellStyle.Alignment = align;
			dgDataGrid.Columns[columnName].SortMode = DataGridViewColumnSortMode.NotSortable;
		}

		public void SetCellForeColor(int rowIndex, int ColIndex, Color col)
		{
			dgDataGrid.Rows[rowIndex].Cells[ColIndex].Style.ForeColor = col;
		}

		/// <summary>
		/// Switches every column to size to all its cells, then sums the resulting widths.
		/// MaximumSize.Width is raised when the sum exceeds it, so the Width assignments below can
		/// take full effect.
		/// </summary>
		public void FitColumnsWidthtoContent()
		{
			int totalWidth = 0;
			for (int colIndex = 0; colIndex < dgDataGrid.Columns.Count; colIndex++)
			{
				dgDataGrid.Columns[colIndex].AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
				totalWidth += dgDataGrid.Columns[colIndex].Width;
			}
			if (this.MaximumSize.Width < totalWidth)
			{
				this.MaximumSize = new Size(totalWidth, this.MaximumSize.Height);
			}
			dgDataGrid.Width = totalWidth;
			this.Width = totalWidth;
		}

		/// <summary>
		/// Each flag picks AllCells when true or DisplayedCells when false, for columns 0 to 4 as
		/// far as they exist.
		/// </summary>
		public void SetColumnAutoSize(bool autoSizeCol1, bool autoSizeCol2, bool autoSizeCol3 = false, bool autoSizeCol4 = false, bool autoSizeCol5 = false)
		{
			if (dgDataGrid != null && dgDataGrid.Columns.Count > 0)
			{
				if (dgDataGrid.Columns.Count > 0)
				{
					dgDataGrid.Columns[0].AutoSizeMode = autoSizeCol1 ? DataGridViewAutoSizeColumnMode.AllCells : DataGridViewAutoSizeColumnMode.DisplayedCells;
					if (dgDataGrid.Columns.Count > 1)
					{
						dgDataGrid.Columns[1].AutoSizeMode = autoSizeCol2 ? DataGridViewAutoSizeColumnMode.AllCells : DataGridViewAutoSizeColumnMode.DisplayedCells;
						if (dgDataGrid.Columns.Count > 2)
						{
							dgDataGrid.Columns[2].AutoSizeMode = autoSizeCol3 ? DataGridViewAutoSizeColumnMode.AllCells : DataGridViewAutoSizeColumnMode.DisplayedCells;
							if (dgDataGrid.Columns.Count > 3)
							{
								dgDataGrid.Columns[3].AutoSizeMode = autoSizeCol4 ? DataGridViewAutoSizeColumnMode.AllCells : DataGridViewAutoSizeColumnMode.DisplayedCells;
								if (dgDataGrid.Columns.Count > 4)
								{
									dgDataGrid.Columns[4].AutoSizeMode = autoSizeCol5 ? DataGridViewAutoSizeColumnMode.AllCells : DataGridViewAutoSizeColumnMode.DisplayedCells;
								}
							}
						}
					}
				}
				// The last column is always set to Fill, replacing whatever mode its flag chose
				// above.
				dgDataGrid.Columns[dgDataGrid.Columns.Count - 1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
				SetHeaderAutoSize();
			}
		}

		/// <summary>
		/// Keys are 1-based positions among visible columns. j counts visible columns up to and
		/// including column i. A hidden column reuses the previous count, so it matches the same
		/// key as the visible column before it. For columns visible, hidden, visible, j runs 1, 1,
		/// 2.
		/// </summary>
		public void SetColumnAutoSize(SortedList<int, bool> colAutosize)
		{
			SetHeaderAutoSize();
			int j = 0;
			for (int i = 0; i < dgDataGrid.ColumnCount; i++)
			{
				if (dgDataGrid.Columns[i].Visible)
				{
					j++;
				}

				if (colAutosize.ContainsKey(j))
				{
					dgDataGrid.Columns[i].AutoSizeMode = colAutosize[j] ? DataGridViewAutoSizeColumnMode.AllCells : DataGridViewAutoSizeColumnMode.DisplayedCells;
				}
			}
		}

		/// <summary>
		/// Only grows the control, to the grid height plus 5 pixels; it never shrinks it.
		/// </summary>
		public void AdjustHeight()
		{
			if (this.Height < (dgDataGrid.Height + 5))
			{
				this.Height = dgDataGrid.Height + 5;
			}
		}

		/// <summary>
		/// Seeds a 29-pixel header with no wrapping before switching headers to auto-size.
		/// </summary>
		private void SetHeaderAutoSize()
		{
			dgDataGrid.ColumnHeadersHeight = 29; ;
			dgDataGrid.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False;
			dgDataGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
		}

		/// <summary>
		/// InitializeComponent leaves the grid disabled, read-only and without scroll bars. This
		/// turns on both scroll bars, turns off automatic sizing, enables the grid and fixes it at
		/// the given size.
		/// </summary>
		public void SetScrollBars(int Width, int Height)
		{
			dgDataGrid.ScrollBars = ScrollBars.Both;
			dgDataGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
			dgDataGrid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None;
			dgDataGrid.Enabled = true;
			dgDataGrid.ReadOnly = false;
			dgDataGrid.Enabled = true;
			dgDataGrid.Width = Width;
			dgDataGrid.Height = Height;
			this.Enabled = true;
		}

		/// <summary>
		/// This method sets the Cell Font style for the entire columns
		/// </summary>
		/// <param name="colIndex"></param>
		/// <param name="fontStyle"></param>
		public void SetCellFontStyleByRowColIndex(int colIndex, FontStyle fontStyle)
		{
			// Checks only that some column exists; colIndex must still be in range.
			if (dgDataGrid?.Columns?.Count > 0)
			{
				// The font is created and stored on the column's default style, where Dispose
				// finds and releases it.
				dgDataGrid.Columns[colIndex].DefaultCellStyle.Font = new Font(dgDataGrid.Font, fontStyle);
			}
		}

		/// <summary>
		/// The designer sets a ton of new fonts on columns. Call dispose on them to clean up memory for the view.
		/// </summary>
		/// <param name="disposing"></param>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{ 
				if (components != null)
				{
					// Releases each column's default cell font before the container is disposed.
					// This only runs when components is not null.
					foreach(DataGridViewColumn col in dgDataGrid.Columns)
					{
						col.DefaultCellStyle?.Font?.Dispose();
					}  
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
	}
}
