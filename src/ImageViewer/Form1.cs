/*
 * A borderless WinForms slideshow: choosing a folder loads its .jpg paths and starts three timers.
 * One timer shows the next image, another multiplies the shared zoom factor and redraws, and the
 * third inverts the zoom step so zooming alternates between in and out.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.IO;

namespace ImageViewer
{
	public partial class Form1 : System.Windows.Forms.Form
	{
		
		public Form1()
		{
			//
			// Required for Windows Form Designer support
			//
			selectedFileIndex = 0;
			zoomFactor = 1.0f;
			zoomDelta = 1.002f;
			InitializeComponent();

			this.FormBorderStyle = FormBorderStyle.None;
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		[STAThread]
		static void Main() 
		{
			Application.Run(new Form1());
		}

		private void menuItem1_Click(object sender, System.EventArgs e)
		{
			if (folderBrowserDialog1.ShowDialog() != DialogResult.OK)
			{
				return;
			}
			timer1.Enabled = true;
			timer2.Enabled = true;
			timer3.Enabled = true;
			// Only the top folder is searched, and an empty result makes SetImage do nothing.
			selectedFiles = Directory.GetFiles(folderBrowserDialog1.SelectedPath, "*.jpg");
			selectedPath  = folderBrowserDialog1.SelectedPath;
			selectedFileIndex = 0;
			menuItem1.Visible = false;
			SetImage();

		}

		private void SetImage()
		{
			if(selectedFileIndex < selectedFiles.Length)
			{
				Image previousImage = pictureBox1.Image;
				pictureBox1.Image = Image.FromFile(selectedFiles[selectedFileIndex]);
				// The old image is released only after the new one is assigned, so the picture box
				// never holds a disposed image.
				if (previousImage != null) previousImage.Dispose();
				selectedFileIndex++;
				zoomFactor = 1.0f;
			}
		}

		private void timer1_Tick(object sender, System.EventArgs e)
		{
			SetImage();
		}

		private void drawImage()
		{
			if (pictureBox1.Image == null)
			{
				return;
			}
			using (Graphics g = pictureBox1.CreateGraphics())
			{
				// The source region shrinks as zoom grows, e.g. a 1000-pixel-wide image at zoom 2
				// stretches its left 500 pixels across the box.
				g.DrawImage(pictureBox1.Image, new Rectangle(0, 0, pictureBox1.Width - 1, pictureBox1.Height - 1), 0, 0, pictureBox1.Image.Width / zoomFactor, pictureBox1.Image.Height / zoomFactor, GraphicsUnit.Pixel);
			}
		}

		private void timer2_Tick(object sender, System.EventArgs e)
		{
			zoomFactor *= zoomDelta;
			drawImage();
		}

		private void timer3_Tick(object sender, System.EventArgs e)
		{
			// 1.002 becomes about 0.998, turning zoom-in into zoom-out.
			zoomDelta = 1.0f / zoomDelta;
		}
	}
}
