namespace WindowsFormsApp1 {
    partial class Form1 {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing) {
            if(disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent() {
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle6 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle7 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle8 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle9 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle10 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle11 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle12 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle13 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle14 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle15 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle16 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle17 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle18 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle19 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle20 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle21 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle22 = new System.Windows.Forms.DataGridViewCellStyle();
            this.dgFile = new System.Windows.Forms.DataGridView();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage9 = new System.Windows.Forms.TabPage();
            this.dgErrEtc = new System.Windows.Forms.DataGridView();
            this.colErrEtc = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgMediaNum = new System.Windows.Forms.DataGridView();
            this.colMediaNum = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.label3 = new System.Windows.Forms.Label();
            this.dgErrorCounter = new System.Windows.Forms.DataGridView();
            this.colIndexInfoName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colIndexInfoErrCnt = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colIndexInfoWarCnt = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgYoryo = new System.Windows.Forms.DataGridView();
            this.colYoryoName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgIndexInfo = new System.Windows.Forms.DataGridView();
            this.colIndexTagName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colIndexTagData = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colIndexCheck = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.dgSeikaTitle = new System.Windows.Forms.DataGridView();
            this.colSeikaTitleName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colSeikaTitleValue = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.dgXml = new System.Windows.Forms.DataGridView();
            this.tabPage3 = new System.Windows.Forms.TabPage();
            this.dgPdf = new System.Windows.Forms.DataGridView();
            this.tabPage4 = new System.Windows.Forms.TabPage();
            this.dgSuv = new System.Windows.Forms.DataGridView();
            this.dgSuvcolNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgSuvErrNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgSuvcolFilename = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgSuvcolMessage = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgCad = new System.Windows.Forms.DataGridView();
            this.tabPage6 = new System.Windows.Forms.TabPage();
            this.dgDateP = new System.Windows.Forms.DataGridView();
            this.label7 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.dgDate = new System.Windows.Forms.DataGridView();
            this.tabPage7 = new System.Windows.Forms.TabPage();
            this.dgSum = new System.Windows.Forms.DataGridView();
            this.tabPage5 = new System.Windows.Forms.TabPage();
            this.dgAll = new System.Windows.Forms.DataGridView();
            this.tabPage8 = new System.Windows.Forms.TabPage();
            this.webBrowser1 = new System.Windows.Forms.WebBrowser();
            this.tabPage11 = new System.Windows.Forms.TabPage();
            this.tabPage10 = new System.Windows.Forms.TabPage();
            this.label5 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.txtErrorCsv = new System.Windows.Forms.TextBox();
            this.txtErrorRtf = new System.Windows.Forms.TextBox();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.lblStatus = new System.Windows.Forms.ToolStripStatusLabel();
            this.toolStripProgressBar1 = new System.Windows.Forms.ToolStripProgressBar();
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.toolMenuFile = new System.Windows.Forms.ToolStripMenuItem();
            this.toolMenuViewSetting = new System.Windows.Forms.ToolStripMenuItem();
            this.toolMenuViewDetail = new System.Windows.Forms.ToolStripMenuItem();
            this.toolMenuProp = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripSeparator();
            this.toolMenuExit = new System.Windows.Forms.ToolStripMenuItem();
            this.toolMenuPrint = new System.Windows.Forms.ToolStripMenuItem();
            this.toolMenuPrinting = new System.Windows.Forms.ToolStripMenuItem();
            this.toolMenuPrintPreview = new System.Windows.Forms.ToolStripMenuItem();
            this.toolMenuXmlPrint = new System.Windows.Forms.ToolStripMenuItem();
            this.toolMenuPdfView = new System.Windows.Forms.ToolStripMenuItem();
            this.dg1colNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg1colMedia = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg1colErrNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg1colFileName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg1colMessage = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg2colNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg2colMedia = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg2colErrNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg2colIndexFile = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg2colFileName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg2colTagName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg2colKisai = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg2colMessage = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgPdfcolNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgPdfMedia = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgPdfcolErrNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgPdfcolFileName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgPdfcolMessage = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg4colNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg4colMedia = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg4ErrNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg4colKousyu = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg4colFilename = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg4colNgNum = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dg4colMessage = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgDatePcolNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgDatePcolMedia = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgDatePcolErrNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgDatePcolFileName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgDatePcolMessage = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgDatecolNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgDatecolMedia = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgDatecolErrNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgDatecolFileName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgDatecolMessage = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgSumcolNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgSumcolErrNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgSumcolFolder = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgSumcolFileNum = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgAllcolNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgAllcolMedia = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgAllcolErrNo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgAllcolIndexFile = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgAllcolFileName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgAllcolTagName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgAllcolKisai = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgAllcolMessage = new System.Windows.Forms.DataGridViewTextBoxColumn();
            ((System.ComponentModel.ISupportInitialize)(this.dgFile)).BeginInit();
            this.tabControl1.SuspendLayout();
            this.tabPage9.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgErrEtc)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgMediaNum)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgErrorCounter)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgYoryo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgIndexInfo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgSeikaTitle)).BeginInit();
            this.tabPage1.SuspendLayout();
            this.tabPage2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgXml)).BeginInit();
            this.tabPage3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgPdf)).BeginInit();
            this.tabPage4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgSuv)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgCad)).BeginInit();
            this.tabPage6.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgDateP)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgDate)).BeginInit();
            this.tabPage7.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgSum)).BeginInit();
            this.tabPage5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgAll)).BeginInit();
            this.tabPage8.SuspendLayout();
            this.tabPage10.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this.menuStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // dgFile
            // 
            this.dgFile.AllowUserToAddRows = false;
            this.dgFile.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgFile.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dgFile.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgFile.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dg1colNo,
            this.dg1colMedia,
            this.dg1colErrNo,
            this.dg1colFileName,
            this.dg1colMessage});
            this.dgFile.Location = new System.Drawing.Point(6, 6);
            this.dgFile.Name = "dgFile";
            this.dgFile.RowHeadersVisible = false;
            this.dgFile.RowTemplate.Height = 21;
            this.dgFile.Size = new System.Drawing.Size(800, 480);
            this.dgFile.TabIndex = 0;
            // 
            // tabControl1
            // 
            this.tabControl1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tabControl1.Appearance = System.Windows.Forms.TabAppearance.Buttons;
            this.tabControl1.Controls.Add(this.tabPage9);
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.tabPage2);
            this.tabControl1.Controls.Add(this.tabPage3);
            this.tabControl1.Controls.Add(this.tabPage4);
            this.tabControl1.Controls.Add(this.tabPage6);
            this.tabControl1.Controls.Add(this.tabPage7);
            this.tabControl1.Controls.Add(this.tabPage5);
            this.tabControl1.Controls.Add(this.tabPage8);
            this.tabControl1.Controls.Add(this.tabPage11);
            this.tabControl1.Controls.Add(this.tabPage10);
            this.tabControl1.Location = new System.Drawing.Point(12, 29);
            this.tabControl1.Multiline = true;
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(820, 521);
            this.tabControl1.TabIndex = 1;
            // 
            // tabPage9
            // 
            this.tabPage9.Controls.Add(this.dgErrEtc);
            this.tabPage9.Controls.Add(this.dgMediaNum);
            this.tabPage9.Controls.Add(this.label3);
            this.tabPage9.Controls.Add(this.dgErrorCounter);
            this.tabPage9.Controls.Add(this.dgYoryo);
            this.tabPage9.Controls.Add(this.dgIndexInfo);
            this.tabPage9.Controls.Add(this.label2);
            this.tabPage9.Controls.Add(this.label1);
            this.tabPage9.Controls.Add(this.dgSeikaTitle);
            this.tabPage9.Location = new System.Drawing.Point(4, 25);
            this.tabPage9.Name = "tabPage9";
            this.tabPage9.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage9.Size = new System.Drawing.Size(812, 492);
            this.tabPage9.TabIndex = 8;
            this.tabPage9.Text = "基本情報";
            this.tabPage9.UseVisualStyleBackColor = true;
            // 
            // dgErrEtc
            // 
            this.dgErrEtc.AllowUserToAddRows = false;
            this.dgErrEtc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgErrEtc.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colErrEtc});
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgErrEtc.DefaultCellStyle = dataGridViewCellStyle1;
            this.dgErrEtc.Location = new System.Drawing.Point(6, 236);
            this.dgErrEtc.Name = "dgErrEtc";
            this.dgErrEtc.RowHeadersVisible = false;
            this.dgErrEtc.RowTemplate.Height = 21;
            this.dgErrEtc.Size = new System.Drawing.Size(800, 62);
            this.dgErrEtc.TabIndex = 8;
            // 
            // colErrEtc
            // 
            this.colErrEtc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.colErrEtc.HeaderText = "備考";
            this.colErrEtc.Name = "colErrEtc";
            // 
            // dgMediaNum
            // 
            this.dgMediaNum.AllowUserToAddRows = false;
            this.dgMediaNum.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgMediaNum.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colMediaNum});
            this.dgMediaNum.Location = new System.Drawing.Point(635, 97);
            this.dgMediaNum.Name = "dgMediaNum";
            this.dgMediaNum.RowHeadersVisible = false;
            this.dgMediaNum.RowTemplate.Height = 21;
            this.dgMediaNum.Size = new System.Drawing.Size(92, 42);
            this.dgMediaNum.TabIndex = 7;
            // 
            // colMediaNum
            // 
            this.colMediaNum.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.colMediaNum.HeaderText = "媒体枚数";
            this.colMediaNum.Name = "colMediaNum";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(9, 79);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(74, 12);
            this.label3.TabIndex = 6;
            this.label3.Text = "メッセージ件数";
            // 
            // dgErrorCounter
            // 
            this.dgErrorCounter.AllowUserToAddRows = false;
            this.dgErrorCounter.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgErrorCounter.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colIndexInfoName,
            this.colIndexInfoErrCnt,
            this.colIndexInfoWarCnt});
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgErrorCounter.DefaultCellStyle = dataGridViewCellStyle2;
            this.dgErrorCounter.Location = new System.Drawing.Point(6, 97);
            this.dgErrorCounter.Name = "dgErrorCounter";
            this.dgErrorCounter.RowHeadersVisible = false;
            this.dgErrorCounter.RowTemplate.Height = 21;
            this.dgErrorCounter.Size = new System.Drawing.Size(273, 133);
            this.dgErrorCounter.TabIndex = 5;
            // 
            // colIndexInfoName
            // 
            this.colIndexInfoName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.colIndexInfoName.HeaderText = "項目";
            this.colIndexInfoName.Name = "colIndexInfoName";
            // 
            // colIndexInfoErrCnt
            // 
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.colIndexInfoErrCnt.DefaultCellStyle = dataGridViewCellStyle3;
            this.colIndexInfoErrCnt.HeaderText = "エラー";
            this.colIndexInfoErrCnt.Name = "colIndexInfoErrCnt";
            this.colIndexInfoErrCnt.Width = 70;
            // 
            // colIndexInfoWarCnt
            // 
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight;
            this.colIndexInfoWarCnt.DefaultCellStyle = dataGridViewCellStyle4;
            this.colIndexInfoWarCnt.HeaderText = "注意";
            this.colIndexInfoWarCnt.Name = "colIndexInfoWarCnt";
            this.colIndexInfoWarCnt.Width = 70;
            // 
            // dgYoryo
            // 
            this.dgYoryo.AllowUserToAddRows = false;
            this.dgYoryo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgYoryo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgYoryo.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colYoryoName});
            dataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle5.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            dataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgYoryo.DefaultCellStyle = dataGridViewCellStyle5;
            this.dgYoryo.Location = new System.Drawing.Point(285, 97);
            this.dgYoryo.Name = "dgYoryo";
            this.dgYoryo.RowHeadersVisible = false;
            this.dgYoryo.RowTemplate.Height = 21;
            this.dgYoryo.Size = new System.Drawing.Size(344, 133);
            this.dgYoryo.TabIndex = 5;
            // 
            // colYoryoName
            // 
            this.colYoryoName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.colYoryoName.HeaderText = "適用要領基準";
            this.colYoryoName.Name = "colYoryoName";
            // 
            // dgIndexInfo
            // 
            this.dgIndexInfo.AllowUserToAddRows = false;
            this.dgIndexInfo.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgIndexInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgIndexInfo.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colIndexTagName,
            this.colIndexTagData,
            this.colIndexCheck});
            dataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle6.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            dataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgIndexInfo.DefaultCellStyle = dataGridViewCellStyle6;
            this.dgIndexInfo.Location = new System.Drawing.Point(6, 316);
            this.dgIndexInfo.Name = "dgIndexInfo";
            this.dgIndexInfo.RowHeadersVisible = false;
            this.dgIndexInfo.RowTemplate.Height = 21;
            this.dgIndexInfo.Size = new System.Drawing.Size(800, 170);
            this.dgIndexInfo.TabIndex = 3;
            // 
            // colIndexTagName
            // 
            this.colIndexTagName.HeaderText = "項目";
            this.colIndexTagName.Name = "colIndexTagName";
            this.colIndexTagName.Width = 200;
            // 
            // colIndexTagData
            // 
            this.colIndexTagData.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.colIndexTagData.HeaderText = "記載内容";
            this.colIndexTagData.Name = "colIndexTagData";
            // 
            // colIndexCheck
            // 
            this.colIndexCheck.HeaderText = "受注者チェック";
            this.colIndexCheck.Name = "colIndexCheck";
            this.colIndexCheck.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.colIndexCheck.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.colIndexCheck.Visible = false;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(4, 301);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(53, 12);
            this.label2.TabIndex = 2;
            this.label2.Text = "工事概要";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(76, 12);
            this.label1.TabIndex = 1;
            this.label1.Text = "成果品タイトル";
            // 
            // dgSeikaTitle
            // 
            this.dgSeikaTitle.AllowUserToAddRows = false;
            this.dgSeikaTitle.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgSeikaTitle.BackgroundColor = System.Drawing.SystemColors.ButtonFace;
            this.dgSeikaTitle.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.dgSeikaTitle.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgSeikaTitle.ColumnHeadersVisible = false;
            this.dgSeikaTitle.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colSeikaTitleName,
            this.colSeikaTitleValue});
            this.dgSeikaTitle.GridColor = System.Drawing.Color.Black;
            this.dgSeikaTitle.Location = new System.Drawing.Point(6, 24);
            this.dgSeikaTitle.Name = "dgSeikaTitle";
            this.dgSeikaTitle.ReadOnly = true;
            this.dgSeikaTitle.RowHeadersVisible = false;
            this.dgSeikaTitle.RowTemplate.Height = 21;
            this.dgSeikaTitle.ScrollBars = System.Windows.Forms.ScrollBars.None;
            this.dgSeikaTitle.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgSeikaTitle.Size = new System.Drawing.Size(800, 45);
            this.dgSeikaTitle.TabIndex = 0;
            // 
            // colSeikaTitleName
            // 
            dataGridViewCellStyle7.BackColor = System.Drawing.Color.DarkGray;
            dataGridViewCellStyle7.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            dataGridViewCellStyle7.ForeColor = System.Drawing.Color.White;
            dataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.DarkGray;
            dataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.White;
            this.colSeikaTitleName.DefaultCellStyle = dataGridViewCellStyle7;
            this.colSeikaTitleName.HeaderText = "colSeikaTitleName";
            this.colSeikaTitleName.Name = "colSeikaTitleName";
            this.colSeikaTitleName.ReadOnly = true;
            this.colSeikaTitleName.Width = 200;
            // 
            // colSeikaTitleValue
            // 
            this.colSeikaTitleValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            dataGridViewCellStyle8.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle8.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            dataGridViewCellStyle8.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.White;
            dataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Black;
            this.colSeikaTitleValue.DefaultCellStyle = dataGridViewCellStyle8;
            this.colSeikaTitleValue.HeaderText = "colSeikaTitleValue";
            this.colSeikaTitleValue.Name = "colSeikaTitleValue";
            this.colSeikaTitleValue.ReadOnly = true;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.dgFile);
            this.tabPage1.Location = new System.Drawing.Point(4, 25);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(812, 492);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "ファイル構成チェック";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.dgXml);
            this.tabPage2.Location = new System.Drawing.Point(4, 25);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(812, 492);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "XML構成チェック";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // dgXml
            // 
            this.dgXml.AllowUserToAddRows = false;
            this.dgXml.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgXml.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dgXml.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgXml.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dg2colNo,
            this.dg2colMedia,
            this.dg2colErrNo,
            this.dg2colIndexFile,
            this.dg2colFileName,
            this.dg2colTagName,
            this.dg2colKisai,
            this.dg2colMessage});
            this.dgXml.Location = new System.Drawing.Point(6, 6);
            this.dgXml.Name = "dgXml";
            this.dgXml.RowHeadersVisible = false;
            this.dgXml.RowTemplate.Height = 21;
            this.dgXml.Size = new System.Drawing.Size(800, 480);
            this.dgXml.TabIndex = 1;
            // 
            // tabPage3
            // 
            this.tabPage3.Controls.Add(this.dgPdf);
            this.tabPage3.Location = new System.Drawing.Point(4, 25);
            this.tabPage3.Name = "tabPage3";
            this.tabPage3.Size = new System.Drawing.Size(812, 492);
            this.tabPage3.TabIndex = 2;
            this.tabPage3.Text = "PDFチェック";
            this.tabPage3.UseVisualStyleBackColor = true;
            // 
            // dgPdf
            // 
            this.dgPdf.AllowUserToAddRows = false;
            this.dgPdf.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgPdf.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dgPdf.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgPdf.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dgPdfcolNo,
            this.dgPdfMedia,
            this.dgPdfcolErrNo,
            this.dgPdfcolFileName,
            this.dgPdfcolMessage});
            this.dgPdf.Location = new System.Drawing.Point(6, 6);
            this.dgPdf.Name = "dgPdf";
            this.dgPdf.RowHeadersVisible = false;
            this.dgPdf.RowTemplate.Height = 21;
            this.dgPdf.Size = new System.Drawing.Size(800, 480);
            this.dgPdf.TabIndex = 1;
            // 
            // tabPage4
            // 
            this.tabPage4.Controls.Add(this.dgSuv);
            this.tabPage4.Controls.Add(this.dgCad);
            this.tabPage4.Location = new System.Drawing.Point(4, 25);
            this.tabPage4.Name = "tabPage4";
            this.tabPage4.Size = new System.Drawing.Size(812, 492);
            this.tabPage4.TabIndex = 3;
            this.tabPage4.Text = "CADチェック";
            this.tabPage4.UseVisualStyleBackColor = true;
            // 
            // dgSuv
            // 
            this.dgSuv.AllowUserToAddRows = false;
            this.dgSuv.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgSuv.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dgSuv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgSuv.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dgSuvcolNo,
            this.dgSuvErrNo,
            this.dgSuvcolFilename,
            this.dgSuvcolMessage});
            this.dgSuv.Location = new System.Drawing.Point(6, 254);
            this.dgSuv.Name = "dgSuv";
            this.dgSuv.RowHeadersVisible = false;
            this.dgSuv.RowTemplate.Height = 21;
            this.dgSuv.Size = new System.Drawing.Size(800, 235);
            this.dgSuv.TabIndex = 1;
            // 
            // dgSuvcolNo
            // 
            this.dgSuvcolNo.HeaderText = "No";
            this.dgSuvcolNo.Name = "dgSuvcolNo";
            this.dgSuvcolNo.Width = 40;
            // 
            // dgSuvErrNo
            // 
            this.dgSuvErrNo.HeaderText = "エラー番号";
            this.dgSuvErrNo.Name = "dgSuvErrNo";
            this.dgSuvErrNo.Visible = false;
            // 
            // dgSuvcolFilename
            // 
            this.dgSuvcolFilename.HeaderText = "チェック図面";
            this.dgSuvcolFilename.Name = "dgSuvcolFilename";
            // 
            // dgSuvcolMessage
            // 
            this.dgSuvcolMessage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            dataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgSuvcolMessage.DefaultCellStyle = dataGridViewCellStyle9;
            this.dgSuvcolMessage.HeaderText = "メッセージ";
            this.dgSuvcolMessage.Name = "dgSuvcolMessage";
            // 
            // dgCad
            // 
            this.dgCad.AllowUserToAddRows = false;
            this.dgCad.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgCad.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dgCad.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgCad.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dg4colNo,
            this.dg4colMedia,
            this.dg4ErrNo,
            this.dg4colKousyu,
            this.dg4colFilename,
            this.dg4colNgNum,
            this.dg4colMessage});
            this.dgCad.Location = new System.Drawing.Point(6, 6);
            this.dgCad.Name = "dgCad";
            this.dgCad.RowHeadersVisible = false;
            this.dgCad.RowTemplate.Height = 21;
            this.dgCad.Size = new System.Drawing.Size(800, 242);
            this.dgCad.TabIndex = 1;
            // 
            // tabPage6
            // 
            this.tabPage6.Controls.Add(this.dgDateP);
            this.tabPage6.Controls.Add(this.label7);
            this.tabPage6.Controls.Add(this.label6);
            this.tabPage6.Controls.Add(this.dgDate);
            this.tabPage6.Location = new System.Drawing.Point(4, 25);
            this.tabPage6.Name = "tabPage6";
            this.tabPage6.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage6.Size = new System.Drawing.Size(812, 492);
            this.tabPage6.TabIndex = 5;
            this.tabPage6.Text = "日付チェック";
            this.tabPage6.UseVisualStyleBackColor = true;
            // 
            // dgDateP
            // 
            this.dgDateP.AllowUserToAddRows = false;
            this.dgDateP.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgDateP.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dgDateP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgDateP.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dgDatePcolNo,
            this.dgDatePcolMedia,
            this.dgDatePcolErrNo,
            this.dgDatePcolFileName,
            this.dgDatePcolMessage});
            this.dgDateP.Location = new System.Drawing.Point(6, 278);
            this.dgDateP.Name = "dgDateP";
            this.dgDateP.RowHeadersVisible = false;
            this.dgDateP.RowTemplate.Height = 21;
            this.dgDateP.Size = new System.Drawing.Size(800, 208);
            this.dgDateP.TabIndex = 5;
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(6, 263);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(60, 12);
            this.label7.TabIndex = 4;
            this.label7.Text = "写真チェック";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(6, 10);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(72, 12);
            this.label6.TabIndex = 3;
            this.label6.Text = "工期内チェック";
            // 
            // dgDate
            // 
            this.dgDate.AllowUserToAddRows = false;
            this.dgDate.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgDate.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dgDate.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgDate.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dgDatecolNo,
            this.dgDatecolMedia,
            this.dgDatecolErrNo,
            this.dgDatecolFileName,
            this.dgDatecolMessage});
            this.dgDate.Location = new System.Drawing.Point(6, 25);
            this.dgDate.Name = "dgDate";
            this.dgDate.RowHeadersVisible = false;
            this.dgDate.RowTemplate.Height = 21;
            this.dgDate.Size = new System.Drawing.Size(800, 224);
            this.dgDate.TabIndex = 2;
            // 
            // tabPage7
            // 
            this.tabPage7.Controls.Add(this.dgSum);
            this.tabPage7.Location = new System.Drawing.Point(4, 25);
            this.tabPage7.Name = "tabPage7";
            this.tabPage7.Size = new System.Drawing.Size(812, 492);
            this.tabPage7.TabIndex = 6;
            this.tabPage7.Text = "ファイル集計";
            this.tabPage7.UseVisualStyleBackColor = true;
            // 
            // dgSum
            // 
            this.dgSum.AllowUserToAddRows = false;
            this.dgSum.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgSum.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgSum.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dgSumcolNo,
            this.dgSumcolErrNo,
            this.dgSumcolFolder,
            this.dgSumcolFileNum});
            this.dgSum.Location = new System.Drawing.Point(3, 3);
            this.dgSum.Name = "dgSum";
            this.dgSum.RowHeadersVisible = false;
            this.dgSum.RowTemplate.Height = 21;
            this.dgSum.Size = new System.Drawing.Size(806, 486);
            this.dgSum.TabIndex = 0;
            // 
            // tabPage5
            // 
            this.tabPage5.Controls.Add(this.dgAll);
            this.tabPage5.Location = new System.Drawing.Point(4, 25);
            this.tabPage5.Name = "tabPage5";
            this.tabPage5.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage5.Size = new System.Drawing.Size(812, 492);
            this.tabPage5.TabIndex = 4;
            this.tabPage5.Text = "全てのエラー";
            this.tabPage5.UseVisualStyleBackColor = true;
            // 
            // dgAll
            // 
            this.dgAll.AllowUserToAddRows = false;
            this.dgAll.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgAll.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dgAll.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgAll.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dgAllcolNo,
            this.dgAllcolMedia,
            this.dgAllcolErrNo,
            this.dgAllcolIndexFile,
            this.dgAllcolFileName,
            this.dgAllcolTagName,
            this.dgAllcolKisai,
            this.dgAllcolMessage});
            this.dgAll.Location = new System.Drawing.Point(6, 6);
            this.dgAll.Name = "dgAll";
            this.dgAll.RowHeadersVisible = false;
            this.dgAll.RowTemplate.Height = 21;
            this.dgAll.Size = new System.Drawing.Size(800, 480);
            this.dgAll.TabIndex = 2;
            // 
            // tabPage8
            // 
            this.tabPage8.Controls.Add(this.webBrowser1);
            this.tabPage8.Location = new System.Drawing.Point(4, 25);
            this.tabPage8.Name = "tabPage8";
            this.tabPage8.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage8.Size = new System.Drawing.Size(812, 492);
            this.tabPage8.TabIndex = 7;
            this.tabPage8.Text = "出力表示(HTML)";
            this.tabPage8.UseVisualStyleBackColor = true;
            // 
            // webBrowser1
            // 
            this.webBrowser1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.webBrowser1.Location = new System.Drawing.Point(3, 3);
            this.webBrowser1.MinimumSize = new System.Drawing.Size(20, 20);
            this.webBrowser1.Name = "webBrowser1";
            this.webBrowser1.Size = new System.Drawing.Size(806, 486);
            this.webBrowser1.TabIndex = 0;
            // 
            // tabPage11
            // 
            this.tabPage11.Location = new System.Drawing.Point(4, 25);
            this.tabPage11.Name = "tabPage11";
            this.tabPage11.Size = new System.Drawing.Size(812, 492);
            this.tabPage11.TabIndex = 10;
            this.tabPage11.Text = "PDF";
            this.tabPage11.UseVisualStyleBackColor = true;
            // 
            // tabPage10
            // 
            this.tabPage10.Controls.Add(this.label5);
            this.tabPage10.Controls.Add(this.label4);
            this.tabPage10.Controls.Add(this.txtErrorCsv);
            this.tabPage10.Controls.Add(this.txtErrorRtf);
            this.tabPage10.Location = new System.Drawing.Point(4, 25);
            this.tabPage10.Name = "tabPage10";
            this.tabPage10.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage10.Size = new System.Drawing.Size(812, 492);
            this.tabPage10.TabIndex = 9;
            this.tabPage10.Text = "エラーログ";
            this.tabPage10.UseVisualStyleBackColor = true;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(6, 245);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(73, 12);
            this.label5.TabIndex = 1;
            this.label5.Text = "CSVエラーログ";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(6, 8);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(72, 12);
            this.label4.TabIndex = 1;
            this.label4.Text = "RTFエラーログ";
            // 
            // txtErrorCsv
            // 
            this.txtErrorCsv.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtErrorCsv.Location = new System.Drawing.Point(4, 260);
            this.txtErrorCsv.Multiline = true;
            this.txtErrorCsv.Name = "txtErrorCsv";
            this.txtErrorCsv.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.txtErrorCsv.Size = new System.Drawing.Size(802, 226);
            this.txtErrorCsv.TabIndex = 0;
            // 
            // txtErrorRtf
            // 
            this.txtErrorRtf.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtErrorRtf.Location = new System.Drawing.Point(6, 23);
            this.txtErrorRtf.Multiline = true;
            this.txtErrorRtf.Name = "txtErrorRtf";
            this.txtErrorRtf.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.txtErrorRtf.Size = new System.Drawing.Size(802, 219);
            this.txtErrorRtf.TabIndex = 0;
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.lblStatus,
            this.toolStripProgressBar1});
            this.statusStrip1.Location = new System.Drawing.Point(0, 556);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(837, 22);
            this.statusStrip1.TabIndex = 2;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // lblStatus
            // 
            this.lblStatus.AutoSize = false;
            this.lblStatus.BorderSides = ((System.Windows.Forms.ToolStripStatusLabelBorderSides)((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left | System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) 
            | System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) 
            | System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom)));
            this.lblStatus.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken;
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new System.Drawing.Size(200, 17);
            // 
            // toolStripProgressBar1
            // 
            this.toolStripProgressBar1.AutoSize = false;
            this.toolStripProgressBar1.Name = "toolStripProgressBar1";
            this.toolStripProgressBar1.Size = new System.Drawing.Size(200, 16);
            // 
            // menuStrip1
            // 
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolMenuFile,
            this.toolMenuPrint});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(837, 24);
            this.menuStrip1.TabIndex = 3;
            // 
            // toolMenuFile
            // 
            this.toolMenuFile.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolMenuViewSetting,
            this.toolMenuProp,
            this.toolStripMenuItem1,
            this.toolMenuExit});
            this.toolMenuFile.Name = "toolMenuFile";
            this.toolMenuFile.Size = new System.Drawing.Size(66, 20);
            this.toolMenuFile.Text = "ファイル(&F)";
            // 
            // toolMenuViewSetting
            // 
            this.toolMenuViewSetting.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolMenuViewDetail});
            this.toolMenuViewSetting.Name = "toolMenuViewSetting";
            this.toolMenuViewSetting.Size = new System.Drawing.Size(130, 22);
            this.toolMenuViewSetting.Text = "表示";
            // 
            // toolMenuViewDetail
            // 
            this.toolMenuViewDetail.Name = "toolMenuViewDetail";
            this.toolMenuViewDetail.Size = new System.Drawing.Size(135, 22);
            this.toolMenuViewDetail.Text = "表示切り替え";
            this.toolMenuViewDetail.Click += new System.EventHandler(this.toolMenuViewDetail_Click);
            // 
            // toolMenuProp
            // 
            this.toolMenuProp.Name = "toolMenuProp";
            this.toolMenuProp.Size = new System.Drawing.Size(130, 22);
            this.toolMenuProp.Text = "プロパティ(&U)";
            this.toolMenuProp.Click += new System.EventHandler(this.toolMenuProp_Click);
            // 
            // toolStripMenuItem1
            // 
            this.toolStripMenuItem1.Name = "toolStripMenuItem1";
            this.toolStripMenuItem1.Size = new System.Drawing.Size(127, 6);
            // 
            // toolMenuExit
            // 
            this.toolMenuExit.Name = "toolMenuExit";
            this.toolMenuExit.Size = new System.Drawing.Size(130, 22);
            this.toolMenuExit.Text = "終了(&X)";
            this.toolMenuExit.Click += new System.EventHandler(this.toolMenuExit_Click);
            // 
            // toolMenuPrint
            // 
            this.toolMenuPrint.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolMenuPrinting,
            this.toolMenuPrintPreview,
            this.toolMenuXmlPrint,
            this.toolMenuPdfView});
            this.toolMenuPrint.Name = "toolMenuPrint";
            this.toolMenuPrint.Size = new System.Drawing.Size(56, 20);
            this.toolMenuPrint.Text = "印刷(&P)";
            // 
            // toolMenuPrinting
            // 
            this.toolMenuPrinting.Name = "toolMenuPrinting";
            this.toolMenuPrinting.Size = new System.Drawing.Size(158, 22);
            this.toolMenuPrinting.Text = "印刷(&P)";
            this.toolMenuPrinting.Click += new System.EventHandler(this.toolMenuPrinting_Click);
            // 
            // toolMenuPrintPreview
            // 
            this.toolMenuPrintPreview.Name = "toolMenuPrintPreview";
            this.toolMenuPrintPreview.Size = new System.Drawing.Size(158, 22);
            this.toolMenuPrintPreview.Text = "印刷プレビュー(&V)";
            this.toolMenuPrintPreview.Click += new System.EventHandler(this.toolMenuPrintPreview_Click);
            // 
            // toolMenuXmlPrint
            // 
            this.toolMenuXmlPrint.Name = "toolMenuXmlPrint";
            this.toolMenuXmlPrint.Size = new System.Drawing.Size(158, 22);
            this.toolMenuXmlPrint.Text = "出力表示更新(&R)";
            this.toolMenuXmlPrint.Click += new System.EventHandler(this.toolMenuXmlPrint_Click);
            // 
            // toolMenuPdfView
            // 
            this.toolMenuPdfView.Name = "toolMenuPdfView";
            this.toolMenuPdfView.Size = new System.Drawing.Size(158, 22);
            this.toolMenuPdfView.Text = "PDF表示(&A)";
            this.toolMenuPdfView.Click += new System.EventHandler(this.toolMenuPdfView_Click);
            // 
            // dg1colNo
            // 
            this.dg1colNo.HeaderText = "No";
            this.dg1colNo.Name = "dg1colNo";
            this.dg1colNo.Width = 40;
            // 
            // dg1colMedia
            // 
            this.dg1colMedia.HeaderText = "ﾒﾃﾞｨｱ";
            this.dg1colMedia.Name = "dg1colMedia";
            this.dg1colMedia.Visible = false;
            this.dg1colMedia.Width = 60;
            // 
            // dg1colErrNo
            // 
            this.dg1colErrNo.HeaderText = "エラー番号";
            this.dg1colErrNo.Name = "dg1colErrNo";
            this.dg1colErrNo.Visible = false;
            // 
            // dg1colFileName
            // 
            this.dg1colFileName.HeaderText = "ファイル名";
            this.dg1colFileName.Name = "dg1colFileName";
            this.dg1colFileName.Visible = false;
            // 
            // dg1colMessage
            // 
            this.dg1colMessage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            dataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dg1colMessage.DefaultCellStyle = dataGridViewCellStyle10;
            this.dg1colMessage.HeaderText = "メッセージ";
            this.dg1colMessage.Name = "dg1colMessage";
            // 
            // dg2colNo
            // 
            this.dg2colNo.HeaderText = "No";
            this.dg2colNo.Name = "dg2colNo";
            this.dg2colNo.Width = 40;
            // 
            // dg2colMedia
            // 
            this.dg2colMedia.HeaderText = "ﾒﾃﾞｨｱ";
            this.dg2colMedia.Name = "dg2colMedia";
            this.dg2colMedia.Visible = false;
            this.dg2colMedia.Width = 60;
            // 
            // dg2colErrNo
            // 
            this.dg2colErrNo.HeaderText = "エラー番号";
            this.dg2colErrNo.Name = "dg2colErrNo";
            this.dg2colErrNo.Visible = false;
            // 
            // dg2colIndexFile
            // 
            this.dg2colIndexFile.HeaderText = "管理ファイル名";
            this.dg2colIndexFile.Name = "dg2colIndexFile";
            // 
            // dg2colFileName
            // 
            dataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dg2colFileName.DefaultCellStyle = dataGridViewCellStyle11;
            this.dg2colFileName.HeaderText = "ファイル名";
            this.dg2colFileName.Name = "dg2colFileName";
            // 
            // dg2colTagName
            // 
            dataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dg2colTagName.DefaultCellStyle = dataGridViewCellStyle12;
            this.dg2colTagName.HeaderText = "タグ名";
            this.dg2colTagName.Name = "dg2colTagName";
            // 
            // dg2colKisai
            // 
            dataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dg2colKisai.DefaultCellStyle = dataGridViewCellStyle13;
            this.dg2colKisai.HeaderText = "記載内容";
            this.dg2colKisai.Name = "dg2colKisai";
            this.dg2colKisai.Width = 150;
            // 
            // dg2colMessage
            // 
            this.dg2colMessage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            dataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dg2colMessage.DefaultCellStyle = dataGridViewCellStyle14;
            this.dg2colMessage.HeaderText = "メッセージ";
            this.dg2colMessage.Name = "dg2colMessage";
            // 
            // dgPdfcolNo
            // 
            this.dgPdfcolNo.HeaderText = "No";
            this.dgPdfcolNo.Name = "dgPdfcolNo";
            this.dgPdfcolNo.Width = 40;
            // 
            // dgPdfMedia
            // 
            this.dgPdfMedia.HeaderText = "ﾒﾃﾞｨｱ";
            this.dgPdfMedia.Name = "dgPdfMedia";
            this.dgPdfMedia.Visible = false;
            this.dgPdfMedia.Width = 60;
            // 
            // dgPdfcolErrNo
            // 
            this.dgPdfcolErrNo.HeaderText = "エラー番号";
            this.dgPdfcolErrNo.Name = "dgPdfcolErrNo";
            this.dgPdfcolErrNo.Visible = false;
            // 
            // dgPdfcolFileName
            // 
            this.dgPdfcolFileName.HeaderText = "ファイル名";
            this.dgPdfcolFileName.Name = "dgPdfcolFileName";
            // 
            // dgPdfcolMessage
            // 
            this.dgPdfcolMessage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            dataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgPdfcolMessage.DefaultCellStyle = dataGridViewCellStyle15;
            this.dgPdfcolMessage.HeaderText = "メッセージ";
            this.dgPdfcolMessage.Name = "dgPdfcolMessage";
            // 
            // dg4colNo
            // 
            this.dg4colNo.HeaderText = "No";
            this.dg4colNo.Name = "dg4colNo";
            this.dg4colNo.Width = 40;
            // 
            // dg4colMedia
            // 
            this.dg4colMedia.HeaderText = "ﾒﾃﾞｨｱ";
            this.dg4colMedia.Name = "dg4colMedia";
            this.dg4colMedia.Visible = false;
            this.dg4colMedia.Width = 60;
            // 
            // dg4ErrNo
            // 
            this.dg4ErrNo.HeaderText = "エラー番号";
            this.dg4ErrNo.Name = "dg4ErrNo";
            this.dg4ErrNo.Visible = false;
            // 
            // dg4colKousyu
            // 
            this.dg4colKousyu.HeaderText = "該当工種定義";
            this.dg4colKousyu.Name = "dg4colKousyu";
            this.dg4colKousyu.Visible = false;
            this.dg4colKousyu.Width = 120;
            // 
            // dg4colFilename
            // 
            this.dg4colFilename.HeaderText = "チェック図面";
            this.dg4colFilename.Name = "dg4colFilename";
            this.dg4colFilename.Visible = false;
            // 
            // dg4colNgNum
            // 
            this.dg4colNgNum.HeaderText = "不適合数";
            this.dg4colNgNum.Name = "dg4colNgNum";
            this.dg4colNgNum.Visible = false;
            this.dg4colNgNum.Width = 80;
            // 
            // dg4colMessage
            // 
            this.dg4colMessage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            dataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dg4colMessage.DefaultCellStyle = dataGridViewCellStyle16;
            this.dg4colMessage.HeaderText = "メッセージ";
            this.dg4colMessage.Name = "dg4colMessage";
            // 
            // dgDatePcolNo
            // 
            this.dgDatePcolNo.HeaderText = "No";
            this.dgDatePcolNo.Name = "dgDatePcolNo";
            this.dgDatePcolNo.Width = 40;
            // 
            // dgDatePcolMedia
            // 
            this.dgDatePcolMedia.HeaderText = "ﾒﾃﾞｨｱ";
            this.dgDatePcolMedia.Name = "dgDatePcolMedia";
            this.dgDatePcolMedia.Visible = false;
            this.dgDatePcolMedia.Width = 60;
            // 
            // dgDatePcolErrNo
            // 
            this.dgDatePcolErrNo.HeaderText = "エラー番号";
            this.dgDatePcolErrNo.Name = "dgDatePcolErrNo";
            this.dgDatePcolErrNo.Visible = false;
            // 
            // dgDatePcolFileName
            // 
            this.dgDatePcolFileName.HeaderText = "ファイル名";
            this.dgDatePcolFileName.Name = "dgDatePcolFileName";
            this.dgDatePcolFileName.Visible = false;
            // 
            // dgDatePcolMessage
            // 
            this.dgDatePcolMessage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            dataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgDatePcolMessage.DefaultCellStyle = dataGridViewCellStyle17;
            this.dgDatePcolMessage.HeaderText = "メッセージ";
            this.dgDatePcolMessage.Name = "dgDatePcolMessage";
            // 
            // dgDatecolNo
            // 
            this.dgDatecolNo.HeaderText = "No";
            this.dgDatecolNo.Name = "dgDatecolNo";
            this.dgDatecolNo.Width = 40;
            // 
            // dgDatecolMedia
            // 
            this.dgDatecolMedia.HeaderText = "ﾒﾃﾞｨｱ";
            this.dgDatecolMedia.Name = "dgDatecolMedia";
            this.dgDatecolMedia.Visible = false;
            this.dgDatecolMedia.Width = 60;
            // 
            // dgDatecolErrNo
            // 
            this.dgDatecolErrNo.HeaderText = "エラー番号";
            this.dgDatecolErrNo.Name = "dgDatecolErrNo";
            this.dgDatecolErrNo.Visible = false;
            // 
            // dgDatecolFileName
            // 
            this.dgDatecolFileName.HeaderText = "ファイル名";
            this.dgDatecolFileName.Name = "dgDatecolFileName";
            this.dgDatecolFileName.Visible = false;
            // 
            // dgDatecolMessage
            // 
            this.dgDatecolMessage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            dataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgDatecolMessage.DefaultCellStyle = dataGridViewCellStyle18;
            this.dgDatecolMessage.HeaderText = "メッセージ";
            this.dgDatecolMessage.Name = "dgDatecolMessage";
            // 
            // dgSumcolNo
            // 
            this.dgSumcolNo.HeaderText = "No";
            this.dgSumcolNo.Name = "dgSumcolNo";
            this.dgSumcolNo.Width = 60;
            // 
            // dgSumcolErrNo
            // 
            this.dgSumcolErrNo.HeaderText = "エラー番号";
            this.dgSumcolErrNo.Name = "dgSumcolErrNo";
            this.dgSumcolErrNo.Visible = false;
            // 
            // dgSumcolFolder
            // 
            this.dgSumcolFolder.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.dgSumcolFolder.HeaderText = "フォルダ名";
            this.dgSumcolFolder.Name = "dgSumcolFolder";
            // 
            // dgSumcolFileNum
            // 
            this.dgSumcolFileNum.HeaderText = "ファイル数";
            this.dgSumcolFileNum.Name = "dgSumcolFileNum";
            // 
            // dgAllcolNo
            // 
            this.dgAllcolNo.HeaderText = "No";
            this.dgAllcolNo.Name = "dgAllcolNo";
            this.dgAllcolNo.Width = 40;
            // 
            // dgAllcolMedia
            // 
            this.dgAllcolMedia.HeaderText = "ﾒﾃﾞｨｱ";
            this.dgAllcolMedia.Name = "dgAllcolMedia";
            this.dgAllcolMedia.Visible = false;
            this.dgAllcolMedia.Width = 60;
            // 
            // dgAllcolErrNo
            // 
            this.dgAllcolErrNo.HeaderText = "エラー番号";
            this.dgAllcolErrNo.Name = "dgAllcolErrNo";
            this.dgAllcolErrNo.Visible = false;
            // 
            // dgAllcolIndexFile
            // 
            this.dgAllcolIndexFile.HeaderText = "管理ファイル名";
            this.dgAllcolIndexFile.Name = "dgAllcolIndexFile";
            // 
            // dgAllcolFileName
            // 
            dataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgAllcolFileName.DefaultCellStyle = dataGridViewCellStyle19;
            this.dgAllcolFileName.HeaderText = "ファイル名";
            this.dgAllcolFileName.Name = "dgAllcolFileName";
            // 
            // dgAllcolTagName
            // 
            dataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgAllcolTagName.DefaultCellStyle = dataGridViewCellStyle20;
            this.dgAllcolTagName.HeaderText = "タグ名";
            this.dgAllcolTagName.Name = "dgAllcolTagName";
            // 
            // dgAllcolKisai
            // 
            dataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgAllcolKisai.DefaultCellStyle = dataGridViewCellStyle21;
            this.dgAllcolKisai.HeaderText = "記載内容";
            this.dgAllcolKisai.Name = "dgAllcolKisai";
            this.dgAllcolKisai.Width = 150;
            // 
            // dgAllcolMessage
            // 
            this.dgAllcolMessage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            dataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgAllcolMessage.DefaultCellStyle = dataGridViewCellStyle22;
            this.dgAllcolMessage.HeaderText = "メッセージ";
            this.dgAllcolMessage.Name = "dgAllcolMessage";
            // 
            // Form1
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(837, 578);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.menuStrip1);
            this.Controls.Add(this.tabControl1);
            this.MainMenuStrip = this.menuStrip1;
            this.Name = "Form1";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "電子成果品チェック結果";
            this.Load += new System.EventHandler(this.Form1_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dgFile)).EndInit();
            this.tabControl1.ResumeLayout(false);
            this.tabPage9.ResumeLayout(false);
            this.tabPage9.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgErrEtc)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgMediaNum)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgErrorCounter)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgYoryo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgIndexInfo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgSeikaTitle)).EndInit();
            this.tabPage1.ResumeLayout(false);
            this.tabPage2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgXml)).EndInit();
            this.tabPage3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgPdf)).EndInit();
            this.tabPage4.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgSuv)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgCad)).EndInit();
            this.tabPage6.ResumeLayout(false);
            this.tabPage6.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgDateP)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgDate)).EndInit();
            this.tabPage7.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgSum)).EndInit();
            this.tabPage5.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgAll)).EndInit();
            this.tabPage8.ResumeLayout(false);
            this.tabPage10.ResumeLayout(false);
            this.tabPage10.PerformLayout();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.DataGridView dgFile;
        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem toolMenuFile;
        private System.Windows.Forms.ToolStripMenuItem toolMenuExit;
        private System.Windows.Forms.DataGridView dgXml;
        private System.Windows.Forms.TabPage tabPage3;
        private System.Windows.Forms.DataGridView dgPdf;
        private System.Windows.Forms.TabPage tabPage4;
        private System.Windows.Forms.DataGridView dgCad;
        private System.Windows.Forms.ToolStripMenuItem toolMenuPrint;
        private System.Windows.Forms.ToolStripStatusLabel lblStatus;
        private System.Windows.Forms.ToolStripProgressBar toolStripProgressBar1;
        private System.Windows.Forms.TabPage tabPage5;
        private System.Windows.Forms.DataGridView dgAll;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg2colNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg2colMedia;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg2colErrNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg2colIndexFile;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg2colFileName;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg2colTagName;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg2colKisai;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg2colMessage;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgAllcolNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgAllcolMedia;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgAllcolErrNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgAllcolIndexFile;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgAllcolFileName;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgAllcolTagName;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgAllcolKisai;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgAllcolMessage;
        private System.Windows.Forms.TabPage tabPage6;
        private System.Windows.Forms.DataGridView dgDate;
        private System.Windows.Forms.TabPage tabPage7;
        private System.Windows.Forms.DataGridView dgSum;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgSumcolNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgSumcolErrNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgSumcolFolder;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgSumcolFileNum;
        private System.Windows.Forms.ToolStripMenuItem toolMenuPrinting;
        private System.Windows.Forms.ToolStripMenuItem toolMenuPrintPreview;
        private System.Windows.Forms.ToolStripMenuItem toolMenuXmlPrint;
        private System.Windows.Forms.TabPage tabPage8;
        private System.Windows.Forms.WebBrowser webBrowser1;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgPdfcolNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgPdfMedia;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgPdfcolErrNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgPdfcolFileName;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgPdfcolMessage;
        private System.Windows.Forms.TabPage tabPage9;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.DataGridView dgSeikaTitle;
        private System.Windows.Forms.DataGridViewTextBoxColumn colSeikaTitleName;
        private System.Windows.Forms.DataGridViewTextBoxColumn colSeikaTitleValue;
        private System.Windows.Forms.DataGridView dgIndexInfo;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.DataGridView dgErrorCounter;
        private System.Windows.Forms.DataGridView dgYoryo;
        private System.Windows.Forms.DataGridViewTextBoxColumn colYoryoName;
        private System.Windows.Forms.TabPage tabPage10;
        private System.Windows.Forms.TextBox txtErrorRtf;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.DataGridViewTextBoxColumn colIndexInfoName;
        private System.Windows.Forms.DataGridViewTextBoxColumn colIndexInfoErrCnt;
        private System.Windows.Forms.DataGridViewTextBoxColumn colIndexInfoWarCnt;
        private System.Windows.Forms.ToolStripMenuItem toolMenuPdfView;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox txtErrorCsv;
        private System.Windows.Forms.ToolStripMenuItem toolMenuProp;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem1;
        private System.Windows.Forms.TabPage tabPage11;
        private System.Windows.Forms.ToolStripMenuItem toolMenuViewSetting;
        private System.Windows.Forms.ToolStripMenuItem toolMenuViewDetail;
        private System.Windows.Forms.DataGridView dgMediaNum;
        private System.Windows.Forms.DataGridViewTextBoxColumn colMediaNum;
        private System.Windows.Forms.DataGridView dgDateP;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg1colNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg1colMedia;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg1colErrNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg1colFileName;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg1colMessage;
        private System.Windows.Forms.DataGridView dgErrEtc;
        private System.Windows.Forms.DataGridViewTextBoxColumn colErrEtc;
        private System.Windows.Forms.DataGridViewTextBoxColumn colIndexTagName;
        private System.Windows.Forms.DataGridViewTextBoxColumn colIndexTagData;
        private System.Windows.Forms.DataGridViewCheckBoxColumn colIndexCheck;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgDatePcolNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgDatePcolMedia;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgDatePcolErrNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgDatePcolFileName;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgDatePcolMessage;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgDatecolNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgDatecolMedia;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgDatecolErrNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgDatecolFileName;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgDatecolMessage;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg4colNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg4colMedia;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg4ErrNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg4colKousyu;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg4colFilename;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg4colNgNum;
        private System.Windows.Forms.DataGridViewTextBoxColumn dg4colMessage;
        private System.Windows.Forms.DataGridView dgSuv;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgSuvcolNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgSuvErrNo;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgSuvcolFilename;
        private System.Windows.Forms.DataGridViewTextBoxColumn dgSuvcolMessage;
    }
}
