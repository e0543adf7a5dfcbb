/*
 * Hosts a PrintPreviewControl with a toolbar for printing, zoom, page layout and choosing the
 * first page shown. The Document setter hands the document to the preview and keeps a second
 * reference for printing. On Mono that reference is a clone whose private event fields are copied
 * by reflection, and it is cloned again after each print. Page counting reaches private members of
 * PrintPreviewControl by reflection, using different member names on Mono and on the .NET
 * Framework, and sets the first-page spinner's upper bound when the form is shown.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Reflection;
using System.Windows.Forms;

namespace oblavia
{
	public class frmPrintPreview : Form
	{
		private const int TEST_DPI  = 300;
		/// <summary>
		/// The document the Print button prints: on Mono a separate clone of the one in the
		/// preview, on other runtimes the same object.
		/// </summary>
		private PrintDocument m_PrintDocument;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		protected System.Windows.Forms.ToolStrip tsTools;
		private System.Windows.Forms.ToolStripButton tsbtnPrint;
		private System.Windows.Forms.ToolStripButton tsbtnPagesFour;
		private System.Windows.Forms.ToolStripButton tsbtnPagesOne;
		private System.Windows.Forms.ToolStripButton tsbtnPagesThree;
		private System.Windows.Forms.ToolStripButton tsbtnPagesSix;
		private System.Windows.Forms.ToolStripLabel tslPage;
		private System.Windows.Forms.ToolStripSplitButton tssbtnZoom;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
		protected System.Windows.Forms.NumericUpDown nudFirstPage;
		protected System.Windows.Forms.PrintPreviewControl ppcPreview;
		private System.Windows.Forms.ToolStripButton tsbtnClose;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoomAuto;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom500;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom200;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom150;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom100;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom75;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom50;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom25;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom10;
		private System.Windows.Forms.ToolStripButton tsbtnPagesTwo;
		private System.Windows.Forms.TableLayoutPanel tlpToolstrip;
		public PrintDocument Document
		{
			get { return ppcPreview.Document; }
			set
			{
				// On Mono printing uses its own copy, so the preview and the print job do not
				// share one PrintDocument instance.
				if ( MonoSupport.IsRunningOnMono )
					m_PrintDocument = ( PrintDocument )ClonePrintDocument( value );
				else
					m_PrintDocument = value;
				ppcPreview.Document = value;
			}
		}
		public PrintPreviewControl PrintPreviewControl
		{
			get { return ppcPreview; }
		}
		/// <summary>
		/// Each read calls NumberOfPages, which makes the preview control paginate again by
		/// reflection; the result is -1 when the expected private field is not found.
		/// </summary>
		public int PageCount
		{
			get { return NumberOfPages(); }
		}
		public frmPrintPreview()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}
		/// <summary>
		/// Copies printer settings, default page settings, name and OriginAtMargins into a new
		/// PrintDocument. On Mono it also copies the event handlers, so the clone runs the same
		/// BeginPrint, PrintPage and EndPrint code; without them the clone would have nothing to
		/// draw its pages.
		/// </summary>
		protected object ClonePrintDocument( PrintDocument printDocument  )
		{
			PrintDocument clone = new PrintDocument();
			clone.PrinterSettings = ( PrinterSettings )printDocument.PrinterSettings.Clone();
			clone.DefaultPageSettings = ( PageSettings )printDocument.DefaultPageSettings.Clone();
			clone.DocumentName = printDocument.DocumentName;
			clone.OriginAtMargins = printDocument.OriginAtMargins;
			if ( MonoSupport.IsRunningOnMono )
			{
				CloneEvent( "BeginPrint", clone, printDocument );
				CloneEvent( "PrintPage", clone, printDocument );
				CloneEvent( "EndPrint", clone, printDocument );
			}
			return clone;
		}
		/// <summary>
		/// Reads the private field behind the named event on PrintDocument and assigns that same
		/// delegate to the clone, so both documents invoke one handler list; it relies on the field
		/// having the event's name.
		/// </summary>
		protected void CloneEvent( string eventName, object clone, object source )
		{
			FieldInfo fieldInfo =
				typeof( PrintDocument ).GetField( eventName, BindingFlags.NonPublic | BindingFlags.Instance );
			object value = fieldInfo.GetValue( source );
			fieldInfo.SetValue( clone, value );
		}
		/// <summary>
		/// Forces the preview control to paginate and returns the length of its private page-info
		/// array, or -1 when that field cannot be found.
		/// </summary>
		protected int NumberOfPages()
		{
			if ( MonoSupport.IsRunningOnMono )
			{
				// Mono (1.1.9) uses a new model for the PrintPreviewControl class. 
				// The relevant methods are not public, thus must invoke them via reflection.
				var methodInfo = typeof( PrintPreviewControl )
					.GetMethod( "GeneratePreview",
					BindingFlags.Instance | BindingFlags.NonPublic );
				// Generating the preview first fills page_infos, so the length read below matches
				// the current document.
				methodInfo.Invoke( ppcPreview, null );
				FieldInfo page_infos = typeof( PrintPreviewControl )
					.GetField( "page_infos",
					BindingFlags.Instance | BindingFlags.NonPublic );
				if ( page_infos != null )
					return ( ( PreviewPageInfo[] )page_infos.GetValue( ppcPreview ) ).Length;
				else
					return -1;
			}
			// On the .NET Framework the control keeps its pages in a field named pageInfo, which
			// CalculatePageInfo fills before it is read.
			MethodInfo mi = typeof( PrintPreviewControl ).GetMethod
				( "CalculatePageInfo", BindingFlags.NonPublic | BindingFlags.Instance );
			// calculates number of pages being printed       
			mi.Invoke( this.ppcPreview, null );
			FieldInfo fieldInfo = typeof( PrintPreviewControl ).GetField( "pageInfo",
				BindingFlags.NonPublic | BindingFlags.Instance );
			if ( fieldInfo != null )
				return ( ( PreviewPageInfo[] )fieldInfo.GetValue( ppcPreview ) ).Length;
			return -1;
		}
		private void tsbtnPrint_Click( object sender, System.EventArgs e )
		{
			// The clone is taken before printing because the printed document is disposed
			// afterwards; the clone then becomes the document for the next Print click.
			if ( MonoSupport.IsRunningOnMono )
			{
				PrintDocument newPrintDocument = ( PrintDocument )ClonePrintDocument( m_PrintDocument );
				m_PrintDocument.Print();
				m_PrintDocument.Dispose();
				m_PrintDocument = newPrintDocument;
			}
			else
				m_PrintDocument.Print();

		}

		private void tsbtnClose_Click( object sender, System.EventArgs e )
		{
			Close();
		}

		/// <summary>
		/// Turns on AutoZoom and leaves the Auto item as the only checked entry; the Auto menu item
		/// is wired to this same handler.
		/// </summary>
		private void tssbtnZoom_ButtonClick( object sender, System.EventArgs e )
		{
			ppcPreview.AutoZoom = true;
			tsmiZoomAuto.Checked = true;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom500_Click( object sender, System.EventArgs e )
		{
			// Zoom is a scale factor, so 5 shows the page at 500%. Each zoom handler checks only
			// its own item, so exactly one entry stays checked.
			ppcPreview.Zoom = 5;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = true;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom200_Click( object sender, System.EventArgs e )
		{
			ppcPreview.Zoom = 2;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = true;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom150_Click( object sender, System.EventArgs e )
		{
			ppcPreview.Zoom = 1.5;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = true;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom100_Click( object sender, System.EventArgs e )
		{
			ppcPreview.Zoom = 1;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = true;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom75_Click( object sender, System.EventArgs e )
		{
			ppcPreview.Zoom = 0.75;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = true;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom50_Click( object sender, System.EventArgs e )
		{
			ppcPreview.Zoom = 0.5;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = true;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom25_Click( object sender, System.EventArgs e )
		{
			ppcPreview.Zoom = 0.25;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = true;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom10_Click( object sender, System.EventArgs e )
		{
			ppcPreview.Zoom = 0.1;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = true;
		}

		private void nudFirstPage_ValueChanged( object sender, System.EventArgs e )
		{
			// The spinner counts from 1 and StartPage from 0: a value of 3 makes the third page
			// come first, with StartPage 2. The guard keeps StartPage from going negative.
			if ( nudFirstPage.Value > 0 )
				ppcPreview.StartPage = ( int )nudFirstPage.Value - 1;
		}

		private void tsbtnPagesOne_Click( object sender, System.EventArgs e )
		{
			// Columns times Rows is the number of pages shown at once; the four-page button uses 2
			// x 2 and the six-page button 3 x 2.
			ppcPreview.Columns = 1;
			ppcPreview.Rows = 1;
		}

		private void tsbtnPagesTwo_Click( object sender, System.EventArgs e )
		{
			ppcPreview.Columns = 2;
			ppcPreview.Rows = 1;
		}

		private void tsbtnPagesThree_Click( object sender, System.EventArgs e )
		{
			ppcPreview.Columns = 3;
			ppcPreview.Rows = 1;
		}

		private void tsbtnPagesFour_Click( object sender, System.EventArgs e )
		{
			ppcPreview.Columns = 2;
			ppcPreview.Rows = 2;
		}

		private void tsbtnPagesSix_Click( object sender, System.EventArgs e )
		{
			ppcPreview.Columns = 3;
			ppcPreview.Rows = 2;
		}

		private void frmPrintPreview_Shown( object sender, System.EventArgs e )
		{
			// Runs once the form is on screen, after the caller has set Document, so the spinner's
			// upper bound follows the paginated page count.
			nudFirstPage.Maximum = NumberOfPages();
		}
		/// <summary>
		/// When called from Dispose(), releases the designer container's components, then lets the
		/// base form release the rest.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if ( disposing )
			{
				if ( components != null )
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPrintPreview));
			this.tsTools = new System.Windows.Forms.ToolStrip();
			this.tsbtnPrint = new System.Windows.Forms.ToolStripButton();
			this.tssbtnZoom = new System.Windows.Forms.ToolStripSplitButton();
			this.tsmiZoomAuto = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom500 = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom200 = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom150 = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom100 = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom75 = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom50 = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom25 = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom10 = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
			this.tsbtnPagesOne = new System.Windows.Forms.ToolStripButton();
			this.tsbtnPagesTwo = new System.Windows.Forms.ToolStripButton();
			this.tsbtnPagesThree = new System.Windows.Forms.ToolStripButton();
			this.tsbtnPagesFour = new System.Windows.Forms.ToolStripButton();
			this.tsbtnPagesSix = new System.Windows.Forms.ToolStripButton();
			this.tslPage = new System.Windows.Forms.ToolStripLabel();
			this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
			this.tsbtnClose = new System.Windows.Forms.ToolStripButton();
			this.nudFirstPage = new System.Windows.Forms.NumericUpDown();
			this.ppcPreview = new System.Windows.Forms.PrintPreviewControl();
			this.tlpToolstrip = new System.Windows.Forms.TableLayoutPanel();
			this.tsTools.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.nudFirstPage)).BeginInit();
			this.tlpToolstrip.SuspendLayout();
			this.SuspendLayout();
			// 
			// tsTools
			// 
			this.tsTools.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
			this.tsTools.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsbtnPrint,
            this.tssbtnZoom,
            this.toolStripSeparator1,
            this.tsbtnPagesOne,
            this.tsbtnPagesTwo,
            this.tsbtnPagesThree,
            this.tsbtnPagesFour,
            this.tsbtnPagesSix,
            this.tslPage,
            this.toolStripSeparator2,
            this.tsbtnClose});
			resources.ApplyResources(this.tsTools, "tsTools");
			this.tsTools.Name = "tsTools";
			// 
			// tsbtnPrint
			// 
			this.tsbtnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbtnPrint.Image = global::oblavia.Properties.Resources.PrintHS;
			resources.ApplyResources(this.tsbtnPrint, "tsbtnPrint");
			this.tsbtnPrint.Name = "tsbtnPrint";
			this.tsbtnPrint.Click += new System.EventHandler(this.tsbtnPrint_Click);
			// 
			// tssbtnZoom
			// 
			this.tssbtnZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tssbtnZoom.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiZoomAuto,
            this.tsmiZoom500,
            this.tsmiZoom200,
            this.tsmiZoom150,
            this.tsmiZoom100,
            this.tsmiZoom75,
            this.tsmiZoom50,
            this.tsmiZoom25,
            this.tsmiZoom10});
			this.tssbtnZoom.Image = global::oblavia.Properties.Resources.search;
			resources.ApplyResources(this.tssbtnZoom, "tssbtnZoom");
			this.tssbtnZoom.Name = "tssbtnZoom";
			this.tssbtnZoom.ButtonClick += new System.EventHandler(this.tssbtnZoom_ButtonClick);
			// 
			// tsmiZoomAuto
			// 
			this.tsmiZoomAuto.Checked = true;
			this.tsmiZoomAuto.CheckState = System.Windows.Forms.CheckState.Checked;
			this.tsmiZoomAuto.Name = "tsmiZoomAuto";
			resources.ApplyResources(this.tsmiZoomAuto, "tsmiZoomAuto");
			this.tsmiZoomAuto.Click += new System.EventHandler(this.tssbtnZoom_ButtonClick);
			// 
			// tsmiZoom500
			// 
			this.tsmiZoom500.Name = "tsmiZoom500";
			resources.ApplyResources(this.tsmiZoom500, "tsmiZoom500");
			this.tsmiZoom500.Click += new System.EventHandler(this.tsmiZoom500_Click);
			// 
			// tsmiZoom200
			// 
			this.tsmiZoom200.Name = "tsmiZoom200";
			resources.ApplyResources(this.tsmiZoom200, "tsmiZoom200");
			this.tsmiZoom200.Click += new System.EventHandler(this.tsmiZoom200_Click);
			// 
			// tsmiZoom150
			// 
			this.tsmiZoom150.Name = "tsmiZoom150";
			resources.ApplyResources(this.tsmiZoom150, "tsmiZoom150");
			this.tsmiZoom150.Click += new System.EventHandler(this.tsmiZoom150_Click);
			// 
			// tsmiZoom100
			// 
			this.tsmiZoom100.Name = "tsmiZoom100";
			resources.ApplyResources(this.tsmiZoom100, "tsmiZoom100");
			this.tsmiZoom100.Click += new System.EventHandler(this.tsmiZoom100_Click);
			// 
			// tsmiZoom75
			// 
			this.tsmiZoom75.Name = "tsmiZoom75";
			resources.ApplyResources(this.tsmiZoom75, "tsmiZoom75");
			this.tsmiZoom75.Click += new System.EventHandler(this.tsmiZoom75_Click);
			// 
			// tsmiZoom50
			// 
			this.tsmiZoom50.Name = "tsmiZoom50";
			resources.ApplyResources(this.tsmiZoom50, "tsmiZoom50");
			this.tsmiZoom50.Click += new System.EventHandler(this.tsmiZoom50_Click);
			// 
			// tsmiZoom25
			// 
			this.tsmiZoom25.Name = "tsmiZoom25";
			resources.ApplyResources(this.tsmiZoom25, "tsmiZoom25");
			this.tsmiZoom25.Click += new System.EventHandler(this.tsmiZoom25_Click);
			// 
			// tsmiZoom10
			// 
			this.tsmiZoom10.Name = "tsmiZoom10";
			resources.ApplyResources(this.tsmiZoom10, "tsmiZoom10");
			this.tsmiZoom10.Click += new System.EventHandler(this.tsmiZoom10_Click);
			// 
			// toolStripSeparator1
			// 
			this.toolStripSeparator1.Name = "toolStripSeparator1";
			resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
			// 
			// tsbtnPagesOne
			// 
			this.tsbtnPagesOne.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbtnPagesOne.Image = global::oblavia.Properties.Resources.PreviewPageOne;
			resources.ApplyResources(this.tsbtnPagesOne, "tsbtnPagesOne");
			this.tsbtnPagesOne.Name = "tsbtnPagesOne";
			this.tsbtnPagesOne.Click += new System.EventHandler(this.tsbtnPagesOne_Click);
			// 
			// tsbtnPagesTwo
			// 
			this.tsbtnPagesTwo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbtnPagesTwo.Image = global::oblavia.Properties.Resources.PreviewPageTwo;
			resources.ApplyResources(this.tsbtnPagesTwo, "tsbtnPagesTwo");
			this.tsbtnPagesTwo.Name = "tsbtnPagesTwo";
			this.tsbtnPagesTwo.Click += new System.EventHandler(this.tsbtnPagesTwo_Click);
			// 
			// tsbtnPagesThree
			// 
			this.tsbtnPagesThree.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbtnPagesThree.Image = global::oblavia.Properties.Resources.PreviewPageThree;
			resources.ApplyResources(this.tsbtnPagesThree, "tsbtnPagesThree");
			this.tsbtnPagesThree.Name = "tsbtnPagesThree";
			this.tsbtnPagesThree.Click += new System.EventHandler(this.tsbtnPagesThree_Click);
			// 
			// tsbtnPagesFour
			// 
			this.tsbtnPagesFour.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbtnPagesFour.Image = global::oblavia.Properties.Resources.PreviewPageFour;
			resources.ApplyResources(this.tsbtnPagesFour, "tsbtnPagesFour");
			this.tsbtnPagesFour.Name = "tsbtnPagesFour";
			this.tsbtnPagesFour.Click += new System.EventHandler(this.tsbtnPagesFour_Click);
			// 
			// tsbtnPagesSix
			// 
			this.tsbtnPagesSix.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbtnPagesSix.Image = global::oblavia.Properties.Resources.PreviewPageSix;
			resources.ApplyResources(this.tsbtnPagesSix, "tsbtnPagesSix");
			this.tsbtnPagesSix.Name = "tsbtnPagesSix";
			this.tsbtnPagesSix.Click += new System.EventHandler(this.tsbtnPagesSix_Click);
			// 
			// tslPage
			// 
			this.tslPage.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
			this.tslPage.Name = "tslPage";
			resources.ApplyResources(this.tslPage, "tslPage");
			// 
			// toolStripSeparator2
			// 
			this.toolStripSeparator2.Name = "toolStripSeparator2";
			resources.ApplyResources(this.toolStripSeparator2, "toolStripSeparator2");
			// 
			// tsbtnClose
			// 
			this.tsbtnClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
			resources.ApplyResources(this.tsbtnClose, "tsbtnClose");
			this.tsbtnClose.Name = "tsbtnClose";
			this.tsbtnClose.Click += new System.EventHandler(this.tsbtnClose_Click);
			// 
			// nudFirstPage
			// 
			resources.ApplyResources(this.nudFirstPage, "nudFirstPage");
			this.nudFirstPage.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
			this.nudFirstPage.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.nudFirstPage.Name = "nudFirstPage";
			this.nudFirstPage.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.nudFirstPage.ValueChanged += new System.EventHandler(this.nudFirstPage_ValueChanged);
			// 
			// ppcPreview
			// 
			resources.ApplyResources(this.ppcPreview, "ppcPreview");
			this.ppcPreview.Name = "ppcPreview";
			// 
			// tlpToolstrip
			// 
			resources.ApplyResources(this.tlpToolstrip, "tlpToolstrip");
			this.tlpToolstrip.Controls.Add(this.tsTools, 0, 0);
			this.tlpToolstrip.Controls.Add(this.nudFirstPage, 1, 0);
			this.tlpToolstrip.Name = "tlpToolstrip";
			// 
			// frmPrintPreview
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.ppcPreview);
			this.Controls.Add(this.tlpToolstrip);
			this.Name = "frmPrintPreview";
			this.Shown += new System.EventHandler(this.frmPrintPreview_Shown);
			this.tsTools.ResumeLayout(false);
			this.tsTools.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.nudFirstPage)).EndInit();
			this.tlpToolstrip.ResumeLayout(false);
			this.tlpToolstrip.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion
	}
}
