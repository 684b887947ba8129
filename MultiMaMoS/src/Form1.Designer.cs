using System;
using System.Drawing;
using System.Windows.Forms;

namespace MultiMaMoS
{
	public partial class Form1 : Form
	{
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form1));
			this.SaveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
			this.tv = new System.Windows.Forms.TreeView();
			this.MyImages = new System.Windows.Forms.ImageList(this.components);
			this.btnStartStop = new System.Windows.Forms.Button();
			this.tmrOdczyty = new System.Windows.Forms.Timer(this.components);
			this.Button4 = new System.Windows.Forms.Button();
			this.Button3 = new System.Windows.Forms.Button();
			this.Label1 = new System.Windows.Forms.Label();
			this.GroupBox1 = new System.Windows.Forms.GroupBox();
			this.Button13 = new System.Windows.Forms.Button();
			this.GroupBox6 = new System.Windows.Forms.GroupBox();
			this.Label6 = new System.Windows.Forms.Label();
			this.Label5 = new System.Windows.Forms.Label();
			this.Button12 = new System.Windows.Forms.Button();
			this.cmbListNIC = new System.Windows.Forms.ComboBox();
			this.Button1 = new System.Windows.Forms.Button();
			this.Panel9 = new System.Windows.Forms.Panel();
			this.Panel10 = new System.Windows.Forms.Panel();
			this.Button5 = new System.Windows.Forms.Button();
			this.Button2 = new System.Windows.Forms.Button();
			this.RadioButton5 = new System.Windows.Forms.RadioButton();
			this.Panel7 = new System.Windows.Forms.Panel();
			this.Panel8 = new System.Windows.Forms.Panel();
			this.Panel5 = new System.Windows.Forms.Panel();
			this.Panel6 = new System.Windows.Forms.Panel();
			this.Panel1 = new System.Windows.Forms.Panel();
			this.Panel2 = new System.Windows.Forms.Panel();
			this.Panel3 = new System.Windows.Forms.Panel();
			this.Panel4 = new System.Windows.Forms.Panel();
			this.RadioButton4 = new System.Windows.Forms.RadioButton();
			this.RadioButton3 = new System.Windows.Forms.RadioButton();
			this.RadioButton2 = new System.Windows.Forms.RadioButton();
			this.RadioButton1 = new System.Windows.Forms.RadioButton();
			this.tmrRefresh = new System.Windows.Forms.Timer(this.components);
			this.Button7 = new System.Windows.Forms.Button();
			this.OpenFileDialog1 = new System.Windows.Forms.OpenFileDialog();
			this.Button8 = new System.Windows.Forms.Button();
			this.FolderBrowserDialog1 = new System.Windows.Forms.FolderBrowserDialog();
			this.GroupBox3 = new System.Windows.Forms.GroupBox();
			this.Label4 = new System.Windows.Forms.Label();
			this.LblFileSize = new System.Windows.Forms.Label();
			this.Button11 = new System.Windows.Forms.Button();
			this.LblLastExportFolder = new System.Windows.Forms.Label();
			this.Label3 = new System.Windows.Forms.Label();
			this.Button9 = new System.Windows.Forms.Button();
			this.GroupBox4 = new System.Windows.Forms.GroupBox();
			this.Button10 = new System.Windows.Forms.Button();
			this.ComboBox2 = new System.Windows.Forms.ComboBox();
			this.GroupBox5 = new System.Windows.Forms.GroupBox();
			this.Button6 = new System.Windows.Forms.Button();
			this.ComboBox1 = new System.Windows.Forms.ComboBox();
			this.ProgressBar1 = new System.Windows.Forms.ProgressBar();
			this.Label2 = new System.Windows.Forms.Label();
			this.GroupBox2 = new System.Windows.Forms.GroupBox();
			this.MenuStrip1 = new System.Windows.Forms.MenuStrip();
			this.tmrProgress = new System.Windows.Forms.Timer(this.components);
			this.TableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
			this.UserControl12 = new UserC.UserControl1();
			this.UserControl11 = new UserC.UserControl1();
			this.UserControl13 = new UserC.UserControl1();
			this.UserControl14 = new UserC.UserControl1();
			this.Panel11 = new System.Windows.Forms.Panel();
			this.Timer1 = new System.Windows.Forms.Timer(this.components);
			this.tmrAutostart = new System.Windows.Forms.Timer(this.components);
			this.Timer2 = new System.Windows.Forms.Timer(this.components);
			this.Timer3 = new System.Windows.Forms.Timer(this.components);
			this.GroupBox1.SuspendLayout();
			this.GroupBox6.SuspendLayout();
			this.Panel9.SuspendLayout();
			this.Panel7.SuspendLayout();
			this.Panel5.SuspendLayout();
			this.Panel1.SuspendLayout();
			this.Panel3.SuspendLayout();
			this.GroupBox3.SuspendLayout();
			this.GroupBox4.SuspendLayout();
			this.GroupBox5.SuspendLayout();
			this.GroupBox2.SuspendLayout();
			this.TableLayoutPanel1.SuspendLayout();
			this.SuspendLayout();
			//
			//SaveFileDialog1
			//
			this.SaveFileDialog1.CheckFileExists = false;
			//
			//tv
			//
			this.tv.Font = new System.Drawing.Font("Arial", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)(238));
			this.tv.HideSelection = false;
			this.tv.ImageIndex = 0;
			this.tv.ImageList = this.MyImages;
			this.tv.Location = new System.Drawing.Point(6, 112);
			this.tv.Margin = new System.Windows.Forms.Padding(1);
			this.tv.Name = "tv";
			this.tv.SelectedImageIndex = 0;
			this.tv.ShowNodeToolTips = true;
			this.tv.Size = new System.Drawing.Size(291, 248);
			this.tv.TabIndex = 35;
			//
			//MyImages
			//
			this.MyImages.ImageStream = (System.Windows.Forms.ImageListStreamer)resources.GetObject("MyImages.ImageStream");
			this.MyImages.TransparentColor = System.Drawing.Color.Transparent;
			this.MyImages.Images.SetKeyName(0, "0.png");
			this.MyImages.Images.SetKeyName(1, "1.png");
			this.MyImages.Images.SetKeyName(2, "2.png");
			this.MyImages.Images.SetKeyName(3, "3.png");
			this.MyImages.Images.SetKeyName(4, "4.png");
			//
			//btnStartStop
			//
			this.btnStartStop.BackColor = System.Drawing.Color.SeaGreen;
			this.btnStartStop.FlatAppearance.BorderSize = 0;
			this.btnStartStop.Font = new System.Drawing.Font("Microsoft Sans Serif", 8f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, (byte)(238));
			this.btnStartStop.ForeColor = System.Drawing.Color.White;
			this.btnStartStop.Location = new System.Drawing.Point(170, 69);
			this.btnStartStop.Margin = new System.Windows.Forms.Padding(1);
			this.btnStartStop.Name = "btnStartStop";
			this.btnStartStop.Size = new System.Drawing.Size(104, 26);
			this.btnStartStop.TabIndex = 38;
			this.btnStartStop.Text = "Cyklicznie";
			this.btnStartStop.UseVisualStyleBackColor = false;
			this.btnStartStop.Visible = false;
			//
			//tmrOdczyty
			//
			this.tmrOdczyty.Interval = 2000;
			//
			//Button4
			//
			this.Button4.Anchor = ((System.Windows.Forms.AnchorStyles)(AnchorStyles.Top | AnchorStyles.Right));
			this.Button4.Location = new System.Drawing.Point(207, 364);
			this.Button4.Name = "Button4";
			this.Button4.Size = new System.Drawing.Size(90, 26);
			this.Button4.TabIndex = 39;
			this.Button4.Text = "Continue";
			this.Button4.UseVisualStyleBackColor = true;
			//
			//Button3
			//
			this.Button3.Location = new System.Drawing.Point(994, 89);
			this.Button3.Name = "Button3";
			this.Button3.Size = new System.Drawing.Size(129, 21);
			this.Button3.TabIndex = 40;
			this.Button3.Text = "Rescan Network Devices";
			this.Button3.UseVisualStyleBackColor = true;
			//
			//Label1
			//
			this.Label1.Location = new System.Drawing.Point(5, 19);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(103, 28);
			this.Label1.TabIndex = 42;
			this.Label1.Text = "Max preview size (readouts rows):";
			this.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			//GroupBox1
			//
			this.GroupBox1.BackColor = System.Drawing.SystemColors.Control;
			this.GroupBox1.Controls.Add(this.Button13);
			this.GroupBox1.Controls.Add(this.GroupBox6);
			this.GroupBox1.Controls.Add(this.Button1);
			this.GroupBox1.Controls.Add(this.Panel9);
			this.GroupBox1.Controls.Add(this.Button5);
			this.GroupBox1.Controls.Add(this.Button2);
			this.GroupBox1.Controls.Add(this.tv);
			this.GroupBox1.Controls.Add(this.RadioButton5);
			this.GroupBox1.Controls.Add(this.Panel7);
			this.GroupBox1.Controls.Add(this.Panel5);
			this.GroupBox1.Controls.Add(this.Panel1);
			this.GroupBox1.Controls.Add(this.RadioButton4);
			this.GroupBox1.Controls.Add(this.RadioButton3);
			this.GroupBox1.Controls.Add(this.Button4);
			this.GroupBox1.Controls.Add(this.RadioButton2);
			this.GroupBox1.Controls.Add(this.RadioButton1);
			this.GroupBox1.Location = new System.Drawing.Point(2, 39);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.Size = new System.Drawing.Size(302, 509);
			this.GroupBox1.TabIndex = 44;
			this.GroupBox1.TabStop = false;
			this.GroupBox1.Text = "Assign network devices to panels";
			//
			//Button13
			//
			this.Button13.Location = new System.Drawing.Point(135, 393);
			this.Button13.Name = "Button13";
			this.Button13.Size = new System.Drawing.Size(162, 26);
			this.Button13.TabIndex = 62;
			this.Button13.Text = "Added the address manually";
			this.Button13.UseVisualStyleBackColor = true;
			//
			//GroupBox6
			//
			this.GroupBox6.Controls.Add(this.Label6);
			this.GroupBox6.Controls.Add(this.Label5);
			this.GroupBox6.Controls.Add(this.Button12);
			this.GroupBox6.Controls.Add(this.cmbListNIC);
			this.GroupBox6.Location = new System.Drawing.Point(8, 429);
			this.GroupBox6.Name = "GroupBox6";
			this.GroupBox6.Size = new System.Drawing.Size(289, 74);
			this.GroupBox6.TabIndex = 61;
			this.GroupBox6.TabStop = false;
			this.GroupBox6.Text = "Network Interfaces";
			//
			//Label6
			//
			this.Label6.AutoSize = true;
			this.Label6.Location = new System.Drawing.Point(5, 52);
			this.Label6.Name = "Label6";
			this.Label6.Size = new System.Drawing.Size(78, 13);
			this.Label6.TabIndex = 61;
			this.Label6.Text = "My IP Address:";
			//
			//Label5
			//
			this.Label5.AutoSize = true;
			this.Label5.Location = new System.Drawing.Point(83, 52);
			this.Label5.Name = "Label5";
			this.Label5.Size = new System.Drawing.Size(16, 13);
			this.Label5.TabIndex = 60;
			this.Label5.Text = "---";
			this.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			//Button12
			//
			this.Button12.Location = new System.Drawing.Point(220, 46);
			this.Button12.Name = "Button12";
			this.Button12.Size = new System.Drawing.Size(63, 24);
			this.Button12.TabIndex = 59;
			this.Button12.Text = "Refresh";
			this.Button12.UseVisualStyleBackColor = true;
			this.Button12.Visible = false;
			//
			//cmbListNIC
			//
			this.cmbListNIC.FormattingEnabled = true;
			this.cmbListNIC.Location = new System.Drawing.Point(9, 19);
			this.cmbListNIC.Name = "cmbListNIC";
			this.cmbListNIC.Size = new System.Drawing.Size(274, 21);
			this.cmbListNIC.TabIndex = 58;
			//
			//Button1
			//
			this.Button1.Location = new System.Drawing.Point(99, 458);
			this.Button1.Name = "Button1";
			this.Button1.Size = new System.Drawing.Size(8, 24);
			this.Button1.TabIndex = 57;
			this.Button1.Text = "Button1";
			this.Button1.UseVisualStyleBackColor = true;
			this.Button1.Visible = false;
			//
			//Panel9
			//
			this.Panel9.BackColor = System.Drawing.Color.SkyBlue;
			this.Panel9.Controls.Add(this.Panel10);
			this.Panel9.Location = new System.Drawing.Point(189, 44);
			this.Panel9.Name = "Panel9";
			this.Panel9.Size = new System.Drawing.Size(40, 54);
			this.Panel9.TabIndex = 8;
			//
			//Panel10
			//
			this.Panel10.BackColor = System.Drawing.Color.Teal;
			this.Panel10.Location = new System.Drawing.Point(4, 12);
			this.Panel10.Name = "Panel10";
			this.Panel10.Size = new System.Drawing.Size(32, 16);
			this.Panel10.TabIndex = 0;
			//
			//Button5
			//
			this.Button5.Location = new System.Drawing.Point(6, 364);
			this.Button5.Name = "Button5";
			this.Button5.Size = new System.Drawing.Size(90, 26);
			this.Button5.TabIndex = 56;
			this.Button5.Text = "Exit";
			this.Button5.UseVisualStyleBackColor = true;
			//
			//Button2
			//
			this.Button2.Anchor = ((System.Windows.Forms.AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Left) | AnchorStyles.Right)));
			this.Button2.Location = new System.Drawing.Point(107, 364);
			this.Button2.Name = "Button2";
			this.Button2.Size = new System.Drawing.Size(90, 26);
			this.Button2.TabIndex = 55;
			this.Button2.Text = "Refresh";
			this.Button2.UseVisualStyleBackColor = true;
			//
			//RadioButton5
			//
			this.RadioButton5.BackColor = System.Drawing.SystemColors.Control;
			this.RadioButton5.Location = new System.Drawing.Point(253, 19);
			this.RadioButton5.Name = "RadioButton5";
			this.RadioButton5.Size = new System.Drawing.Size(43, 23);
			this.RadioButton5.TabIndex = 9;
			this.RadioButton5.TabStop = true;
			this.RadioButton5.Text = "X";
			this.RadioButton5.UseVisualStyleBackColor = false;
			//
			//Panel7
			//
			this.Panel7.BackColor = System.Drawing.Color.SkyBlue;
			this.Panel7.Controls.Add(this.Panel8);
			this.Panel7.Location = new System.Drawing.Point(69, 44);
			this.Panel7.Name = "Panel7";
			this.Panel7.Size = new System.Drawing.Size(40, 54);
			this.Panel7.TabIndex = 7;
			//
			//Panel8
			//
			this.Panel8.BackColor = System.Drawing.Color.Teal;
			this.Panel8.Location = new System.Drawing.Point(4, 12);
			this.Panel8.Name = "Panel8";
			this.Panel8.Size = new System.Drawing.Size(32, 16);
			this.Panel8.TabIndex = 0;
			//
			//Panel5
			//
			this.Panel5.BackColor = System.Drawing.Color.SkyBlue;
			this.Panel5.Controls.Add(this.Panel6);
			this.Panel5.Location = new System.Drawing.Point(129, 44);
			this.Panel5.Name = "Panel5";
			this.Panel5.Size = new System.Drawing.Size(40, 54);
			this.Panel5.TabIndex = 6;
			//
			//Panel6
			//
			this.Panel6.BackColor = System.Drawing.Color.Teal;
			this.Panel6.Location = new System.Drawing.Point(4, 12);
			this.Panel6.Name = "Panel6";
			this.Panel6.Size = new System.Drawing.Size(32, 16);
			this.Panel6.TabIndex = 0;
			//
			//Panel1
			//
			this.Panel1.BackColor = System.Drawing.Color.SkyBlue;
			this.Panel1.Controls.Add(this.Panel2);
			this.Panel1.Controls.Add(this.Panel3);
			this.Panel1.Location = new System.Drawing.Point(9, 45);
			this.Panel1.Name = "Panel1";
			this.Panel1.Size = new System.Drawing.Size(40, 54);
			this.Panel1.TabIndex = 4;
			//
			//Panel2
			//
			this.Panel2.BackColor = System.Drawing.Color.Teal;
			this.Panel2.Location = new System.Drawing.Point(4, 12);
			this.Panel2.Name = "Panel2";
			this.Panel2.Size = new System.Drawing.Size(32, 16);
			this.Panel2.TabIndex = 0;
			//
			//Panel3
			//
			this.Panel3.BackColor = System.Drawing.Color.SkyBlue;
			this.Panel3.Controls.Add(this.Panel4);
			this.Panel3.Location = new System.Drawing.Point(51, 1);
			this.Panel3.Name = "Panel3";
			this.Panel3.Size = new System.Drawing.Size(40, 54);
			this.Panel3.TabIndex = 5;
			//
			//Panel4
			//
			this.Panel4.BackColor = System.Drawing.Color.Teal;
			this.Panel4.Location = new System.Drawing.Point(4, 12);
			this.Panel4.Name = "Panel4";
			this.Panel4.Size = new System.Drawing.Size(38, 16);
			this.Panel4.TabIndex = 0;
			//
			//RadioButton4
			//
			this.RadioButton4.BackColor = System.Drawing.SystemColors.Control;
			this.RadioButton4.Location = new System.Drawing.Point(189, 19);
			this.RadioButton4.Name = "RadioButton4";
			this.RadioButton4.Size = new System.Drawing.Size(40, 23);
			this.RadioButton4.TabIndex = 3;
			this.RadioButton4.TabStop = true;
			this.RadioButton4.Text = "M4";
			this.RadioButton4.UseVisualStyleBackColor = false;
			//
			//RadioButton3
			//
			this.RadioButton3.BackColor = System.Drawing.SystemColors.Control;
			this.RadioButton3.Location = new System.Drawing.Point(129, 19);
			this.RadioButton3.Name = "RadioButton3";
			this.RadioButton3.Size = new System.Drawing.Size(40, 23);
			this.RadioButton3.TabIndex = 2;
			this.RadioButton3.TabStop = true;
			this.RadioButton3.Text = "M3";
			this.RadioButton3.UseVisualStyleBackColor = false;
			//
			//RadioButton2
			//
			this.RadioButton2.BackColor = System.Drawing.SystemColors.Control;
			this.RadioButton2.Location = new System.Drawing.Point(73, 19);
			this.RadioButton2.Name = "RadioButton2";
			this.RadioButton2.Size = new System.Drawing.Size(40, 23);
			this.RadioButton2.TabIndex = 1;
			this.RadioButton2.TabStop = true;
			this.RadioButton2.Text = "M2";
			this.RadioButton2.UseVisualStyleBackColor = false;
			//
			//RadioButton1
			//
			this.RadioButton1.BackColor = System.Drawing.SystemColors.Control;
			this.RadioButton1.Checked = true;
			this.RadioButton1.Location = new System.Drawing.Point(9, 19);
			this.RadioButton1.Name = "RadioButton1";
			this.RadioButton1.Size = new System.Drawing.Size(40, 23);
			this.RadioButton1.TabIndex = 0;
			this.RadioButton1.TabStop = true;
			this.RadioButton1.Text = "M1";
			this.RadioButton1.UseVisualStyleBackColor = false;
			//
			//tmrRefresh
			//
			this.tmrRefresh.Enabled = true;
			this.tmrRefresh.Interval = 1000;
			//
			//Button7
			//
			this.Button7.Location = new System.Drawing.Point(175, 44);
			this.Button7.Name = "Button7";
			this.Button7.Size = new System.Drawing.Size(135, 22);
			this.Button7.TabIndex = 48;
			this.Button7.Text = "View archive files";
			this.Button7.UseVisualStyleBackColor = true;
			//
			//OpenFileDialog1
			//
			this.OpenFileDialog1.FileName = "OpenFileDialog1";
			//
			//Button8
			//
			this.Button8.Location = new System.Drawing.Point(316, 7);
			this.Button8.Name = "Button8";
			this.Button8.Size = new System.Drawing.Size(205, 35);
			this.Button8.TabIndex = 49;
			this.Button8.Text = "Export today's records to XLSX file";
			this.Button8.UseVisualStyleBackColor = true;
			//
			//GroupBox3
			//
			this.GroupBox3.BackColor = System.Drawing.SystemColors.Control;
			this.GroupBox3.Controls.Add(this.Label4);
			this.GroupBox3.Controls.Add(this.LblFileSize);
			this.GroupBox3.Controls.Add(this.Button11);
			this.GroupBox3.Controls.Add(this.LblLastExportFolder);
			this.GroupBox3.Controls.Add(this.Label3);
			this.GroupBox3.Controls.Add(this.Button9);
			this.GroupBox3.Controls.Add(this.Button8);
			this.GroupBox3.Controls.Add(this.Button7);
			this.GroupBox3.Location = new System.Drawing.Point(297, 20);
			this.GroupBox3.Name = "GroupBox3";
			this.GroupBox3.Size = new System.Drawing.Size(542, 100);
			this.GroupBox3.TabIndex = 50;
			this.GroupBox3.TabStop = false;
			this.GroupBox3.Text = "Data operations";
			//
			//Label4
			//
			this.Label4.AutoSize = true;
			this.Label4.Location = new System.Drawing.Point(6, 18);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(78, 13);
			this.Label4.TabIndex = 58;
			this.Label4.Text = "Today records:";
			//
			//LblFileSize
			//
			this.LblFileSize.AutoEllipsis = true;
			this.LblFileSize.BackColor = System.Drawing.SystemColors.Info;
			this.LblFileSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.LblFileSize.Location = new System.Drawing.Point(11, 39);
			this.LblFileSize.Name = "LblFileSize";
			this.LblFileSize.Padding = new System.Windows.Forms.Padding(1);
			this.LblFileSize.Size = new System.Drawing.Size(68, 20);
			this.LblFileSize.TabIndex = 57;
			this.LblFileSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			//
			//Button11
			//
			this.Button11.Location = new System.Drawing.Point(463, 71);
			this.Button11.Name = "Button11";
			this.Button11.Size = new System.Drawing.Size(58, 22);
			this.Button11.TabIndex = 56;
			this.Button11.Text = "Change";
			this.Button11.UseVisualStyleBackColor = true;
			//
			//LblLastExportFolder
			//
			this.LblLastExportFolder.AutoEllipsis = true;
			this.LblLastExportFolder.BackColor = System.Drawing.SystemColors.Info;
			this.LblLastExportFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.LblLastExportFolder.Location = new System.Drawing.Point(91, 72);
			this.LblLastExportFolder.Name = "LblLastExportFolder";
			this.LblLastExportFolder.Padding = new System.Windows.Forms.Padding(1);
			this.LblLastExportFolder.Size = new System.Drawing.Size(366, 20);
			this.LblLastExportFolder.TabIndex = 52;
			this.LblLastExportFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			//Label3
			//
			this.Label3.AutoSize = true;
			this.Label3.Location = new System.Drawing.Point(6, 76);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(69, 13);
			this.Label3.TabIndex = 51;
			this.Label3.Text = "Export folder:";
			//
			//Button9
			//
			this.Button9.Location = new System.Drawing.Point(175, 7);
			this.Button9.Name = "Button9";
			this.Button9.Size = new System.Drawing.Size(135, 35);
			this.Button9.TabIndex = 50;
			this.Button9.Text = "Clear today's records";
			this.Button9.UseVisualStyleBackColor = true;
			//
			//GroupBox4
			//
			this.GroupBox4.Controls.Add(this.Button10);
			this.GroupBox4.Controls.Add(this.ComboBox2);
			this.GroupBox4.Controls.Add(this.Label1);
			this.GroupBox4.Location = new System.Drawing.Point(846, 20);
			this.GroupBox4.Name = "GroupBox4";
			this.GroupBox4.Size = new System.Drawing.Size(277, 66);
			this.GroupBox4.TabIndex = 51;
			this.GroupBox4.TabStop = false;
			this.GroupBox4.Text = "Online preview";
			//
			//Button10
			//
			this.Button10.Location = new System.Drawing.Point(217, 21);
			this.Button10.Name = "Button10";
			this.Button10.Size = new System.Drawing.Size(54, 22);
			this.Button10.TabIndex = 59;
			this.Button10.Text = "Change";
			this.Button10.UseVisualStyleBackColor = true;
			//
			//ComboBox2
			//
			this.ComboBox2.BackColor = System.Drawing.SystemColors.Info;
			this.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox2.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.ComboBox2.Location = new System.Drawing.Point(116, 22);
			this.ComboBox2.Name = "ComboBox2";
			this.ComboBox2.Size = new System.Drawing.Size(92, 21);
			this.ComboBox2.TabIndex = 58;
			//
			//GroupBox5
			//
			this.GroupBox5.Controls.Add(this.Button6);
			this.GroupBox5.Controls.Add(this.ComboBox1);
			this.GroupBox5.Controls.Add(this.ProgressBar1);
			this.GroupBox5.Controls.Add(this.Label2);
			this.GroupBox5.Controls.Add(this.btnStartStop);
			this.GroupBox5.Location = new System.Drawing.Point(10, 19);
			this.GroupBox5.Name = "GroupBox5";
			this.GroupBox5.Size = new System.Drawing.Size(281, 100);
			this.GroupBox5.TabIndex = 52;
			this.GroupBox5.TabStop = false;
			this.GroupBox5.Text = "ReadOuts";
			//
			//Button6
			//
			this.Button6.Location = new System.Drawing.Point(99, 45);
			this.Button6.Name = "Button6";
			this.Button6.Size = new System.Drawing.Size(57, 22);
			this.Button6.TabIndex = 55;
			this.Button6.Text = "Change";
			this.Button6.UseVisualStyleBackColor = true;
			//
			//ComboBox1
			//
			this.ComboBox1.BackColor = System.Drawing.SystemColors.Info;
			this.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox1.Enabled = false;
			this.ComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.ComboBox1.FormattingEnabled = true;
			this.ComboBox1.Location = new System.Drawing.Point(6, 46);
			this.ComboBox1.Name = "ComboBox1";
			this.ComboBox1.Size = new System.Drawing.Size(75, 21);
			this.ComboBox1.TabIndex = 40;
			//
			//ProgressBar1
			//
			this.ProgressBar1.BackColor = System.Drawing.SystemColors.ButtonHighlight;
			this.ProgressBar1.Location = new System.Drawing.Point(2, 83);
			this.ProgressBar1.Name = "ProgressBar1";
			this.ProgressBar1.Size = new System.Drawing.Size(154, 10);
			this.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous;
			this.ProgressBar1.TabIndex = 54;
			this.ProgressBar1.Visible = false;
			//
			//Label2
			//
			this.Label2.AutoSize = true;
			this.Label2.Location = new System.Drawing.Point(3, 19);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(147, 13);
			this.Label2.TabIndex = 39;
			this.Label2.Text = "Readouts interval in seconds:";
			//
			//GroupBox2
			//
			this.GroupBox2.Anchor = ((System.Windows.Forms.AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Left) | AnchorStyles.Right)));
			this.GroupBox2.AutoSize = true;
			this.GroupBox2.BackColor = System.Drawing.SystemColors.Control;
			this.GroupBox2.Controls.Add(this.GroupBox5);
			this.GroupBox2.Controls.Add(this.GroupBox3);
			this.GroupBox2.Controls.Add(this.GroupBox4);
			this.GroupBox2.Controls.Add(this.Button3);
			this.GroupBox2.Location = new System.Drawing.Point(2, 24);
			this.GroupBox2.Margin = new System.Windows.Forms.Padding(2);
			this.GroupBox2.Name = "GroupBox2";
			this.GroupBox2.Padding = new System.Windows.Forms.Padding(2);
			this.GroupBox2.Size = new System.Drawing.Size(1583, 220);
			this.GroupBox2.TabIndex = 53;
			this.GroupBox2.TabStop = false;
			//
			//MenuStrip1
			//
			this.MenuStrip1.ImeMode = System.Windows.Forms.ImeMode.On;
			this.MenuStrip1.Location = new System.Drawing.Point(0, 0);
			this.MenuStrip1.Name = "MenuStrip1";
			this.MenuStrip1.Size = new System.Drawing.Size(1535, 24);
			this.MenuStrip1.TabIndex = 53;
			this.MenuStrip1.Text = "MenuStrip1";
			//
			//tmrProgress
			//
			this.tmrProgress.Interval = 1000;
			//
			//TableLayoutPanel1
			//
			this.TableLayoutPanel1.Anchor = ((System.Windows.Forms.AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right)));
			this.TableLayoutPanel1.AutoSize = true;
			this.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
			this.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent;
			this.TableLayoutPanel1.ColumnCount = 4;
			this.TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25f));
			this.TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25f));
			this.TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25f));
			this.TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25f));
			this.TableLayoutPanel1.Controls.Add(this.UserControl12, 1, 0);
			this.TableLayoutPanel1.Controls.Add(this.UserControl11, 0, 0);
			this.TableLayoutPanel1.Controls.Add(this.UserControl13, 2, 0);
			this.TableLayoutPanel1.Controls.Add(this.UserControl14, 3, 0);
			this.TableLayoutPanel1.Location = new System.Drawing.Point(2, 151);
			this.TableLayoutPanel1.Margin = new System.Windows.Forms.Padding(0);
			this.TableLayoutPanel1.MinimumSize = new System.Drawing.Size(1300, 0);
			this.TableLayoutPanel1.Name = "TableLayoutPanel1";
			this.TableLayoutPanel1.RowCount = 1;
			this.TableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100f));
			this.TableLayoutPanel1.Size = new System.Drawing.Size(1648, 649);
			this.TableLayoutPanel1.TabIndex = 54;
			//
			//UserControl12
			//
			this.UserControl12.Anchor = ((System.Windows.Forms.AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right)));
			this.UserControl12.BackColor = System.Drawing.Color.SteelBlue;
			this.UserControl12.Font = new System.Drawing.Font("Microsoft Sans Serif", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)(238));
			this.UserControl12.Location = new System.Drawing.Point(412, 0);
			this.UserControl12.Margin = new System.Windows.Forms.Padding(0);
			this.UserControl12.MaxLines = 30;
			this.UserControl12.MinimumSize = new System.Drawing.Size(300, 255);
			this.UserControl12.Name = "UserControl12";
			this.UserControl12.Size = new System.Drawing.Size(412, 649);
			this.UserControl12.TabIndex = 20;
			this.UserControl12.wlAlarmR1Mode = 0;
			this.UserControl12.wlAlarmR2Mode = 0;
			this.UserControl12.wlAlarmType1 = 0;
			this.UserControl12.wlAlarmType2 = 0;
			this.UserControl12.wlAlarmType3 = 0;
			this.UserControl12.wlAlarmType4 = 0;
			this.UserControl12.wlBindAddress = null;
			this.UserControl12.wlBindPort = 0;
			this.UserControl12.wlbolOgloszono = false;
			this.UserControl12.wlConnect = false;
			this.UserControl12.wlDicPing = null;
			this.UserControl12.wlDispl_1 = 0;
			this.UserControl12.wlDispl_2 = 1;
			this.UserControl12.wlDispl_3 = 2;
			this.UserControl12.wlDispl_4 = 3;
			this.UserControl12.wlEtykieta = "---";
			this.UserControl12.wlIdaOdczyty = false;
			this.UserControl12.wlIpAddress = "127.0.0.1";
			this.UserControl12.wlKolor = System.Drawing.Color.Gray;
			this.UserControl12.wlMACAddress = "FF:FF:FF:FF:FF:FF";
			this.UserControl12.wlMamosList = null;
			this.UserControl12.wlNotBroadcast = false;
			this.UserControl12.wlNrPomiaru = 0L;
			this.UserControl12.wlNumerModulu = "---";
			this.UserControl12.wlPrzeladojJezyk = false;
			this.UserControl12.wlReadOuts = new System.DateTime(0L);
			this.UserControl12.wlTablJezyka = null;
			this.UserControl12.wlWidoczneKolumny = false;
			//
			//UserControl11
			//
			this.UserControl11.Anchor = ((System.Windows.Forms.AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right)));
			this.UserControl11.BackColor = System.Drawing.Color.SteelBlue;
			this.UserControl11.Font = new System.Drawing.Font("Microsoft Sans Serif", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)(238));
			this.UserControl11.Location = new System.Drawing.Point(0, 0);
			this.UserControl11.Margin = new System.Windows.Forms.Padding(0);
			this.UserControl11.MaxLines = 30;
			this.UserControl11.MinimumSize = new System.Drawing.Size(300, 255);
			this.UserControl11.Name = "UserControl11";
			this.UserControl11.Size = new System.Drawing.Size(412, 649);
			this.UserControl11.TabIndex = 17;
			this.UserControl11.wlAlarmR1Mode = 0;
			this.UserControl11.wlAlarmR2Mode = 0;
			this.UserControl11.wlAlarmType1 = 0;
			this.UserControl11.wlAlarmType2 = 0;
			this.UserControl11.wlAlarmType3 = 0;
			this.UserControl11.wlAlarmType4 = 0;
			this.UserControl11.wlBindAddress = null;
			this.UserControl11.wlBindPort = 0;
			this.UserControl11.wlbolOgloszono = false;
			this.UserControl11.wlConnect = false;
			this.UserControl11.wlDicPing = null;
			this.UserControl11.wlDispl_1 = 0;
			this.UserControl11.wlDispl_2 = 1;
			this.UserControl11.wlDispl_3 = 2;
			this.UserControl11.wlDispl_4 = 3;
			this.UserControl11.wlEtykieta = "---";
			this.UserControl11.wlIdaOdczyty = false;
			this.UserControl11.wlIpAddress = "127.0.0.1";
			this.UserControl11.wlKolor = System.Drawing.Color.Gray;
			this.UserControl11.wlMACAddress = "FF:FF:FF:FF:FF:FF";
			this.UserControl11.wlMamosList = null;
			this.UserControl11.wlNotBroadcast = false;
			this.UserControl11.wlNrPomiaru = 0L;
			this.UserControl11.wlNumerModulu = "---";
			this.UserControl11.wlPrzeladojJezyk = false;
			this.UserControl11.wlReadOuts = new System.DateTime(0L);
			this.UserControl11.wlTablJezyka = null;
			this.UserControl11.wlWidoczneKolumny = false;
			//
			//UserControl13
			//
			this.UserControl13.Anchor = ((System.Windows.Forms.AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right)));
			this.UserControl13.BackColor = System.Drawing.Color.SteelBlue;
			this.UserControl13.Font = new System.Drawing.Font("Microsoft Sans Serif", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)(238));
			this.UserControl13.Location = new System.Drawing.Point(824, 0);
			this.UserControl13.Margin = new System.Windows.Forms.Padding(0);
			this.UserControl13.MaxLines = 30;
			this.UserControl13.MinimumSize = new System.Drawing.Size(300, 255);
			this.UserControl13.Name = "UserControl13";
			this.UserControl13.Size = new System.Drawing.Size(412, 649);
			this.UserControl13.TabIndex = 23;
			this.UserControl13.wlAlarmR1Mode = 0;
			this.UserControl13.wlAlarmR2Mode = 0;
			this.UserControl13.wlAlarmType1 = 0;
			this.UserControl13.wlAlarmType2 = 0;
			this.UserControl13.wlAlarmType3 = 0;
			this.UserControl13.wlAlarmType4 = 0;
			this.UserControl13.wlBindAddress = null;
			this.UserControl13.wlBindPort = 0;
			this.UserControl13.wlbolOgloszono = false;
			this.UserControl13.wlConnect = false;
			this.UserControl13.wlDicPing = null;
			this.UserControl13.wlDispl_1 = 0;
			this.UserControl13.wlDispl_2 = 1;
			this.UserControl13.wlDispl_3 = 2;
			this.UserControl13.wlDispl_4 = 3;
			this.UserControl13.wlEtykieta = "---";
			this.UserControl13.wlIdaOdczyty = false;
			this.UserControl13.wlIpAddress = "127.0.0.1";
			this.UserControl13.wlKolor = System.Drawing.Color.Gray;
			this.UserControl13.wlMACAddress = "FF:FF:FF:FF:FF:FF";
			this.UserControl13.wlMamosList = null;
			this.UserControl13.wlNotBroadcast = false;
			this.UserControl13.wlNrPomiaru = 0L;
			this.UserControl13.wlNumerModulu = "---";
			this.UserControl13.wlPrzeladojJezyk = false;
			this.UserControl13.wlReadOuts = new System.DateTime(0L);
			this.UserControl13.wlTablJezyka = null;
			this.UserControl13.wlWidoczneKolumny = false;
			//
			//UserControl14
			//
			this.UserControl14.Anchor = ((System.Windows.Forms.AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right)));
			this.UserControl14.BackColor = System.Drawing.Color.SteelBlue;
			this.UserControl14.Font = new System.Drawing.Font("Microsoft Sans Serif", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)(238));
			this.UserControl14.Location = new System.Drawing.Point(1236, 0);
			this.UserControl14.Margin = new System.Windows.Forms.Padding(0);
			this.UserControl14.MaxLines = 30;
			this.UserControl14.MinimumSize = new System.Drawing.Size(300, 255);
			this.UserControl14.Name = "UserControl14";
			this.UserControl14.Size = new System.Drawing.Size(412, 649);
			this.UserControl14.TabIndex = 22;
			this.UserControl14.wlAlarmR1Mode = 0;
			this.UserControl14.wlAlarmR2Mode = 0;
			this.UserControl14.wlAlarmType1 = 0;
			this.UserControl14.wlAlarmType2 = 0;
			this.UserControl14.wlAlarmType3 = 0;
			this.UserControl14.wlAlarmType4 = 0;
			this.UserControl14.wlBindAddress = null;
			this.UserControl14.wlBindPort = 0;
			this.UserControl14.wlbolOgloszono = false;
			this.UserControl14.wlConnect = false;
			this.UserControl14.wlDicPing = null;
			this.UserControl14.wlDispl_1 = 0;
			this.UserControl14.wlDispl_2 = 1;
			this.UserControl14.wlDispl_3 = 2;
			this.UserControl14.wlDispl_4 = 3;
			this.UserControl14.wlEtykieta = "---";
			this.UserControl14.wlIdaOdczyty = false;
			this.UserControl14.wlIpAddress = "127.0.0.1";
			this.UserControl14.wlKolor = System.Drawing.Color.Gray;
			this.UserControl14.wlMACAddress = "FF:FF:FF:FF:FF:FF";
			this.UserControl14.wlMamosList = null;
			this.UserControl14.wlNotBroadcast = false;
			this.UserControl14.wlNrPomiaru = 0L;
			this.UserControl14.wlNumerModulu = "---";
			this.UserControl14.wlPrzeladojJezyk = false;
			this.UserControl14.wlReadOuts = new System.DateTime(0L);
			this.UserControl14.wlTablJezyka = null;
			this.UserControl14.wlWidoczneKolumny = false;
			//
			//Panel11
			//
			this.Panel11.BackColor = System.Drawing.SystemColors.AppWorkspace;
			this.Panel11.Location = new System.Drawing.Point(7, 121);
			this.Panel11.Name = "Panel11";
			this.Panel11.Size = new System.Drawing.Size(279, 233);
			this.Panel11.TabIndex = 54;
			//
			//Timer1
			//
			this.Timer1.Interval = 1000;
			//
			//tmrAutostart
			//
			this.tmrAutostart.Interval = 5000;
			//
			//Timer2
			//
			this.Timer2.Interval = 10000;
			//
			//Timer3
			//
			this.Timer3.Interval = 3000;
			//
			//Form1
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.AutoScroll = true;
			this.BackColor = System.Drawing.SystemColors.Control;
			this.ClientSize = new System.Drawing.Size(1535, 786);
			this.Controls.Add(this.GroupBox1);
			this.Controls.Add(this.TableLayoutPanel1);
			this.Controls.Add(this.GroupBox2);
			this.Controls.Add(this.Panel11);
			this.Controls.Add(this.MenuStrip1);
			this.DoubleBuffered = true;
			this.Font = new System.Drawing.Font("Microsoft Sans Serif", 8f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, (byte)(238));
			this.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
			this.MainMenuStrip = this.MenuStrip1;
			this.Name = "Form1";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "MultiMaMoS Results Recorder";
			this.GroupBox1.ResumeLayout(false);
			this.GroupBox6.ResumeLayout(false);
			this.GroupBox6.PerformLayout();
			this.Panel9.ResumeLayout(false);
			this.Panel7.ResumeLayout(false);
			this.Panel5.ResumeLayout(false);
			this.Panel1.ResumeLayout(false);
			this.Panel3.ResumeLayout(false);
			this.GroupBox3.ResumeLayout(false);
			this.GroupBox3.PerformLayout();
			this.GroupBox4.ResumeLayout(false);
			this.GroupBox5.ResumeLayout(false);
			this.GroupBox5.PerformLayout();
			this.GroupBox2.ResumeLayout(false);
			this.TableLayoutPanel1.ResumeLayout(false);
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
