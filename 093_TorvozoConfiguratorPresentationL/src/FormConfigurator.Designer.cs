using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Torvozo.ConfiguratorPresentationLayer
{
    partial class FormConfigurator
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components;

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormConfigurator));
            this.splitContainer = new System.Windows.Forms.SplitContainer();
            this.topicTreeView = new TorvoZo.Windows.Forms.TopicTreeView();
            this.panel_Right = new System.Windows.Forms.Panel();
            this.groupBox1 = new TorvoZo.Windows.Forms.GroupBox();
            this.mainMenu = new System.Windows.Forms.MenuStrip();
            this.applicationToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.closeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.viewToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.windowToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.helpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.imageList = new System.Windows.Forms.ImageList(this.components);
            this.pictureBoxApplicationLogo = new System.Windows.Forms.PictureBox();
            this.trademarkBar2 = new TorvoZo.Windows.Forms.TrademarkBar();
            this.splitContainer.Panel1.SuspendLayout();
            this.splitContainer.Panel2.SuspendLayout();
            this.splitContainer.SuspendLayout();
            this.mainMenu.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxApplicationLogo)).BeginInit();
            this.trademarkBar2.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer
            // 
            this.splitContainer.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(56)))), ((int)(((byte)(63)))), ((int)(((byte)(70)))));
            this.splitContainer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer.Location = new System.Drawing.Point(0, 24);
            this.splitContainer.Name = "splitContainer";
            // 
            // splitContainer.Panel1
            // 
            this.splitContainer.Panel1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(56)))), ((int)(((byte)(63)))), ((int)(((byte)(70)))));
            this.splitContainer.Panel1.Controls.Add(this.topicTreeView);
            this.splitContainer.Panel1.Margin = new System.Windows.Forms.Padding(3, 3, 3, 3);
            this.splitContainer.Panel1.Padding = new System.Windows.Forms.Padding(7, 7, 0, 7);
            // 
            // splitContainer.Panel2
            // 
            this.splitContainer.Panel2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(56)))), ((int)(((byte)(63)))), ((int)(((byte)(70)))));
            this.splitContainer.Panel2.Controls.Add(this.panel_Right);
            this.splitContainer.Panel2.Controls.Add(this.groupBox1);
            this.splitContainer.Panel2.Margin = new System.Windows.Forms.Padding(3, 3, 3, 3);
            this.splitContainer.Panel2.Padding = new System.Windows.Forms.Padding(0, 7, 7, 7);
            this.splitContainer.Size = new System.Drawing.Size(604, 357);
            this.splitContainer.SplitterDistance = 148;
            this.splitContainer.SplitterWidth = 7;
            this.splitContainer.TabIndex = 0;
            this.splitContainer.TabStop = false;
            // 
            // topicTreeView
            // 
            this.topicTreeView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.topicTreeView.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.topicTreeView.Location = new System.Drawing.Point(7, 7);
            this.topicTreeView.Name = "topicTreeView";
            this.topicTreeView.Size = new System.Drawing.Size(141, 343);
            this.topicTreeView.TabIndex = 0;
            this.topicTreeView.SelectedChanged += new TreeViewEventHandler(this.topicTreeView_SelectedChanged);
            // 
            // panel_Right
            // 
            this.panel_Right.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
						| System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
            this.panel_Right.BackColor = System.Drawing.SystemColors.Control;
            this.panel_Right.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel_Right.Location = new System.Drawing.Point(0, 27);
            this.panel_Right.Name = "panel_Right";
            this.panel_Right.Padding = new System.Windows.Forms.Padding(5, 0, 5, 5);
            this.panel_Right.Size = new System.Drawing.Size(442, 323);
            this.panel_Right.TabIndex = 0;
            this.panel_Right.TabStop = true;
            // 
            // groupBox1
            // 
            this.groupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox1.BackColor = System.Drawing.SystemColors.ControlLight;
            this.groupBox1.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.groupBox1.Location = new System.Drawing.Point(0, 7);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Padding = new System.Windows.Forms.Padding(7, 7, 7, 7);
            this.groupBox1.Size = new System.Drawing.Size(442, 21);
            this.groupBox1.TabIndex = 1;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "GroupBox";
            // 
            // mainMenu
            // 
            this.mainMenu.Items.AddRange(new ToolStripItem[] {
            this.applicationToolStripMenuItem,
            this.viewToolStripMenuItem,
            this.windowToolStripMenuItem,
            this.helpToolStripMenuItem});
            this.mainMenu.Location = new System.Drawing.Point(0, 0);
            this.mainMenu.Name = "mainMenu";
            this.mainMenu.RenderMode = ToolStripRenderMode.System;
            this.mainMenu.Size = new System.Drawing.Size(604, 24);
            this.mainMenu.TabIndex = 1;
            this.mainMenu.TabStop = true;
            this.mainMenu.Text = "menuStrip1";
            // 
            // mainMenu.Application
            // 
            this.applicationToolStripMenuItem.DropDownItems.AddRange(new ToolStripItem[] {
            this.toolStripSeparator1,
            this.closeToolStripMenuItem});
            this.applicationToolStripMenuItem.Name = "applicationToolStripMenuItem";
            this.applicationToolStripMenuItem.Size = new System.Drawing.Size(71, 20);
            this.applicationToolStripMenuItem.Text = "Application";
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(108, 6);
            // 
            // closeToolStripMenuItem
            // 
            this.closeToolStripMenuItem.Name = "closeToolStripMenuItem";
            this.closeToolStripMenuItem.Size = new System.Drawing.Size(111, 22);
            this.closeToolStripMenuItem.Text = "Close";
            this.closeToolStripMenuItem.Click += new EventHandler(this.closeToolStripMenuItem_Click);

            this.viewToolStripMenuItem.Name = "viewToolStripMenuItem";
            this.viewToolStripMenuItem.Size = new System.Drawing.Size(41, 20);
            this.viewToolStripMenuItem.Text = "View";
            // 
            // windowToolStripMenuItem
            // 
            this.windowToolStripMenuItem.Name = "windowToolStripMenuItem";
            this.windowToolStripMenuItem.Size = new System.Drawing.Size(57, 20);
            this.windowToolStripMenuItem.Text = "Window";
            // 
            // helpToolStripMenuItem
            // 
            this.helpToolStripMenuItem.Name = "helpToolStripMenuItem";
            this.helpToolStripMenuItem.Size = new System.Drawing.Size(24, 20);
            this.helpToolStripMenuItem.Text = "?";
            // 
            // imageList
            // 
            this.imageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit;
            this.imageList.ImageSize = new System.Drawing.Size(16, 16);
            this.imageList.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // pictureBoxApplicationLogo
            // 
            this.pictureBoxApplicationLogo.Location = new System.Drawing.Point(4, 6);
            this.pictureBoxApplicationLogo.Name = "pictureBoxApplicationLogo";
            this.pictureBoxApplicationLogo.Size = new System.Drawing.Size(142, 19);
            this.pictureBoxApplicationLogo.TabIndex = 1;
            this.pictureBoxApplicationLogo.TabStop = false;
            // 
            // trademarkBar2
            // 
            this.trademarkBar2.BackColor = System.Drawing.Color.Transparent;
            this.trademarkBar2.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("trademarkBar2.BackgroundImage")));
            this.trademarkBar2.Controls.Add(this.pictureBoxApplicationLogo);
            this.trademarkBar2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.trademarkBar2.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.trademarkBar2.Location = new System.Drawing.Point(0, 381);
            this.trademarkBar2.Name = "trademarkBar2";
            this.trademarkBar2.Size = new System.Drawing.Size(604, 31);
            this.trademarkBar2.TabIndex = 2;
            this.trademarkBar2.TabStop = false;
            this.trademarkBar2.Url = new Uri("http://www.vendor.example");
            // 
            // FormConfigurator
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(604, 412);
            this.Controls.Add(this.splitContainer);
            this.Controls.Add(this.trademarkBar2);
            this.Controls.Add(this.mainMenu);
            this.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MainMenuStrip = this.mainMenu;
            this.Name = "FormConfigurator";
            this.Text = "TORVOZO - Application";
            this.WindowState = FormWindowState.Maximized;
            this.splitContainer.Panel1.ResumeLayout(false);
            this.splitContainer.Panel2.ResumeLayout(false);
            this.splitContainer.ResumeLayout(false);
            this.mainMenu.ResumeLayout(false);
            this.mainMenu.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxApplicationLogo)).EndInit();
            this.trademarkBar2.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private TorvoZo.Windows.Forms.TopicTreeView topicTreeView;
        private TorvoZo.Windows.Forms.GroupBox groupBox1;
        private ImageList imageList;
        private Panel panel_Right;
        private SplitContainer splitContainer;
        private MenuStrip mainMenu;
        private PictureBox pictureBoxApplicationLogo;
        private TorvoZo.Windows.Forms.TrademarkBar trademarkBar2;
        private ToolStripMenuItem viewToolStripMenuItem;
        private ToolStripMenuItem windowToolStripMenuItem;
        private ToolStripMenuItem applicationToolStripMenuItem;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripMenuItem closeToolStripMenuItem;
        private ToolStripMenuItem helpToolStripMenuItem;


    }
}
