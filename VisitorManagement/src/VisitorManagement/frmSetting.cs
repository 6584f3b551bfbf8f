/*
 * Provides the settings dialog, which loads its values from Setting.xml, lets the user edit them
 * and writes them back, and can also send card-lock settings to a card reader. On Load, Initialize
 * fills every list and applies the permission check, then LoadSetting selects the stored values,
 * so those two must run in that order. Then a reader search runs, and the result decides whether
 * the reader panels are shown. Save checks the input, writes every key to the same MyXML object
 * that LoadSetting created, and updates the main form. If a reader was found, Save then sends the
 * card-lock settings to it asynchronously, and the callback closes the dialog.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using DevComponents.DotNetBar.Rendering;
using VisitorManagement.TOOL;
using FCardCDrive;
using System.Drawing.Printing;
using FCARD.Common;
using FCARD.Common.Extensions;
using FCardCDrive.Connect;

namespace VisitorManagement
{
    public partial class frmSetting : frmStyle
    {
        /// <summary>
        /// Connection object taken from MainBLL.IO at Load; SaveReaderPar sends its reader command
        /// through it.
        /// </summary>
        private ConnectMain mIO = null;
        /// <summary>
        /// First reader reported by the search; it stays null if none is found, and then the reader
        /// panels stay hidden.
        /// </summary>
        private ReaderDetial mReader = null;//控卡读头

        /// <summary>
        /// Created in LoadSetting and reused by btnSave_Click, so Save depends on Load having run
        /// first.
        /// </summary>
        MyXML xml = null;
        frmMain mParent = null;
        /// <summary>
        /// Resolved against the process's current directory, not the folder the executable is in.
        /// </summary>
        String xmlPath = System.IO.Path.Combine(System.Environment.CurrentDirectory, "Setting.xml");
        /// <summary>
        /// Leaves mParent null; the other constructor supplies the main form that Save updates.
        /// </summary>
        public frmSetting()
        {
            // UpdateTexts runs after InitializeComponent because it translates the designer text
            // that InitializeComponent sets.
            InitializeComponent();
            UpdateTexts();
        }
        public frmSetting(frmMain frmMain)
        {
            mParent = frmMain;
            InitializeComponent();
            UpdateTexts();
        }
        /// <summary>
        /// 多语言设置
        /// </summary>
        public override void UpdateTexts()
        {
            // Each control's current text is used as the I18N key and replaced by the lookup
            // result. If this method is called a second time, the already-translated text becomes
            // the key.
            label2.Text = I18N.GetString(label2.Text);
            label1.Text = I18N.GetString(label1.Text);
            cmbDay.Text = I18N.GetString(cmbDay.Text);
            btnSave.Text = I18N.GetString(btnSave.Text);
            btnExit.Text = I18N.GetString(btnExit.Text);
            label6.Text = I18N.GetString(label6.Text);
            cmbResetTime.Text = I18N.GetString(cmbResetTime.Text);
            label7.Text = I18N.GetString(label7.Text);
            label8.Text = I18N.GetString(label8.Text);
            cmbCardNum.Text = I18N.GetString(cmbCardNum.Text);
            label9.Text = I18N.GetString(label9.Text);
            groupPanel1.Text = I18N.GetString(groupPanel1.Text);
            groupPanel2.Text = I18N.GetString(groupPanel2.Text);
            groupPanel3.Text = I18N.GetString(groupPanel3.Text);
            label3.Text = I18N.GetString(label3.Text);
            ckbAutoBackup.Text = I18N.GetString(ckbAutoBackup.Text);
            btnSelectPath.Text = I18N.GetString(btnSelectPath.Text);
            txtPath.Text = I18N.GetString(txtPath.Text);
            label5.Text = I18N.GetString(label5.Text);
            label4.Text = I18N.GetString(label4.Text);
            txtTitle.Text = I18N.GetString(txtTitle.Text);
            label10.Text = I18N.GetString(label10.Text);
            groupPanel4.Text = I18N.GetString(groupPanel4.Text);
            label12.Text = I18N.GetString(label12.Text);
            CmbVideoSource.Text = I18N.GetString(CmbVideoSource.Text);
            groupPanel5.Text = I18N.GetString(groupPanel5.Text);
            ChkPrintDocument.Text = I18N.GetString(ChkPrintDocument.Text);
            label11.Text = I18N.GetString(label11.Text);
            CmbPrintList.Text = I18N.GetString(CmbPrintList.Text);
            TxtPrintBottomText.Text = I18N.GetString(TxtPrintBottomText.Text);
            label13.Text = I18N.GetString(label13.Text);
            grpReaderBytes.Text = I18N.GetString(grpReaderBytes.Text);
            CmbICCheckDataIndex.Text = I18N.GetString(CmbICCheckDataIndex.Text);
            LblICCheckDataIndex.Text = I18N.GetString(LblICCheckDataIndex.Text);
            TxtICCheckData.Text = I18N.GetString(TxtICCheckData.Text);
            LblICCheckData.Text = I18N.GetString(LblICCheckData.Text);
            LblICCheckDataUse.Text = I18N.GetString(LblICCheckDataUse.Text);
            sButICCheckDataUse.Text = I18N.GetString(sButICCheckDataUse.Text);
            CmbICCheckPWDType.Text = I18N.GetString(CmbICCheckPWDType.Text);
            LblICCheckPWDType.Text = I18N.GetString(LblICCheckPWDType.Text);
            CmbICCheckSectionType.Text = I18N.GetString(CmbICCheckSectionType.Text);
            lblICCheckSectionType.Text = I18N.GetString(lblICCheckSectionType.Text);
            TxtICCheckSectionPWD.Text = I18N.GetString(TxtICCheckSectionPWD.Text);
            lblICCheckSectionPWD.Text = I18N.GetString(lblICCheckSectionPWD.Text);
            CmbICCheckSection.Text = I18N.GetString(CmbICCheckSection.Text);
            lblICCheckSection.Text = I18N.GetString(lblICCheckSection.Text);
            label15.Text = I18N.GetString(label15.Text);
            sButICCheckUse.Text = I18N.GetString(sButICCheckUse.Text);
            sgReaderLockCard.Text = I18N.GetString(sgReaderLockCard.Text);
            label14.Text = I18N.GetString(label14.Text);
            CmbOutputType.Text = I18N.GetString(CmbOutputType.Text);
            label16.Text = I18N.GetString(label16.Text);
            CmbOutputCardType.Text = I18N.GetString(CmbOutputCardType.Text);
            sbutCardAutoDelete.Text = I18N.GetString(sbutCardAutoDelete.Text);
            label17.Text = I18N.GetString(label17.Text);
            label18.Text = I18N.GetString(label18.Text);
            chkPaper_72mm.Text = I18N.GetString(chkPaper_72mm.Text);
            chkPaper_B7.Text = I18N.GetString(chkPaper_B7.Text);
            // A SwitchButton's visible labels are OnText and OffText, so they are translated apart
            // from Text.
            sbutCardAutoDelete.OffText = I18N.GetString(sbutCardAutoDelete.OffText);
            sbutCardAutoDelete.OnText = I18N.GetString(sbutCardAutoDelete.OnText);
        }
        private void frmSetting_Load(object sender, EventArgs e)
        {
            // Initialize has to fill the combo boxes before LoadSetting can select stored entries
            // in them.
            Initialize();
            LoadSetting();
            // Replaces the caption that Initialize set.
            Caption = I18N.GetString("系统设置");
            // The search reports back through SearchReaderResul. The panels are hidden next, and
            // only that callback can show them again.
            MainBLL.SearchReader(SearchReaderResul);
            sgReaderLockCard.Visible = false;//控卡读头参数不可见
            grpReaderBytes.Visible = false;
            mIO = MainBLL.IO;
        }
        private void SearchReaderResul(List<ReaderDetial> lst)
        {
            // The callback may arrive on a thread other than the UI thread, so the control changes
            // are marshalled through Invoke.
            Invoke(new Action(() =>
            {
                // If the list is empty, both panels stay hidden and mReader stays null. That makes
                // btnSave_Click close the dialog without contacting a reader.
                if (lst.Count > 0)
                {
                    sgReaderLockCard.Visible = true;//存在控卡
                    grpReaderBytes.Visible = true;//存在控卡
                    mReader = lst[0];
                }
            }));
        }
        /// <summary>
        /// 加载配置信息
        /// </summary>
        private void LoadSetting()
        {
            // Re-reads the file each time, and btnSave_Click writes back into this same object.
            xml = new MyXML(xmlPath);
            //卡片张数
            String sValue = xml.GetElementValue("MaxCard", "");
            // Items 1 to 20 sit at indices 0 to 19, so a stored "5" selects index 4. The
            // translated no-limit text selects index 20, the entry added last in Initialize.
            if (sValue != I18N.GetString("无限制"))
            {
                cmbCardNum.SelectedIndex = Convert.ToInt32(sValue) - 1;
            }
            else
            {
                cmbCardNum.SelectedIndex = 20;
            }
            //界面重置
            String sResetTime = xml.GetElementValue("MaxSecond", "");
            // Items are stored as ints and compared by their text, so a stored "30" matches item
            // 30. If nothing matches, the 3-second default from Initialize stays selected.
            for (int i = 0; i < cmbResetTime.Items.Count; i++)
            {
                if (cmbResetTime.Items[i].ToString() == sResetTime)
                {
                    cmbResetTime.SelectedIndex = i;
                    break;
                }
            }

            //启用过期，卡片失效
            if(xml.GetElementValue("CardAutoDelete","")=="1")
            {
                this.sbutCardAutoDelete.Value = true;
            }
            else
            {
                this.sbutCardAutoDelete.Value = false;
            }
            //日记保存时间
            String sDay = xml.GetElementValue("SystemLog", "");
            // Matched the same way as the reset time; with no match, the first entry (30 days)
            // stays selected.
            for (int i = 0; i < cmbDay.Items.Count; i++)
            {
                if (cmbDay.Items[i].ToString() == sDay)
                {
                    cmbDay.SelectedIndex = i;
                    break;
                }
            }
            //是否自动备份数据库
            String sAutoBackup = xml.GetElementValue("AutoBackup", "");
            //备份数据库副本文件路径
            String sAutoBackupPath = xml.GetElementValue("AutoBackupPath", "");
            if (sAutoBackupPath != null)
            {
                txtPath.Text = sAutoBackupPath;
                // Only the exact lowercase "true" that btnSave_Click writes ticks the box.
                if (sAutoBackup == "true")
                {
                    ckbAutoBackup.Checked = true;
                }
                else
                {
                    ckbAutoBackup.Checked = false;
                }
            }
            //标题
            String sTitle = xml.GetElementValue("Title", "");
            txtTitle.Text = sTitle.Trim();
            //中间窗体
            //打印访客单
            sValue = xml.GetElementValue("PrintDocument", "");
            if (sValue != null)
            {
                // Same lowercase "true" rule as AutoBackup.
                if (sValue == "true")
                {
                    ChkPrintDocument.Checked = true;
                }
                else
                {
                    ChkPrintDocument.Checked = false;
                }
            }
                //打印纸张
                sValue = xml.GetElementValue("PrintPaper", "");
                if (sValue != null)
                {
                    // Only "B7" selects the chkPaper_B7 radio; any other value, including an empty
                    // one, selects the 72mm radio.
                    if (sValue == "B7")
                    {
                        chkPaper_B7.Checked = true;
                    }
                    else
                    {
                        chkPaper_72mm.Checked = true;
                    }
                }
                //获取打印机
                sValue = xml.GetElementValue("PrintDocumentDrive", "");
            CmbPrintList.Items.Clear();   
            // The list is rebuilt from the printers installed now. The stored printer is selected
            // only if it is still installed. Otherwise nothing is selected, and saving would then
            // write empty text.
            foreach (String sPrintName in PrinterSettings.InstalledPrinters)
            {
                CmbPrintList.Items.Add(sPrintName);
                if (sValue != null)
                {
                    if (sPrintName == sValue)
                    {
                        CmbPrintList.SelectedIndex = CmbPrintList.Items.Count - 1;
                    }
                }
            }
            //打印下方文字
            sValue = xml.GetElementValue("PrintBottomText", "");
            // Only a null value brings back the default footer; an empty stored string stays
            // empty.
            if (sValue == null)
                TxtPrintBottomText.Text = I18N.GetString("欢迎使用智能访客管理系统！");
            else
                TxtPrintBottomText.Text = sValue;
            //右边底部
            //视频

            String sUSBVideoName = xml.GetElementValue("USBVideoName", "");
            String sUSBDefaultName = string.Empty;
            if (sUSBVideoName != null)
                sUSBDefaultName = sUSBVideoName;
            CmbVideoSource.Items.Clear();
            // Enumerates DirectShow video input devices, and the stored camera is selected by
            // exact name. Since the list was just cleared, the loop index i2 is also the item
            // index.
            AForge.Video.DirectShow.FilterInfoCollection videoDevices = new AForge.Video.DirectShow.FilterInfoCollection(AForge.Video.DirectShow.FilterCategory.VideoInputDevice);

            for (int i2 = 0; i2 < videoDevices.Count; i2++)
            {
                CmbVideoSource.Items.Add(videoDevices[i2].Name);
                if (sUSBDefaultName.Equals(videoDevices[i2].Name))
                    CmbVideoSource.SelectedIndex = i2;
            }
            videoDevices = null;
            //后面的底下控卡参数
            sValue = xml.GetElementValue("ReaderBytes", "3");
            String[] stBytesIndexValue = { "2", "3", "4" };
            int[] ibytesSelectindex={0,1,2};
            int index = Array.FindIndex(stBytesIndexValue, x => x.Equals(sValue));
            if (index >= 0)
            {
                CmbOutputType.SelectedIndex = ibytesSelectindex[index];
            }
            sValue = xml.GetElementValue("ReaderSort", "");
            int iReaderSort = 0;
            // Only 0 and 1 are accepted, matching the two sort options; anything else keeps index
            // 0.
            if (int.TryParse(sValue, out iReaderSort))
            {
                if (iReaderSort == 0 || iReaderSort == 1)
                {
                    CmbOutputCardType.SelectedIndex=iReaderSort;
                }
            }
            //load IC卡卡密设置
            sValue = xml.GetElementValue("ReaderCardLock", "");
            if (!string.IsNullOrWhiteSpace(sValue))
            {
                // Eight fields in the order btnSave_Click writes them: use flag, sector index,
                // sector password, key type index, encryption type index, data-use flag, data
                // start index, data text. The flags were written by bool.ToString, so they are
                // compared with "True".
                String[] stArr = sValue.Split(',');
                sButICCheckUse.Value = stArr[0] == "True";
                CmbICCheckSection.SelectedIndex = int.Parse(stArr[1]);
                TxtICCheckSectionPWD.Text = stArr[2];
                CmbICCheckSectionType.SelectedIndex = int.Parse(stArr[3]);
                CmbICCheckPWDType.SelectedIndex = int.Parse(stArr[4]);
                sButICCheckDataUse.Value = stArr[5] == "True";
                CmbICCheckDataIndex.SelectedIndex = int.Parse(stArr[6]);
                TxtICCheckData.Text = stArr[7];
            }
            // Sets the reader panel's visibility to match the loaded switches, even when assigning
            // Value did not change anything.
            ShowICCheckPanel();
        }
        /// <summary>
        /// 初始化操作，如果是普通管理，只能进行查询操作
        /// </summary>
        private void Initialize()
        {
            // Users below Modify can still view every setting but cannot save or pick a backup
            // path. Because cmbDay_KeyDown checks btnSave.Enabled, Enter cannot save for them
            // either.
            if (CurrentUser.CurUser.SettingPms < (int)Permission.Modify)
            {
                btnSave.Enabled = false;
                btnSelectPath.Enabled = false;
                MessageBox.Show(I18N.GetString("由于当前账户权限不足，只能进行查询设置操作。"));
            }
            Caption = I18N.GetString("系统基础设置");
            // Adds 371 choices, from 30 to 400 days.
            for (int i = 30; i < 401; i++)
                cmbDay.Items.Add(i);
            cmbDay.SelectedIndex = 0;
            //初始化卡片张数
            for (int i = 1; i < 21; i++)
            {
                cmbCardNum.Items.Add(i);
            }
            // The no-limit entry ends up at index 20, which LoadSetting relies on.
            cmbCardNum.Items.Add(I18N.GetString("无限制"));
            cmbCardNum.SelectedIndex = 0;
            //初始化界面重置时间
            cmbResetTime.Items.Add(3);
            cmbResetTime.Items.Add(5);
            cmbResetTime.Items.Add(10);
            cmbResetTime.Items.Add(15);
            cmbResetTime.Items.Add(30);
            cmbResetTime.Items.Add(60);
            cmbResetTime.Items.Add(90);
            cmbResetTime.Items.Add(120);
            cmbResetTime.Items.Add(180);
            cmbResetTime.Items.Add(300);
            cmbResetTime.SelectedIndex = 0;
            IniICCheckPassword();
        }
        /// <summary>
        /// 初始化IC卡验证密码
        /// </summary>
        private void IniICCheckPassword()
        {
            // Each translated resource string is split on commas, so every translation must keep
            // the same number of comma-separated parts. The list positions are what get stored and
            // sent.
            String[] stBytes = I18N.GetString("二字节,三字节,四字节").Split(',');
            CmbOutputType.Items.AddRange(stBytes);
            CmbOutputType.SelectedIndex = 1;
            stBytes = I18N.GetString("高位在前，低位在后,低位在前，高位在后").Split(',');
            CmbOutputCardType.Items.AddRange(stBytes);
            CmbOutputCardType.SelectedIndex = 0;
            // Sectors 0 to 15 are listed, and sector 4 is the default.
            for (int i = 0; i < 16; i++)
            {
                CmbICCheckSection.Items.Add(i);
            }
            CmbICCheckSection.SelectedIndex = 4;
            // Start-byte choices run from 0 to 47.
            string[] stIndexArr = new string[48];
            for (int i = 0; i < 48; i++) stIndexArr[i] = i.ToString();
            CmbICCheckDataIndex.Items.AddRange(stIndexArr);
            CmbICCheckDataIndex.SelectedIndex = 0;
            CmbICCheckSectionType.Items.AddRange(I18N.GetString("A密钥,B密钥").Split(','));
            CmbICCheckSectionType.SelectedIndex = 0;
            CmbICCheckPWDType.Items.AddRange(I18N.GetString("不加密,RC4").Split(','));
            CmbICCheckPWDType.SelectedIndex = 0;
            // The handlers are attached only after the defaults above are set, so those defaults
            // do not fire them. LoadSetting's later changes do fire them.
            sButICCheckUse.ValueChanged += new EventHandler(sButICCheckUse_ValueChanged);
            sButICCheckDataUse.ValueChanged += new EventHandler(sButICCheckDataUse_ValueChanged);
            ShowICCheckPanel();
            ShowICCheckDataPanel();
        }
        /// <summary>
        /// 检查控卡密码
        /// </summary>
        /// <param name="sPWD"></param>
        /// <returns></returns>
        private bool CheckICPWD(String sPWD)
        {
            // The designer limits the text box to 12 characters, so in practice only exactly 12
            // characters pass. Non-hex text is then rejected by IsHex. Each failure shows its own
            // message and returns false.
            if (sPWD.Length < 12)
            {
                MsgBox(I18N.GetString("扇区密码长度不正确！"), 16, I18N.GetString("错误"));
                return false;
            }
            if (!sPWD.IsHex())
            {
                MsgBox(I18N.GetString("扇区密码由字符[0-9][A-F][a-f]组成！"), 16, I18N.GetString("错误"));
                return false;
            }
            return true;
        }
        private void sButICCheckUse_ValueChanged(object sender, EventArgs e)
        {
            ShowICCheckPanel();
        }
        /// <summary>
        /// 显示控卡验证设置面板
        /// </summary>
        private void ShowICCheckPanel()
        {
            // The sector, password, key-type and encryption fields, and the data-use switch,
            // follow the main switch. The data fields are then updated through
            // ShowICCheckDataPanel.
            bool bState = sButICCheckUse.Value;
            lblICCheckSection.Visible = bState;
            CmbICCheckSection.Visible = bState;
            lblICCheckSectionPWD.Visible = bState;
            TxtICCheckSectionPWD.Visible = bState;
            lblICCheckSectionType.Visible = bState;
            CmbICCheckSectionType.Visible = bState;
            LblICCheckPWDType.Visible = bState;
            CmbICCheckPWDType.Visible = bState;

            LblICCheckDataUse.Visible = bState;
            sButICCheckDataUse.Visible = bState;

            ShowICCheckDataPanel();
        }
        private void sButICCheckDataUse_ValueChanged(object sender, EventArgs e)
        {
            ShowICCheckDataPanel();
        }
        /// <summary>
        /// 显示控卡数据验证面板
        /// </summary>
        private void ShowICCheckDataPanel()
        {
            bool bState = sButICCheckDataUse.Value;
            // The data fields show only when both switches are on, so turning the main switch off
            // hides them even if the data switch is on.
            if (!sButICCheckUse.Value) bState = false;
            LblICCheckDataIndex.Visible = bState;
            CmbICCheckDataIndex.Visible = bState;
            LblICCheckData.Visible = bState;
            TxtICCheckData.Visible = bState;
        }
        private void btnExit_Click(object sender, EventArgs e)
        {
            Close();
        }
        /// <summary>
        /// 保存
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnSave_Click(object sender, EventArgs e)
        {
            // Both checks run before anything is written, so a rejected save leaves Setting.xml
            // and the main form as they were.
            if (ckbAutoBackup.Checked && string.IsNullOrEmpty(txtPath.Text))
            {
                MessageBox.Show(I18N.GetString("请选择备份路径。"), I18N.GetString("提示"));
                return;
            }
            // The password is checked only when the reader panel is visible and card locking is
            // on.
            if (sgReaderLockCard.Visible && sButICCheckUse.Value && !CheckICPWD(TxtICCheckSectionPWD.Text))
            {
                return;
            }
            SystemLogBLL systemLogBll = new SystemLogBLL();
            systemLogBll.SetSystem();
            //卡片张数
            xml.SetElementValue("MaxCard", cmbCardNum.Text);
            // The "no limit" entry is no limit at all, as the registration desk reads it at start.
            int curMaxCard = cmbCardNum.Text == I18N.GetString("无限制") ? int.MaxValue : int.Parse(cmbCardNum.Text);
            // The new limit is pushed to the main form straight away, as well as written to the
            // file.
            mParent.GetUI().setMaxCard(curMaxCard);
            //界面重置
            xml.SetElementValue("MaxSecond", cmbResetTime.Text);
            //启用过期，卡片失效
            if (sbutCardAutoDelete.Value)
            {
                xml.SetElementValue("CardAutoDelete", "1");
            }
            else
            {
                xml.SetElementValue("CardAutoDelete", "0");
            }
            //日记保存时间
            xml.SetElementValue("SystemLog", cmbDay.Text);
            //添加数据库副本设置相关系统配置项
            string autoBackup = "false";
            if (ckbAutoBackup.Checked)
            {
                autoBackup = "true";
            }
            xml.SetElementValue("AutoBackup", autoBackup);
            xml.SetElementValue("AutoBackupPath", txtPath.Text);
            //标题
            xml.SetElementValue("Title", txtTitle.Text.Trim());
            //右边窗体设置
            //视频
            String sValue = CmbVideoSource.Text;
            xml.SetElementValue("USBVideoName", CmbVideoSource.Text);
            // The main form reloads the camera by the name now selected.
            mParent.GetUI().ReLoadCamrea(sValue);

            //添加打印访客单到配置文件
            string printDocument = "false";
            if (ChkPrintDocument.Checked)
            {
                printDocument = "true";
            }

            xml.SetElementValue("PrintDocument", printDocument);
            xml.SetElementValue("PrintDocumentDrive", CmbPrintList.Text);
            if(chkPaper_B7.Checked)
            {
                xml.SetElementValue("PrintPaper", "B7");
            }
            else
            {
                xml.SetElementValue("PrintPaper", "72mm");
            }
            xml.SetElementValue("PrintBottomText", TxtPrintBottomText.Text);
            //下方，控卡参数
            string[] stBytesValue = { "2", "3", "4" };
            int[] ibytesSelectindex = { 0, 1, 2 };
            // ibytesSelectindex is the identity mapping, so index equals SelectedIndex: selecting
            // "四字节" at index 2 writes "4".
            int index = Array.FindIndex(ibytesSelectindex, x => x.Equals(CmbOutputType.SelectedIndex));
            xml.SetElementValue("ReaderBytes", stBytesValue[index]);
            xml.SetElementValue("ReaderSort", CmbOutputCardType.SelectedIndex.ToString());
            StringBuilder strBud = new StringBuilder(1024);
            // Builds the eight-field line that LoadSetting splits on commas. Field order must stay
            // the same in both methods.
            strBud.Append(sButICCheckUse.Value.ToString());
            strBud.Append(",");
            strBud.Append(CmbICCheckSection.SelectedIndex.ToString());
            strBud.Append(",");
            strBud.Append(TxtICCheckSectionPWD.Text);
            strBud.Append(",");
            strBud.Append(CmbICCheckSectionType.SelectedIndex.ToString());
            strBud.Append(",");
            strBud.Append(CmbICCheckPWDType.SelectedIndex.ToString());
            strBud.Append(",");
            strBud.Append(sButICCheckDataUse.Value.ToString());
            strBud.Append(",");
            strBud.Append(CmbICCheckDataIndex.SelectedIndex.ToString());
            strBud.Append(",");
            strBud.Append(TxtICCheckData.Text);
            xml.SetElementValue("ReaderCardLock", strBud.ToString());
            // All keys are written to disk in a single save, after every value has been set.
            xml.Save(xmlPath);

            //刷新标题显示名称
            mParent.SetLabTitle();
            // When no reader was found, the dialog closes once the file is saved.
            if (!sgReaderLockCard.Visible)//控卡节点不可访问
            {
                this.Close();
                return;
            }
            // Both buttons stay disabled until the reader answers, which also blocks Enter and
            // Escape in cmbDay_KeyDown. One of the callbacks then closes the form.
            btnSave.Enabled = false;
            btnExit.Enabled = false;
            SaveReaderPar();
        }
        /// <summary>
        /// 将参数保存到控卡读头
        /// </summary>
        private void SaveReaderPar()
        {
            bool bUse = sButICCheckUse.Value;
            byte bSection = (byte)CmbICCheckSection.SelectedIndex;
            // The device expects numbers starting at 1: key A is sent as 1 and key B as 2.
            // Likewise, no encryption is sent as 1 and RC4 as 2.
            byte bSectionType = (byte)(CmbICCheckSectionType.SelectedIndex + 1);
            string sPassword = this.TxtICCheckSectionPWD.Text;
            byte bPasswordType = (byte)(CmbICCheckPWDType.SelectedIndex + 1);
            bool blDataUse = sButICCheckDataUse.Value;
            byte bDataIndex = (byte)CmbICCheckDataIndex.SelectedIndex;
            byte bDataLength = 0;
            string stData = string.Empty;
            if (blDataUse)
            {
                stData = TxtICCheckData.Text;
                // Two hex characters make one byte, so the 32-character maximum gives 16. Integer
                // division drops an odd last character, so "ABC" gives 1.
                bDataLength = (byte)(stData.Length / 2);
            }
            // Uses the COM port and address of the reader found during Load.
            ConnectInfo connInfo = MainBLL.GetReaderConnInfo( mReader.COM, mReader.Addr);
            // Completion, timeout and connection error each show their own message on the UI
            // thread and then close the form. Exactly one of them ends the wait.
            connInfo.CommandAchieve = (r1, r, reqid) =>
            {
                Invoke(new Action(() =>
                {
                    MsgBox(I18N.GetString("发卡器参数设置完毕！"), 64, I18N.GetString("提示"));
                    Close();
                }));
            };
            connInfo.CommandTimeout = (r1, r, t, reqid) =>
            {
                Invoke(new Action(() =>
                {
                    MsgBox(I18N.GetString("发卡器参数设置超时！"), 64, I18N.GetString("提示"));
                    Close();
                }));
            };
            connInfo.ConnectError = (t, err, reqid) =>
            {
                Invoke(new Action(() =>
                {
                    MsgBox(I18N.GetString("发卡器参数设置失败！"), 64, I18N.GetString("提示"));
                    Close();
                }));
            };
            // Sends the command by name, with arguments in the order the command reads them; the
            // result comes only through the callbacks above.
            mIO.Command(connInfo, "SetICCheckPassword", bUse, bSection,
                bSectionType, sPassword, bPasswordType, blDataUse, bDataIndex, bDataLength, stData);

        }

        /// <summary>
        /// Lets lambdas passed as Action go to Control.Invoke, which runs them on the UI thread and
        /// waits until they finish.
        /// </summary>
        private void Invoke(Action act)
        {
            base.Invoke(act);
        }

        /// <summary>
        /// 选择备份路径
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnSelectPath_Click(object sender, EventArgs e)
        {
            // Only a file name is chosen here; nothing is written. The path is saved to
            // Setting.xml when the user saves.
            SaveFileDialog saveFileDialog = new SaveFileDialog();
            saveFileDialog.Filter = I18N.GetString("SQL备份文件") + "(*.SQLBackup)|*.SQLBackup";
            saveFileDialog.RestoreDirectory = true;
            if (saveFileDialog.ShowDialog() == DialogResult.OK)
            {
                String localPath = saveFileDialog.FileName;
                txtPath.Text = localPath;
            }
        }

        /// <summary>
        /// This handler is shared by the form and several controls: Escape acts like Exit and Enter
        /// acts like Save. Each key only acts while the matching button is enabled.
        /// </summary>
        private void cmbDay_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape && btnExit.Enabled)
            {
                btnExit_Click(null, null);
            }
            // Enter pressed in any control wired to this handler, such as txtPath, runs the whole
            // save, including its validation.
            if (e.KeyCode == Keys.Enter && btnSave.Enabled)
            {
                btnSave_Click(null, null);
            }
        }

        private void MsgBox(string sMsg, int Code, string sCaption)
        {
            // Always shows a single OK button with the given caption.
            MessageBox.Show(sMsg, sCaption, MessageBoxButtons.OK);
        }

        private void frmSetting_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Drops the form's reference to the shared connection object.
            mIO = null;
        }

        private void sbutCardAutoDelete_ValueChanged(object sender, EventArgs e)
        {

        }

        private void chkPaper_72mm_MouseEnter(object sender, EventArgs e)
        {
            // Shows the translated label of the 72mm radio as a fading, rectangular tooltip
            // anchored to that control.
            ttMsg.IsBalloon = false;
            ttMsg.UseFading = true;
            ttMsg.Show(I18N.GetString(chkPaper_72mm.Text),chkPaper_72mm );
        }

    }
}
