/*
 * Pushes locally stored teams, workers, entries, attendance, contracts, payrolls and exits to a
 * cloud platform and shows progress on the form. LoadConfig runs on a worker thread at load: it
 * reads the stored credentials, fetches project and contractor data, and may start an upload.
 * btnUpload_Click starts a background loop that runs UploadData, counts down the chosen period and
 * repeats until _Runing is cleared. Each post wraps a serialized object with GetRequestParameter,
 * and most steps then poll AsyncHandleResult.Query with the returned serial code. Results go back
 * to local upload-tracking tables, and failures collect in _ErrorList.
 */
using AccessUploadOfChina.Model;
using AccessUploadOfChina.Service;
using AccessUploadOfChina.View.Helper;
using AccessUploadOfChina.View.Models;
using TalvaRa.Http;
using TalvaRa.Utility;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Serialization;
using AccessUploadOfChina.Utility;
using Department_China_Upload = AccessUploadOfChina.Model.Department_China_Upload;
using Personnel = AccessUploadOfChina.Model.Personnel;
using Personnel_China_Upload = AccessUploadOfChina.Model.Personnel_China_Upload;
using CardRecord_China_Upload = AccessUploadOfChina.Model.CardRecord_China_Upload;

namespace AccessUploadOfChina.View
{
    public partial class FrmMain : BaseForm
    {
        #region 变量
        /// <summary>
        /// This is the form handed to the constructor. FrmMain_FormClosed closes it, so closing
        /// this window also closes that one.
        /// </summary>
        private Form _SupForm;
        /// <summary>
        /// 返回错误数据的业务对象集合
        /// </summary>
        private List<ErrorMsg> _ErrorList = new List<ErrorMsg>();
        /// <summary>
        /// 记录超时操作的次数
        /// </summary>
        private int _TimeOutCount = 0;

        /// <summary>
        /// 控制是否首次运行
        /// </summary>
        private bool _FirstRun = true;
        /// <summary>
        /// 是否正在上传
        /// </summary>
        private bool _Runing;
        /// <summary>
        /// 上传是否已经停止
        /// </summary>
        private bool _Stoped = true;
        /// <summary>
        /// 是否允许关闭窗口
        /// </summary>
        private bool _IsClose;
        /// <summary>
        /// 标题显示 - 开始
        /// </summary>
        private const string _StrStart = "开始";
        /// <summary>
        /// 标题显示 - 停止
        /// </summary>
        private const string _StrStop = "停止";
        /// <summary>
        /// 平台注册的账号
        /// </summary>
        private const string _AppId = "NationalAppId";
        /// <summary>
        /// 平台注册的密码
        /// </summary>
        private const string _Appsecret = "NationalAppsecret";
        /// <summary>
        /// 上次登录的项目
        /// </summary>
        private const string _ProjectCorp = "ProjectCorp";
        /// <summary>
        /// 自动上传的周期序号
        /// </summary>
        private const string _SleepTimeTag="SleepTimeTag";

        private const string _Card3500Name = "一卡通";
        /// <summary>
        /// Filled by GetProjectInfo from the first page of ProjectQuery; a null reply leaves the
        /// earlier list in place. LoadConfig reads its first entry to set the company code and name
        /// sent in the payloads.
        /// </summary>
        private List<ProjectInfo> projects;
        /// <summary>
        /// Holds the modify count from the most recent personnel pass that changed at least one
        /// worker. A pass with no changes leaves the old value, and ShowUploadInfo reads it for its
        /// statistics.
        /// </summary>
        private int _CurrentModifyPersonnelCount = 0;
        /// <summary>
        /// Created in InitUI and kept hidden. GetSubContractor fills it with contractor records,
        /// and SaveAuth stores the CorpCode of the selected one.
        /// </summary>
        private ComboBox cmbProjects;
        private Button btnSetInfo;
        /// <summary>
        /// 日志 - 班组上传数据的文件
        /// </summary>
        private const string _Department_China_Upload = "\\log\\Department_China_Upload.log";
        #endregion
        public FrmMain(Form form)
        {
            _SupForm = form;
            InitializeComponent();
            // InitUI must run after InitializeComponent: it changes the designer controls and
            // fixes the window to the size they produce.
            InitUI();
        }

        #region 方法 - 初始化
        private void InitUI()
        {
            btnUpload.Text = _StrStart;
            // Setting the minimum and maximum to the current size stops the user from resizing the
            // window.
            this.MaximumSize = this.Size;
            this.MinimumSize = this.Size;
            labTimeViewer.Text = string.Empty;

            // Appends the version from Helper.Utility to the title set by the designer.
            this.Text += "Ver" + Helper.Utility.Version;
            labTips.Text = string.Empty;

            // When no saved settings exist, the two check boxes keep their designer state.
            if (TalvaRa.RealNameAccess.Helper.DataPool.DbSetting != null)
            {
                this.chkAutoLogin.Checked = TalvaRa.RealNameAccess.Helper.DataPool.DbSetting.AutoLogin;
                this.chkAutoUpload.Checked = TalvaRa.RealNameAccess.Helper.DataPool.DbSetting.AutoUpload;
            }
            // cmbProjects and btnSetInfo are built here at fixed coordinates and added after the
            // designer controls. Other methods reference them, so this must run before any load or
            // upload.
            this.cmbProjects = new ComboBox();
            this.cmbProjects.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbProjects.FormattingEnabled = true;
            this.cmbProjects.Location = new System.Drawing.Point(222, 78);
            this.cmbProjects.Name = "cmbProjects";
            this.cmbProjects.Size = new System.Drawing.Size(201, 20);
            this.cmbProjects.TabIndex = 16;
            this.cmbProjects.Visible = false;
            this.cmbProjects.SelectedIndexChanged += new System.EventHandler(this.cmbProjects_SelectedIndexChanged);


            this.btnSetInfo = new Button();
            this.Controls.Add(this.cmbProjects);
            this.btnSetInfo.Location = new System.Drawing.Point(556, 0);
            this.btnSetInfo.Name = "btnSetInfo";
            this.btnSetInfo.Size = new System.Drawing.Size(75, 23);
            this.btnSetInfo.TabIndex = 4;
            this.btnSetInfo.Text = "信息配置";
            this.btnSetInfo.UseVisualStyleBackColor = true;
            this.btnSetInfo.Visible = false;
            this.btnSetInfo.Click += new System.EventHandler(this.btnSetInfo_Click);
            this.Controls.Add(this.btnSetInfo);
        }
        #endregion

        #region 方法 - 上传
        /// <summary>
        /// 开始上传
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnUpload_Click(object sender, EventArgs e)
        {
            // The secret must be exactly 32 characters after trimming. The same text is passed to
            // AESEncrypt with every ID number in the worker, entry, attendance and contract steps.
            if (txtAppsecret.Text.Trim().Length != 32)
            {
                MessageBox.Show("密钥长度不正确", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            // cmbSleep gives the period in minutes and the countdown works in seconds, so index 3
            // (20 minutes) gives a sleepTime of 1200.
            int sleepTime = this.GetSleepTime() * 60;
            // The button toggles. When idle (_Runing false and _Stoped true) a click starts a run;
            // otherwise it only asks for a stop. A run that has been told to stop but whose thread
            // is still ending fails both tests, so a click then does nothing.
            if (!_Runing && _Stoped)
            {
                labTips.Text = string.Empty;
                //再次检查是否加载过信息
                if (Helper.Utility.CorpPrjInfo == null)
                {
                    // Helper.Utility.CorpPrjInfo supplies the project and company codes used by
                    // every payload, so the run cannot start without it.
                    MessageBox.Show("请完善“信息配置”中的数据！", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
                // False here means no team is ticked; the user is sent to the team selector opened
                // by btnSelectDept.
                if (!OpeCur.BLLSession.Department_China_Upload.GetSelectedCount())
                {
                    MessageBox.Show("请在“班组选择”中对至少一个班组进行勾选才能上传！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }
                // The length check above has already required a 32-character secret. In practice,
                // therefore, only an empty AppId reaches this branch, and focus goes to that box.
                if (string.IsNullOrEmpty(txtAppId.Text.Trim()) || string.IsNullOrEmpty(txtAppsecret.Text.Trim()))
                {
                    MessageBox.Show("请填写账号以及密钥", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    if (txtAppId.Text.Trim() == string.Empty)
                    { txtAppId.Focus(); return; }
                    if (txtAppsecret.Text.Trim() == string.Empty) { txtAppsecret.Focus(); }
                    return;
                }

                // The flags are set and the inputs locked on the UI thread before the worker
                // starts, so the next click finds _Runing set and counts as a stop request. The
                // AppId, secret, period and team choices cannot change while a run is in progress.
                _Runing = true;
                _Stoped = false;
                btnUpload.Text = _StrStop;
                txtAppId.Enabled = false;
                txtAppsecret.Enabled = false;
                btnSetInfo.Enabled = false;
                btnSelectDept.Enabled = false;
                chkAutoUpload.Enabled = false;
                chkAutoLogin.Enabled = false;
                cmbSleep.Enabled = false;



                // Uploading runs off the UI thread, so every control change inside this block goes
                // through RunOnUIThread.
                RunOnNewThread(() =>
                {
                    Thread.CurrentThread.Name = "UploadThread";
                    // tick marks when the current period began and is reset only when the
                    // countdown runs out, so the upload time counts toward the period. With a 1200
                    // s period and an upload that takes 300 s, the countdown starts at about 900
                    // s.
                    var tick = DateTime.Now;
                    try
                    {
                        do
                        {
                            // uiShow true puts the line in the on-screen log grid as well as the
                            // log text.
                            ShowLog("######### 开始对接数据 #########", uiShow: true);
                            RunOnUIThread(() =>
                            {
                                labTips.Text = string.Empty;
                            });
                            // Errors are kept per pass: the list is emptied before UploadData
                            // refills it, and ShowError rebuilds the error grid from it
                            // afterwards.
                            _ErrorList.Clear();
                            UploadData();
                            ShowError();
                            //等待下一次上传
                            do
                            {
                                // Elapsed seconds since tick, recomputed every 300 ms. The label
                                // refreshes at that rate, and a stop request is noticed within
                                // about 300 ms.
                                var processTime = (int)(DateTime.Now - tick).TotalSeconds;
                                Thread.Sleep(300);

                                // When the elapsed time passes the period, the label is cleared,
                                // tick is reset, and the wait ends so the outer loop can start the
                                // next pass if _Runing is still set.
                                if (processTime > sleepTime)
                                {
                                    RunOnUIThread(() =>
                                    {
                                        labTimeViewer.Text = string.Empty;
                                    });
                                    tick = DateTime.Now;
                                    break;
                                }
                                else
                                {
                                    RunOnUIThread(() =>
                                    {
                                        // Turns the captured elapsed value into seconds left,
                                        // inside the UI callback. For example, 1200 − 110 = 1090 s
                                        // shows as 18 minutes 10 seconds (1090 / 60 = 18, 1090 −
                                        // 1080 = 10). At 60 s or less, only seconds are shown.
                                        processTime = sleepTime - processTime;
                                        if (processTime > 60)
                                        {
                                            int second = 0; int remainTime = processTime;
                                            second = processTime / 60;
                                            remainTime = processTime - second * 60;
                                            labTimeViewer.Text = string.Format("倒计时：{0}分{1}秒", second, remainTime);
                                        }
                                        else
                                            labTimeViewer.Text = string.Format("倒计时：{0}秒", processTime);
                                    });
                                }

                            } while (_Runing);
                            // Reached when a stop request ends the wait. The countdown is cleared
                            // before the outer loop checks _Runing again.
                            RunOnUIThread(() =>
                            {
                                labTimeViewer.Text = string.Empty;
                            });

                        } while (_Runing);
                    }
                    catch (Exception ex)
                    {
                        // Any exception ends the whole upload loop. It is added to the shared log
                        // text, and the form's SaveLog writes the log, sets _IsClose and stores
                        // the two check boxes.
                        Helper.Utility.LogText.AppendLine("异常：" + ex.Message + " " + ex.ToString());
                        SaveLog();
                    }
                    finally
                    {
                        // _Stoped is set on the worker thread before the UI callback is queued, so
                        // FormClosing stops blocking as soon as the thread leaves. The callback
                        // then restores the inputs and re-enables the button that the stop request
                        // disabled.
                        _Stoped = true;
                        RunOnUIThread(new Action(() =>
                        {
                            this.btnUpload.Text = _StrStart;
                            this.btnUpload.Enabled = true;
                            //收尾工作
                            _Runing = false;
                            _Stoped = true;
                            this.txtAppId.Enabled = true;
                            this.txtAppsecret.Enabled = true;
                            btnSetInfo.Enabled = true;
                            btnSelectDept.Enabled = true;
                            chkAutoUpload.Enabled = true;
                            chkAutoLogin.Enabled = true;
                            cmbSleep.Enabled = true;
                            ShowError();
                            this.ShowLog("######### 结束 #########", uiShow: true);
                        }));
                    }
                });
            }
            else
            {
                // A stop request only clears _Runing and disables the button. The worker checks
                // the flag between items and steps, and its finally block re-enables the button
                // once the thread has really finished.
                if (_Runing)
                {
                    _Runing = false;
                    btnUpload.Enabled = false;
                }
            }
        }
        /// <summary>
        /// Runs one pass in a fixed order: teams, workers, entries, attendance, then contracts and
        /// payrolls, then exits. The team step comes first because later payloads carry TeamSysNo
        /// values, and the payroll step reads them from the team upload table that the team step
        /// writes. _Runing is checked between steps, so a stop request skips the remaining steps.
        /// </summary>
        private void UploadData()
        {
            // Refreshes the statistics grid before and after the pass. Here it is called off the
            // UI thread, so ShowUploadInfo runs directly instead of starting a thread of its own.
            ShowUploadInfo();
            if (!_Runing) { return; }
            UploadTeamInfo();
            if (!_Runing) { return; }
            UploadPersonnelInfo();
            if (!_Runing) { return; }
            UploadEntry();
            if (!_Runing) { return; }
            UploadCardRecord();
            if (!_Runing) { return; }
            // Contracts and payrolls are sent only when OneCardDataBaseVer is at least
            // CurrentDataBaseVer; otherwise the pass goes straight to exits.
            if (Helper.Utility.OneCardDataBaseVer >= Helper.Utility.CurrentDataBaseVer)
            {
                UploadWorkerContract();
                if (!_Runing) { return; }
                UploadWorkerPayroll();
                if (!_Runing) { return; }
            }
            // UploadExit has no stop check inside its loop, so once it is reached it posts every
            // pending exit.
            UploadExit();
            ShowUploadInfo();
        }
        /// <summary>
        ///   施工单位-新增
        /// </summary>
        /// <remarks>
        ///   operType: 施工单位-新增 ProjectSubContractor.Add
        ///   返回值类型：ApiResult<AsyncRequest>
        /// </remarks>
        private bool UploadConstructionUnitInfo(ProjectSubContractorAdd pscAdd)
        {
            // Success needs three things in turn: HTTP 200, platform code "0" with a serial code,
            // and a single follow-up query whose status is "20". A status of "0" (still waiting)
            // on that one check returns false, and the add is not retried.
            var request = GetWebUnils();
            var projectInfo = ToJson(pscAdd);
            // GetRequestParameter wraps the JSON with the method name, and EntityToDictionary
            // flattens the result into form fields for DoPost. Every post in this form follows
            // this sequence.
            var param = GetRequestParameter("ProjectSubContractor.Add", projectInfo);
            var dt = EntityToDictionary(param);
            var result = request.DoPost(Helper.Utility.Url, dt);
            if (result.StatusCode == "200")
            {
                // The first reply only acknowledges the request and hands back a serial code; the
                // outcome must be fetched with AsyncInterface.
                var asyncResult = FromJson<ApiResult<AsyncRequest>>(result.HttpBody);
                if (asyncResult != null)
                {
                    if (asyncResult.Code == "0")
                    {
                        var asyncStr = this.AsyncInterface(asyncResult.Data.RequestSerialCode);
                        var asyncApi = FromJson<ApiResult<AsyncResponse>>(asyncStr);
                        if (asyncApi != null)
                        {
                            if (asyncApi.Data?.Status == "20")
                            {
                                //添加施工单位成功
                                return true;
                            }
                        }
                    }
                }
            }
            else if (result.StatusCode == "Timeout")
            {
                // A timeout lengthens this WebUtils timeout through WebTimeOut, but the method
                // still returns false.
                WebTimeOut(request);
            }
            return false;
        }

        #region 方法 - 班组
        /// <summary>
        /// 上传班组信息
        /// </summary>
        private void UploadTeamInfo()
        {
            //上传新增的班组信息
            //上传修改班组信息
            UploadTeamAddInfo();
            UploadTeamUpdateInfo();
        }
        /// <summary>
        /// 上传班组
        /// </summary>
        private void UploadTeamAddInfo()
        {
            // isShowUploadResult only decides whether the summary line also goes into the
            // on-screen grid. It becomes true only when at least one team was added.
            var isShowUploadResult = false;
            var addCount = 0;
            // One WebUtils is shared by every Team.Add in the loop, so a timeout raised by
            // WebTimeOut applies to the later posts too.
            var depts = OpeCur.BLLSession.Department.GetNoUpload();
            var request = GetWebUnils();
            foreach (var dept in depts)
            {
                // A stop request is honoured between departments, and the summary below still
                // reports the count so far.
                if (!_Runing) { break; }
                // The team name is sent with trailing spaces removed, and the lookup by name
                // further down uses the same trimmed name.
                var teamAdd = new TeamAdd
                {
                    ProjectCode = CorpPrjInfo.ProjectCode,
                    CorpCode = CorpPrjInfo.CorpCode,
                    CorpName = CorpPrjInfo.CorpName,
                    TeamName = dept.DeptName?.TrimEnd()
                };
                var json = ToJson(teamAdd);
                var param = GetRequestParameter("Team.Add", json);
                var dt = EntityToDictionary(param);
                var result = request.DoPost(Helper.Utility.Url, dt);
                if (result.StatusCode == "200")
                {
                    var asyncResult = FromJson<ApiResult<AsyncRequest>>(result.HttpBody);
                    if (asyncResult != null)
                    {
                        if (asyncResult.Code == "0")
                        {
                            // The local record starts with state 1, the serial code and the name.
                            // ProcessTeamSysNo then tries to resolve the platform team number and,
                            // if it does, stores it with state -7.
                            var model = new Department_China_Upload() { DepartmentID = dept.DeptID, UploadState = 1, AsncyCode = asyncResult.Data.RequestSerialCode, DeptName = dept.DeptName };
                            // There are three outcomes. If a number was resolved, the number and
                            // state are saved and counted. If it resolved without a number, the
                            // team is searched by name and saved with -7 only when found. If it
                            // did not resolve, only TeamSysNo is written.
                            if (ProcessTeamSysNo(model))
                            {
                                if (string.IsNullOrEmpty(model.TeamSysNo.Trim()))
                                {
                                    var teamInfo = GetTeamInfo(dept.DeptName.TrimEnd());
                                    if (teamInfo != null)
                                    {
                                        if (!string.IsNullOrEmpty(teamInfo.TeamSysNo?.Trim()))
                                        {
                                            model.TeamSysNo = teamInfo.TeamSysNo;
                                            model.UploadState = -7;
                                            // The number found by name is saved together with
                                            // state -7, the state that ShowUploadInfo counts as an
                                            // uploaded team.
                                            OpeCur.BLLSession.Department_China_Upload.Modify(model, new string[] { nameof(model.TeamSysNo), nameof(model.UploadState) });
                                            addCount++;
                                        }
                                    }
                                }
                                else
                                {
                                    OpeCur.BLLSession.Department_China_Upload.Modify(model, new string[] { nameof(model.TeamSysNo), nameof(model.UploadState) });
                                    addCount++;
                                }
                            }
                            else
                            {
                                // Only the TeamSysNo column is written here; the stored state
                                // stays as it was.
                                OpeCur.BLLSession.Department_China_Upload.Modify(model, new string[] { nameof(model.TeamSysNo) });
                            }

                        }
                        else
                        {
                            // Only the project-not-found rejection is reported. Any other Team.Add
                            // rejection leaves no trace in this loop.
                            if (asyncResult.Message?.Contains("未找到该项目") == true)
                            {
                                ShowLog("新增班组时错误：" + asyncResult.Message + "，请核对您所输入的项目信息名称、项目编码是否正确，或者联系住建局确认信息的正确性", null, true);
                            }
                        }
                    }

                }
                else if (result.StatusCode == "Timeout")
                {
                    WebTimeOut(request);
                }
            }
            if (addCount > 0)
            {
                isShowUploadResult = true;
                // Shown on screen only when something was added; the no-data line goes only to the
                // log text.
                ShowLog($"提交新班组{addCount}条... 上传成功", uiShow: isShowUploadResult);
            }
            else
            {
                ShowLog("无新班组数据需要提交", uiShow: isShowUploadResult);
            }
        }
        /// <summary>
        /// 上传班组修改信息
        /// </summary>
        private void UploadTeamUpdateInfo()
        {
            // isAddNew collects modified teams that have no platform number yet, so that one add
            // pass can follow this loop.
            var isShowUploadResult = false;
            var modifyCount = 0;
            var isAddNew = false;
            // TeamInfoAsync first settles earlier serial codes for teams, so their stored states
            // are current before the modified list is read.
            TeamInfoAsync();
            var depts = OpeCur.BLLSession.Department.GetModify();
            var request = GetWebUnils();
            foreach (var dept in depts)
            {
                // A stop request ends the loop. The summary and a pending add pass (isAddNew)
                // still run afterwards.
                if (!_Runing) { break; }
                //判断是否数据不完整需要补全的数据
                if (string.IsNullOrEmpty(dept.TeamSysNo.TrimEnd()))
                {
                    //查询数据库中是否记录过该新班组的上传
                    var d = new Department_China_Upload();
                    // A modified team with no platform number is looked up by name. If a number is
                    // found, it is used for the update; otherwise the team is left for Team.Add
                    // after the loop.
                    var teamInfo = GetTeamInfo(dept.DeptName);
                    if (teamInfo != null && !string.IsNullOrEmpty(teamInfo.TeamSysNo?.Trim()))
                    {
                        dept.TeamSysNo = teamInfo.TeamSysNo?.TrimEnd();
                    }
                    else
                    {
                        d.UploadState = 1;
                        // Triggers a single UploadTeamAddInfo call after this loop, so teams
                        // missing on the platform are added in the same pass.
                        isAddNew = true;
                        continue;
                    }
                }
                // Team.Update needs only the platform number and the new name, both with trailing
                // spaces removed.
                var teamUpdate = new TeamUpdate
                {
                    TeamSysNo = dept.TeamSysNo?.TrimEnd(),
                    TeamName = dept.DeptName?.TrimEnd()
                };
                var json = ToJson(teamUpdate);
                var param = GetRequestParameter("Team.Update", json);
                var dt = EntityToDictionary(param);
                var result = request.DoPost(Helper.Utility.Url, dt);
                if (result.StatusCode == "200")
                {
                    var updateResult = FromJson<ApiResult<AsyncRequest>>(result.HttpBody);
                    if (updateResult?.Code == "0")
                    {
                        // The record is prepared with state -7, the known number and the update's
                        // serial code, so ProcessTeamSysNo can check the result.
                        var d = new Department_China_Upload() { DepartmentID = dept.DeptID, UploadState = -7, TeamSysNo = dept.TeamSysNo, AsncyCode = updateResult.Data.RequestSerialCode, DeptName = dept.DeptName };
                        if (ProcessTeamSysNo(d))
                        {
                            // Once the update is confirmed, the serial code is stored empty.
                            // UpdateDepartment_China_Update writes the state, code and number
                            // together.
                            d.AsncyCode = string.Empty;
                            UpdateDepartment_China_Update(d);
                            modifyCount++;
                        }
                    }
                    else
                    {
                        // As with adds, only a project-not-found rejection is logged.
                        if (updateResult?.Message?.Contains("未找到该项目") == true)
                        {
                            ShowLog("修改班组时错误：" + updateResult.Message + "，请核对您所输入的项目信息名称、项目编码是否正确，或者联系住建局确认信息的正确性", null, true);
                        }
                    }
                }
                else if (result.StatusCode == "Timeout")
                {
                    WebTimeOut(request);
                }
            }
            if (modifyCount > 0)
            {
                isShowUploadResult = true;
                this.ShowLog($"提交修改的班组信息{modifyCount}条... 上传成功", uiShow: isShowUploadResult);
            }
            else
            {
                this.ShowLog("无班组修改数据需要提交", uiShow: isShowUploadResult);
            }
            // Runs after the summary so that the add pass logs its own counts.
            if (isAddNew) { UploadTeamAddInfo(); }
        }
        /// <summary>
        /// 根据班组名称查询平台中的班组信息
        /// </summary>
        /// <returns></returns>
        private TeamInfo GetTeamInfo(string teamName)
        {
            var request = GetWebUnils();
            // Anonymous Team.Query payload filtered by project code and team name, with a pageSize
            // of "11". The reply is filtered again for an exact name match, so a row whose name
            // merely resembles the search is not taken.
            var team = new
            {
                queryRange = "0",
                pageSize = "11",
                corpCode = string.Empty,
                projectCode = CorpPrjInfo.ProjectCode,
                teamName = teamName,
                teamSysNo = string.Empty
            };
            var json = ToJson(team);
            var param = GetRequestParameter("Team.Query", json);
            var dt = EntityToDictionary(param);
            var result = request.DoPost(Helper.Utility.Url, dt);
            if (result.StatusCode == "200")
            {
                var apiResult = FromJson<ApiResult<TeamQuery>>(result.HttpBody);
                // The comparison is exact and case-sensitive, and the first match wins. When Data
                // or Rows is missing, the chain yields null and the method returns null.
                var teams = apiResult?.Data?.Rows?.Where(o => { return o.TeamName == teamName; });
                if (teams == null) { return null; }
                return teams.FirstOrDefault();
            }
            else if (result.StatusCode == "Timeout")
            {
                // Any non-200 status returns null; a timeout also lengthens the shared timeout.
                WebTimeOut(request);
            }
            return null;
        }
        /// <summary>
        /// 处理TeamSysNo错误
        /// </summary>
        /// <param name="d"></param>
        /// <returns></returns>
        private bool ProcessTeamSysNo(Department_China_Upload d)
        {
            // Polls the serial code once and maps the status. "20" parses the Result text as JSON
            // holding TeamSysNo. "10" with a duplicate-name message, or "0", falls back to
            // TeamQuery by name and takes the first row. Returns true when status is "20", or when
            // status is "10" with a duplicate-name message, or when a "0" lookup found a row;
            // false otherwise, including a null reply.
            var teamSysNo = GetTeamSysNo(d.AsncyCode);
            if (teamSysNo == null) { return false; }
            if (teamSysNo.Status == "20")
            {
                // Result is itself a JSON string. A null parse result leaves d unchanged, but the
                // method still returns true.
                var teamNum = this.FromJson<Department_China_Upload>(teamSysNo.Result);
                if (teamNum != null)
                {
                    d.TeamSysNo = teamNum.TeamSysNo;
                    d.UploadState = -7;
                }
                return true;
            }
            else if (teamSysNo.Status == "10")
            {
                if (teamSysNo.Result.Contains("班组已存在!"))
                {
                    // Takes the first of up to 10 rows returned for the name, without comparing
                    // names again.
                    var result = CloudData.TeamQuery(1, 10, d.DeptName);
                    if (result.Data != null && result.Data.Any())
                    {
                        d.TeamSysNo = result.Data[0].TeamSysNo;
                        d.UploadState = -7;
                    }

                    return true;
                }
            }
            else if (teamSysNo.Status == "0")
            {
                var result = CloudData.TeamQuery(1, 10, d.DeptName);
                if (result.Data != null && result.Data.Any())
                {
                    d.TeamSysNo = result.Data[0].TeamSysNo;
                    d.UploadState = -7;
                    return true;
                }
            }
            return false;
        }
        /// <summary>
        /// 更新用于记录数据已经上传的一次性文件
        /// </summary>
        /// <param name="value"></param>
        private void UpdateDepartment_China_Update(Department_China_Upload value)
        {
            // Writes the state, serial code and number. If the database update reports failure,
            // the record is appended as one JSON line to the file named by
            // _Department_China_Upload.
            if (!OpeCur.BLLSession.Department_China_Upload.Modify(value, new string[] { "UploadState", "AsncyCode", "TeamSysNo" }))
            {
                IoOper.FileWrite(Path.Combine(Environment.CurrentDirectory, _Department_China_Upload), ToJson(value), wrap: true, newFile: false);
            }
        }
        /// <summary>
        ///   请求异步接口-查询接口简单校验
        /// </summary>
        /// <remarks>
        ///   apiCode: 查询接口简单校验 asyncHandleResult.query
        ///   返回值类型：AsyncResponse
        /// </remarks>
        private AsyncResponse GetTeamSysNo(string asncyCode)
        {
            // Returns only the Data part of the asynchronous query reply, which is null whenever
            // FromJson yields null.
            var asyncResult = AsyncInterface(asncyCode);
            var apiResult = this.FromJson<ApiResult<AsyncResponse>>(asyncResult)?.Data;
            return apiResult;
        }
        #endregion

        #region 方法 - 人员
        /// <summary>
        /// 上传人员基本信息
        /// </summary>
        private void UploadPersonnelInfo()
        {
            var isShowUploadResult = false;
            var addCount = 0;
            var modifyCount = 0;
            // Settles earlier serial codes through PersonnelInfoAsync first. It then sends new
            // workers with ProjectWorker.Add, and after that the modified workers with
            // ProjectWorker.Update.
            PersonnelInfoAsync();
            // The new workers to send; each one is checked locally before any request is made.
            var pis = OpeCur.BLLSession.Personnel.GetNoUploadInfo();
            var request = GetWebUnils();
            foreach (var p in pis)
            {
                if (!_Runing) { break; }
                // The guards run in order: missing extended data, then blank Field_1 to Field_5,
                // then missing base fields. Each failure records an error and skips the worker for
                // this pass.
                var checkResult = CheckPersonnel(p);
                var personnel = this.XmlToPersonnelExtendData(p.DefineFields);
                if (personnel == null)
                {
                    if (checkResult != string.Empty)
                    {
                        checkResult = "补全这些信息：" + checkResult;
                    }
                    // The missing base fields are appended to the platform-message column. For
                    // example, a blank address and phone add the list "地址，手机号".
                    AppendError(p.PersonnelID, p.PName, null, ("请在一卡通中的“其他信息”补全信息" + checkResult));
                    continue;
                }

                // These five fields feed the team-leader flag, work type, work role, politics type
                // and issuing organisation, so each must be non-blank.
                if (string.IsNullOrEmpty(personnel.Field_1?.TrimEnd()) ||
                    string.IsNullOrEmpty(personnel.Field_2?.TrimEnd()) ||
                    string.IsNullOrEmpty(personnel.Field_3?.TrimEnd()) ||
                    string.IsNullOrEmpty(personnel.Field_4?.TrimEnd()) ||
                    string.IsNullOrEmpty(personnel.Field_5?.TrimEnd())
                  )
                {
                    AppendError(p.PersonnelID, p.PName, "请检查人员" + p.PName?.TrimEnd() + "的“其他信息”是否填写完整", null);
                    continue;
                }

                // ShowError(name, text) passes PersonnelID 0, so this error is merged with others
                // by name.
                if (checkResult.Trim() != string.Empty)
                {
                    ShowError(p.PName.TrimEnd(), checkResult);
                    continue;
                }
                var workerList = new List<WorkerList>();
                // A Field_1 of "是" gives IsTeamLeader "1", and anything else gives "0". The nation
                // loses its 族 character. Photos over 30 × 1024 = 30720 bytes are compressed before
                // base64. An education level that cannot be mapped falls back to "01".
                workerList.Add(new WorkerList
                {
                    WorkerName = p.PName.TrimEnd(),
                    IsTeamLeader = personnel?.Field_1 == "是" ? "1" : "0",
                    IdCardType = GetIdCardTypeCode(p.IdentityCardType?.TrimEnd()),
                    IdCardNumber = AESEncrypt(p.IdentityCard?.TrimEnd(), txtAppsecret.Text.TrimEnd()),
                    WorkType = GetWorkTypeCode(personnel?.Field_2),
                    WorkRole = GetWorkRole(personnel?.Field_3),
                    Nation = p.Nation.TrimEnd().Replace("族", string.Empty),
                    Address = p.Addr.TrimEnd(),
                    HeadImage = "data:image/jpeg;base64," + ToBase64(p.PicImage.Length > 30 * 1024 ? CompressImage(p.PicImage) : p.PicImage),
                    PoliticsType = GetPoliticsType(personnel?.Field_4),
                    CellPhone = p.MobilePhone.TrimEnd(),
                    CultureLevelType = GetCultureLevelType(p.Study.TrimEnd()) ?? "01",
                    GrantOrg = personnel?.Field_5,
                });
                // The add payload wraps the one-worker list with the project, company and team
                // identifiers; the team number and name come from the worker row.
                var projectWorkerAdd = new ProjectWorkerAdd
                {
                    projectCode = CorpPrjInfo.ProjectCode,
                    corpCode = CorpPrjInfo.CorpCode,
                    corpName = CorpPrjInfo.CorpName,
                    teamSysNo = p.TeamSysNo?.TrimEnd(),
                    teamName = p.DeptName.TrimEnd(),
                    WorkerList = workerList
                };
                var json = ToJson(projectWorkerAdd);
                var param = GetRequestParameter("ProjectWorker.Add", json);
                var dt = EntityToDictionary(param);
                var result = request.DoPost(Helper.Utility.Url, dt);
                if (result.StatusCode == "200")
                {
                    var projectWorkerAddResult = FromJson<ApiResult<AsyncRequest>>(result.HttpBody);
                    if (projectWorkerAddResult?.Code == "0")
                    {
                        // Tracking record keyed by PersonnelID with the serial code. ID card and
                        // name are carried along, but Modify writes only the columns listed in
                        // each call.
                        var model = new Personnel_China_Upload() { PersonnelID = p.PersonnelID, AsncyCode = projectWorkerAddResult.Data.RequestSerialCode, IdentityCard = p.IdentityCard, PName = p.PName };
                        // The result is polled up to three times, with a 500 ms pause after each
                        // unresolved try. Status "20" saves state 3. A reply saying the ID already
                        // exists in the project saves state -3 with NeedUpdate 1, and is also
                        // counted as added.
                        if (!string.IsNullOrEmpty(model.AsncyCode))
                        {
                            ApiResult<AsyncResponse> apiResult = null;
                            var asyncStr = string.Empty;
                            for (var trys = 3; trys > 0; trys--)
                            {
                                asyncStr = AsyncInterface(model.AsncyCode);
                                apiResult = FromJson<ApiResult<AsyncResponse>>(asyncStr);
                                if (apiResult != null && apiResult.Data != null)
                                {
                                    if (apiResult.Data.Status == "20")
                                    {
                                        model.UploadState = 3; OpeCur.BLLSession.Personnel_China_Upload.Modify(model, new string[] { "UploadState", "AsncyCode" });
                                        ShowLog("提交人员【" + p.PName?.TrimEnd() + "】信息成功", null, false);
                                        addCount++;
                                        break;
                                    }
                                    if (apiResult.Data.Result.Contains("项目中已存在身份证为"))
                                    {
                                        model.UploadState = -3; model.NeedUpdate = (byte)1; OpeCur.BLLSession.Personnel_China_Upload.Modify(model, new string[] { "UploadState", "NeedUpdate" });
                                        ShowLog("提交人员【" + p.PName?.TrimEnd() + "】信息成功", null, false);
                                        addCount++;
                                        break;
                                    }
                                }
                                Thread.Sleep(500);
                            }
                            // After polling, a "10" failure other than the duplicate becomes an
                            // error row. A status still "0" stores the serial code, so
                            // PersonnelInfoAsync checks it again next pass.
                            if (apiResult != null && apiResult.Data != null)
                            {
                                if (apiResult.Data.Status == "10" && !apiResult.Data.Result.Contains("项目中已存在身份证为"))
                                {
                                    AppendError(p.PersonnelID, p.PName, null, apiResult.Data.Result);
                                }
                                else if (apiResult.Data.Status == "0")
                                {
                                    OpeCur.BLLSession.Personnel_China_Upload.Modify(model, new string[] { "AsncyCode" });
                                }
                            }
                        }
                    }
                    else
                    {
                        // The rejection text is translated for the log. The size and missing-ID
                        // messages are handled first. Among the field errors, a later match
                        // overwrites an earlier one, so only one translation is shown.
                        if (projectWorkerAddResult.Message.Contains("[headImage]大小超过限制50KB"))
                        {
                            ShowLog("提交人员【" + p.PName?.TrimEnd() + "】失败：文件体积过大，请更换更小的头像", Color.Red, false);
                        }
                        else if (projectWorkerAddResult.Message.Contains("[idCardNumber]不能为空"))
                        {
                            ShowLog("提交人员【" + p.PName?.TrimEnd() + "】失败：请填写证件(身份证)号码", Color.Red, false);
                        }
                        else
                        {
                            string msg = string.Empty;
                            if (projectWorkerAddResult.Message.Contains("[cellPhone]格式不正确")) { msg = "手机号码格式不正确"; }
                            if (projectWorkerAddResult.Message.Contains("[idCardType]异常,目前只支持身份证类型的证件")) { msg = "证件类型异常，目前只支持身份证类型的证件，请在一卡通人事资料中选择身份证类型"; }
                            if (projectWorkerAddResult.Message.Contains("[idCardNumber]值不正确,请用有效身份证号码,且用AES加密")) { msg = "效身份证号码无效"; }
                            if (projectWorkerAddResult.Message.Contains("[workType]不能为空")) { msg = "请在一卡通（版本7.15及以上）中设置正确的工种类型"; }
                            if (projectWorkerAddResult.Message.Contains("[workRole]超出范围")) { msg = "请在一卡通（版本7.15及以上）中设置正确的工人类型"; }
                            if (string.IsNullOrEmpty(msg)) msg = projectWorkerAddResult.Message;
                            ShowLog("提交人员【" + p.PName?.TrimEnd() + "】失败：" + msg, Color.Red, false);
                        }
                        // The raw rejection, with bracketed field names replaced by Chinese
                        // labels, goes into the error list whatever was logged above.
                        AppendError(p.PersonnelID, p.PName, string.Empty, projectWorkerAddResult.Message.Replace("[cellPhone]", "手机号").Replace("[workType]", "工种类型").Replace("[workRole]", "工人类型").Replace("[idCardType]", "身份证类型").Replace("[idCardNumber]", "身份证号码"));
                        continue;
                    }
                }
                else if (result.StatusCode == "Timeout")
                {
                    WebTimeOut(request);
                    // After a timeout the worker is skipped for this pass. Other non-200 statuses
                    // are logged in red.
                    continue;
                }
                else
                {
                    ShowLog("提交人员【" + p.PName?.TrimEnd() + "】，请求服务器失败，错误代码：" + result.StatusCode, Color.Red, false);
                }

            }
            isShowUploadResult = false;
            if (addCount > 0)
            {
                isShowUploadResult = true;
                ShowLog($"提交新增人员信息{addCount}条... 上传成功", uiShow: isShowUploadResult);
            }
            else
            {
                ShowLog("无新增人员数据需要提交", uiShow: isShowUploadResult);
            }



            // Modified workers are handled differently: missing extended data is turned into error
            // text rather than skipped at once, so both kinds of gap end in ShowError. Blank
            // Field_1 to Field_5 are not checked here.
            foreach (var p in OpeCur.BLLSession.Personnel.GetModifyInfo())
            {
                if (!_Runing) { break; }
                var checkResult = CheckPersonnel(p);
                var personnel = this.XmlToPersonnelExtendData(p.DefineFields);
                if (personnel == null)
                {
                    if (checkResult != string.Empty)
                    {
                        checkResult = "，以及补全这些信息：" + checkResult;
                    }
                    checkResult = "请在一卡通中补全【" + p.PName?.TrimEnd() + "】的“其他信息”" + checkResult;
                }
                if (checkResult.Trim() != string.Empty)
                {
                    ShowError(p.PName.TrimEnd(), checkResult);
                    continue;
                }
                //进行人员修改的数据提交
                var workerList = new List<WorkerList>();
                workerList.Add(new WorkerList
                {
                    WorkerName = p.PName.TrimEnd(),
                    IsTeamLeader = personnel?.Field_1 == "是" ? "1" : "0",
                    IdCardType = GetIdCardTypeCode(p.IdentityCardType?.TrimEnd()),
                    IdCardNumber = AESEncrypt(p.IdentityCard?.TrimEnd(), txtAppsecret.Text.TrimEnd()),
                    WorkType = GetWorkTypeCode(personnel?.Field_2),
                    WorkRole = GetWorkRole(personnel?.Field_3),
                    Nation = p.Nation.TrimEnd().Replace("族", string.Empty),
                    Address = p.Addr.TrimEnd(),
                    HeadImage = "data:image/jpeg;base64," + ToBase64(p.PicImage.Length > 30 * 1024 ? CompressImage(p.PicImage) : p.PicImage),
                    PoliticsType = GetPoliticsType(personnel?.Field_4),
                    CellPhone = p.MobilePhone.TrimEnd(),
                    CultureLevelType = GetCultureLevelType(p.Study.TrimEnd()) ?? "01",
                    GrantOrg = personnel?.Field_5,
                });
                // ProjectWorker.Update takes the worker fields flat next to the project, company
                // and team, built with the same rules as the add payload.
                var projectWorkerUpdate = new ProjectWorkerUpdate
                {
                    ProjectCode = CorpPrjInfo.ProjectCode,
                    CorpCode = CorpPrjInfo.CorpCode,
                    CorpName = CorpPrjInfo.CorpName,
                    TeamSysNo = p.TeamSysNo?.TrimEnd(),
                    TeamName = p.DeptName.TrimEnd(),
                    WorkerName = p.PName.TrimEnd(),
                    IsTeamLeader = personnel?.Field_1 == "是" ? "1" : "0",
                    IdCardType = GetIdCardTypeCode(p.IdentityCardType?.TrimEnd()),
                    IdCardNumber = AESEncrypt(p.IdentityCard?.TrimEnd(), txtAppsecret.Text.TrimEnd()),
                    WorkType = GetWorkTypeCode(personnel?.Field_2),
                    WorkRole = GetWorkRole(personnel?.Field_3),
                    Nation = p.Nation.TrimEnd().Replace("族", string.Empty),
                    Address = p.Addr.TrimEnd(),
                    HeadImage = "data:image/jpeg;base64," + ToBase64(p.PicImage.Length > 30 * 1024 ? CompressImage(p.PicImage) : p.PicImage),
                    PoliticsType = GetPoliticsType(personnel?.Field_4),
                    CellPhone = p.MobilePhone.TrimEnd(),
                    CultureLevelType = GetCultureLevelType(p.Study.TrimEnd()) ?? "01",
                    GrantOrg = personnel?.Field_5
                };
                var json = ToJson(projectWorkerUpdate);
                var param = GetRequestParameter("ProjectWorker.Update", json);
                var dt = EntityToDictionary(param);
                var result = request.DoPost(Helper.Utility.Url, dt);
                if (result.StatusCode == "200")
                {
                    var updateResult = FromJson<ApiResult<AsyncRequest>>(result.HttpBody);
                    if (updateResult?.Code == "0")
                    {
                        var tip = string.Empty;
                        // Prepared with state -3 and the update's serial code. Polling stops early
                        // only on status "20", after up to three tries 500 ms apart.
                        var d = new Personnel_China_Upload { PersonnelID = p.PersonnelID, UploadState = -3, AsncyCode = updateResult.Data.RequestSerialCode, IdentityCard = p.IdentityCard, PName = p.PName };
                        ApiResult<AsyncResponse> asyncResult = null;
                        var asyncStr = string.Empty;
                        for (var trys = 3; trys > 0; trys--)
                        {
                            asyncStr = AsyncInterface(d.AsncyCode);
                            asyncResult = FromJson<ApiResult<AsyncResponse>>(asyncStr);
                            if (asyncResult != null && asyncResult.Data != null && asyncResult.Data.Status == "20")
                            {
                                break;
                            }
                            Thread.Sleep(500);
                        }
                        if (asyncResult != null && asyncResult.Data != null)
                        {
                            // Success clears the serial code and NeedUpdate. A duplicate-ID
                            // failure sets NeedUpdate 1 and state -3 and clears the code. Any
                            // other failure is logged and listed. A status still "0" after three
                            // tries writes nothing.
                            if (asyncResult.Data.Status == "20")
                            {
                                d.AsncyCode = string.Empty;
                                d.NeedUpdate = (byte)0;
                                OpeCur.BLLSession.Personnel_China_Upload.Modify(d, new string[] { "NeedUpdate", "AsncyCode" });
                                modifyCount++;
                            }
                            else if (asyncResult.Data.Status == "10")
                            {
                                if (asyncResult.Data.Result?.Contains("项目中已存在身份证为") == true)
                                {
                                    d.NeedUpdate = (byte)1;
                                    d.UploadState = -3;
                                    d.AsncyCode = string.Empty;
                                    OpeCur.BLLSession.Personnel_China_Upload.Modify(d, new string[] { "UploadState", "NeedUpdate", "AsncyCode" });
                                }
                                else
                                {
                                    tip = asyncResult.Data.Result;
                                    ShowLog("错误：" + tip, Color.Red, false);
                                    AppendError(p.PersonnelID, p.PName, null, tip);
                                }
                            }
                        }
                    }
                    else
                    {
                        // Same message mapping as for adds: a later match replaces an earlier one,
                        // and an unmatched message is shown as it is.
                        string msg = string.Empty;
                        if (updateResult.Message.Contains("[cellPhone]格式不正确")) { msg = "手机号码格式不正确"; }
                        if (updateResult.Message.Contains("[idCardType]异常,目前只支持身份证类型的证件")) { msg = "证件类型异常，目前只支持身份证类型的证件，请在一卡通人事资料中选择身份证类型"; }
                        if (updateResult.Message.Contains("[idCardNumber]值不正确,请用有效身份证号码,且用AES加密")) { msg = "效身份证号码无效"; }
                        if (updateResult.Message.Contains("[workType]不能为空")) { msg = "请在一卡通（版本7.15及以上）中设置正确的工种类型"; }
                        if (updateResult.Message.Contains("[workRole]超出范围")) { msg = "请在一卡通（版本7.15及以上）中设置正确的工人类型"; }
                        if (string.IsNullOrEmpty(msg)) msg = updateResult.Message;
                        ShowLog("提交人员【" + p.PName?.TrimEnd() + "】信息修改上传：" + msg, Color.Red, false);
                        AppendError(p.PersonnelID, p.PName, string.Empty, updateResult.Message.Replace("[cellPhone]", "手机号").Replace("[workType]", "工种类型").Replace("[workRole]", "工人类型").Replace("[idCardType]", "身份证类型").Replace("[idCardNumber]", "身份证号码"));
                    }
                }
                else if (result.StatusCode == "Timeout")
                {
                    WebTimeOut(request);
                }
            }
            isShowUploadResult = false;
            if (modifyCount > 0)
            {
                isShowUploadResult = true;
                // Updated only when this pass modified someone, so the statistics keep the last
                // non-zero count.
                _CurrentModifyPersonnelCount = modifyCount;
                ShowLog($"提交修改的人员信息{modifyCount}条...  上传成功", uiShow: isShowUploadResult);
            }
            else
            {
                ShowLog("无人员修改数据需要提交", uiShow: isShowUploadResult);
            }
        }
        /// <summary>
        /// 上传人员进场
        /// </summary>
        private void UploadEntry()
        {
            var isShowUploadResult = false;
            var entryCount = 0;
            // Workers due for an entry record. Each is sent as WorkerEntryExit.Add with Type "1",
            // dated by its CreateDate in yyyy-MM-dd.
            var pers = OpeCur.BLLSession.Personnel.GetEntry();
            var request = GetWebUnils();
            foreach (var p in pers)
            {
                if (!_Runing) { break; }
                var workerList = new List<EntryExitWorker>();
                workerList.Add(new EntryExitWorker() { Date = p.CreateDate.ToString("yyyy-MM-dd"), IdCardNumber = AESEncrypt(p.IdentityCard?.TrimEnd(), txtAppsecret.Text.Trim()), IdCardType = GetIdCardTypeCode(p.IdentityCardType.TrimEnd()), Type = "1" });
                var personAdd = new WorkerEntryExitAdd
                {
                    CorpCode = CorpPrjInfo.CorpCode,
                    CorpName = CorpPrjInfo.CorpName,
                    ProjectCode = CorpPrjInfo.ProjectCode,
                    TeamSysNo = p.TeamSysNo.ToString(),
                    WorkerList = workerList
                };
                var json = ToJson(personAdd);
                var param = GetRequestParameter("WorkerEntryExit.Add", json);
                var dt = EntityToDictionary(param);
                var result = request.DoPost(Helper.Utility.Url, dt);
                if (result.StatusCode == "200")
                {
                    // The reply is read as AsyncResponse here; only its RequestSerialCode is used.
                    var entryAdd = FromJson<ApiResult<AsyncResponse>>(result.HttpBody);
                    if (entryAdd?.Code == "0")
                    {
                        var d = new Personnel_China_Upload() { PersonnelID = p.PersonnelID };
                        var asyncCode = entryAdd?.Data?.RequestSerialCode;
                        if (!string.IsNullOrEmpty(asyncCode))
                        {

                            // The status is checked once, with no retry. ProcessEntryReturn gives
                            // -3 for done or already entered, and 3 otherwise. The serial code is
                            // stored only for 3, so PersonnelInfoAsync can settle it later; for -3
                            // the code column is written unset.
                            var returnCode = ProcessEntryReturn(entryAdd?.Data?.RequestSerialCode);
                            d.UploadState = returnCode;
                            if (returnCode != -3)
                            {
                                d.AsncyCode = asyncCode;
                            }
                            OpeCur.BLLSession.Personnel_China_Upload.Modify(d, new string[] { "UploadState", "AsncyCode" });
                            ShowLog("提交" + p.PName.TrimEnd() + "【进场】成功", null, false);
                            // Counted as submitted even when the state is 3 and the platform has
                            // not finished.
                            entryCount++;
                        }
                    }
                    else
                    {
                        // Only logged. Nothing is written locally for a rejected entry.
                        ShowLog("提交" + p.PName.TrimEnd() + " 【进场】失败：" + entryAdd.Message, Color.Red, false);
                    }
                }
                else if (result.StatusCode == "Timeout")
                {
                    WebTimeOut(request);
                }
            }
            isShowUploadResult = false;
            if (entryCount > 0)
            {
                isShowUploadResult = true;
                this.ShowLog($"提交进场人员信息{entryCount}条...  上传成功", uiShow: isShowUploadResult);
            }
            else
            {
                ShowLog("无进场数据需要提交", uiShow: isShowUploadResult);
            }
        }
        /// <summary>
        /// 上传退场数据
        /// </summary>
        private void UploadExit()
        {
            // Exits are sent with Type "0", and this step differs from the others. It uses its own
            // WebUtils with TimeOut 1000 and does not call WebTimeOut. It encrypts with
            // Helper.Utility.Appsecret, the lower-cased secret. It reports its count in a message
            // box instead of the log.
            int exitCount = 0;
            var pers = OpeCur.BLLSession.Personnel.GetExit();
            var request = new WebUtils { TimeOut = 1000 };

            foreach (var p in pers)
            {
                var workerList = new List<EntryExitWorker>();
                workerList.Add(new EntryExitWorker() { Date = p.CreateDate.ToString("yyyy-MM-dd"), IdCardNumber = AESEncrypt(p.IdentityCard?.TrimEnd(), Helper.Utility.Appsecret), IdCardType = GetIdCardTypeCode(p.IdentityCardType.TrimEnd()), Type = "0" });
                var workerExitAdd = new WorkerEntryExitAdd
                {
                    CorpCode = CorpPrjInfo.CorpCode,
                    CorpName = CorpPrjInfo.CorpName,
                    ProjectCode = CorpPrjInfo.ProjectCode,
                    TeamSysNo = p.TeamSysNo.ToString(),
                    WorkerList = workerList
                };
                var json = ToJson(workerExitAdd);
                var param = GetRequestParameter("WorkerEntryExit.Add", json);
                var dt = EntityToDictionary(param);
                var result = request.DoPost(Helper.Utility.Url, dt);
                if (result.StatusCode == "200")
                {
                    var entryAsyn = FromJson<ApiResult<AsyncResponse>>(result.HttpBody);
                    if (entryAsyn?.Code == "0")
                    {
                        var model = new Personnel_China_Upload() { PersonnelID = p.PersonnelID };
                        var asyncCode = entryAsyn?.Data?.RequestSerialCode;
                        if (!string.IsNullOrEmpty(asyncCode))
                        {
                            var asnApi = this.AsyncInterface(asyncCode);
                            var asnResult = this.FromJson<ApiResult<AsyncResponse>>(asnApi);
                            if (asnResult != null)
                            {
                                // Status "20", or a reply saying the worker already left, deletes
                                // the local upload record. Any other outcome leaves the record for
                                // the next pass.
                                if (asnResult.Data?.Status == "20" || asnResult.Data?.Result?.Contains("已经退场不能重复退场") == true)
                                {
                                    OpeCur.BLLSession.Personnel_China_Upload.Delete(p);
                                    exitCount++;
                                }
                            }
                        }
                    }
                    else
                    {
                        // For a rejected exit, a record with a blank ID is deleted. A reply
                        // mentioning an earlier exit or an unknown worker sets state -6 and clears
                        // the code.
                        if (p.IdentityCard == null || p.IdentityCard.Trim() == string.Empty)
                        {
                            OpeCur.BLLSession.Personnel_China_Upload.Delete(p);
                        }
                        if (entryAsyn?.Data?.Result?.Contains("已经退场不能重复退场") == true || entryAsyn?.Data?.Result?.Contains("或未找到该工人") == true)
                        {
                            OpeCur.BLLSession.Personnel_China_Upload.Modify(new Personnel_China_Upload()
                            {
                                PersonnelID = p.PersonnelID,
                                UploadState = -6,
                                AsncyCode = string.Empty
                            }, new string[] { "UploadState", "AsncyCode" });
                        }
                    }
                }
            }
            // The message box is shown only when at least one exit was confirmed.
            if (exitCount > 0)
                this.RunOnUIThread(() =>
                {
                    MessageBox.Show($"提交退场人员信息{exitCount}条...  上传成功", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                });
        }
        /// <summary>
        /// Checks a serial code once. Returns -3 when the status is "20" or the reply says the
        /// worker already entered, and 3 otherwise, including when the reply cannot be parsed.
        /// </summary>
        private int ProcessEntryReturn(string asncyCode)
        {
            var asyncApi = this.AsyncInterface(asncyCode);
            var asyncResult = this.FromJson<ApiResult<AsyncResponse>>(asyncApi);
            if (asyncResult != null)
            {
                if (asyncResult.Data?.Status == "20" || asyncResult.Data?.Result?.Contains("已经进场不能重复进场") == true)
                {
                    return -3;
                }
                else
                {
                    return 3;
                }
            }
            else
            {
                return 3;
            }
        }
        /// <summary>
        /// Polls a serial code up to three times, 500 ms apart. Returns -6 on status "20" or on the
        /// matching message, and 6 after the third unresolved try.
        /// </summary>
        private int ProcessExitReturn(string asncyCode)
        {
            var trys = 3;
            var asyncApi = string.Empty;
            ApiResult<AsyncResponse> asyncResult = null;
            while (trys > 0)
            {
                asyncApi = this.AsyncInterface(asncyCode);
                asyncResult = this.FromJson<ApiResult<AsyncResponse>>(asyncApi);
                if (asyncResult != null)
                {
                    if (asyncResult.Data?.Status == "20" || asyncResult.Data?.Result?.Contains("已经退场不能重复进场") == true)
                    {
                        return -6;
                    }
                }
                trys--;
                Thread.Sleep(500);
            }
            return 6;
        }
        #endregion

        #region 方法 - 考勤
        /// <summary>
        /// Sends each pending attendance record on its own as WorkerAttendance.Add. A record
        /// accepted with code "0" is counted and its tracking row deleted at once, without polling
        /// the serial code. Rejections are only logged.
        /// </summary>
        private void UploadCardRecord()
        {
            var isShowUploadResult = false;
            var addCount = 0;
            // GetRecord supplies the attendance rows still to send, each with the worker's ID and
            // team number.
            var records = OpeCur.BLLSession.CardRecord.GetRecord();
            var request = GetWebUnils();
            foreach (var record in records)
            {
                if (!_Runing) { break; }
                var list = new List<DataList>();
                var picFilePath = string.Empty;
                if (record.PicImage != null)
                {
                    var text = Encoding.GetEncoding("gb2312").GetString(record.PicImage);
                }
                // DataTime is an OLE Automation date converted to yyyy-MM-dd HH:mm:ss. PortNum
                // becomes a two-digit direction, so 1 gives "01". Channel is the trimmed device
                // name.
                list.Add(new DataList
                {
                    IdCardNumber = AESEncrypt(record.IdentityCard?.TrimEnd(), txtAppsecret.Text.Trim()),
                    IdCardType = GetIdCardTypeCode(record.IdentityCardType?.TrimEnd()),
                    Date = DateTime.FromOADate(record.DataTime).ToString("yyyy-MM-dd HH:mm:ss"),
                    Direction = record.PortNum.ToString("00"),
                    Channel = record.EquptName?.TrimEnd(),
                    Image = Convert.ToBase64String(File.Exists(picFilePath) ? File.ReadAllBytes(picFilePath) : new byte[] { })
                });
                var wa = new WorkerAttendanceAdd
                {
                    ProjectCode = CorpPrjInfo.ProjectCode,
                    TeamSysNo = record.TeamSysNo.TrimEnd(),
                    DataList = list
                };
                var json = ToJson(wa);
                var param = GetRequestParameter("WorkerAttendance.Add", json);
                var dt = EntityToDictionary(param);
                var result = request.DoPost(Helper.Utility.Url, dt);
                if (result.StatusCode == "200")
                {
                    var jsonResult = FromJson<ApiResult<AsyncResponse>>(result.HttpBody);
                    if (jsonResult != null)
                    {
                        if (jsonResult.Code == "0")
                        {
                            var model = new CardRecord_China_Upload { CardRecordID = record.CardRecordID };
                            var asyncCode = jsonResult?.Data?.RequestSerialCode;
                            addCount++;
                            // Only CardRecordID is needed for the delete; the tracking row goes as
                            // soon as the platform accepts the record.
                            OpeCur.BLLSession.CardRecord_China_Upload.Delete(model);
                        }
                        else
                        {
                            ShowLog("上传考勤失败：" + jsonResult.Message, null, false);
                        }
                    }
                }
                else if (result.StatusCode == "Timeout")
                {
                    WebTimeOut(request);
                }
            }
            isShowUploadResult = false;
            if (addCount > 0)
            {
                isShowUploadResult = true;
                ShowLog($"提交人员考勤数据 {addCount} 条...  上传成功", uiShow: isShowUploadResult);
            }
            else
            {
                ShowLog("无新考勤数据需要提交", uiShow: isShowUploadResult);
            }
        }
        #endregion

        #endregion

        #region 方法 - 异步查询
        /// <summary>
        ///   请求异步接口-查询接口简单校验
        /// </summary>
        /// <remarks>
        ///   apiCode: 查询接口简单校验 AsyncHandleResult.Query
        ///   返回值类型：AsyncResponse
        /// </remarks>
        private string AsyncInterface(string requestSerialCode)
        {
            var request = GetWebUnils();
            // The payload holds only requestSerialCode and is posted as AsyncHandleResult.Query
            // through a fresh WebUtils on each call.
            var query = new { requestSerialCode = requestSerialCode };
            var json = ToJson(query);
            var param = GetRequestParameter("AsyncHandleResult.Query", json);
            var args = EntityToDictionary(param);
            var result = request.DoPost(Helper.Utility.Url, args);
            // A non-200 reply comes back as the text "【code】:status" instead of JSON. Callers pass
            // it to FromJson, and TeamInfoAsync and PersonnelInfoAsync log the text when parsing
            // yields null.
            if (result.StatusCode != "200")
            {
                return "【" + result.StatusCode + "】:" + result.StatusText;
            }
            return result.HttpBody;
        }
        /// <summary>
        /// 班组信息异步查询
        /// </summary>
        private void TeamInfoAsync()
        {
            // Each team record from GetAsync is checked once per pass, and a stop request ends the
            // loop.
            var depts = OpeCur.BLLSession.Department_China_Upload.GetAsync();
            foreach (var dept in depts)
            {
                if (!_Runing) { return; }

                var asyncApi = this.AsyncInterface(dept.AsncyCode);
                var asyncResult = this.FromJson<ApiResult<AsyncResponse>>(asyncApi);
                // For a record already at -7, the reply is ignored and only the code is cleared,
                // keeping the state.
                if (dept.UploadState == -7)
                {
                    OpeCur.BLLSession.Department_China_Upload.Modify(new Department_China_Upload { DepartmentID = dept.DepartmentID, AsncyCode = string.Empty, UploadState = dept.UploadState }, new string[] { "AsncyCode", "UploadState" });
                    continue;
                }
                if (asyncResult != null)
                {
                    if (asyncResult.Code == "0")
                    {
                        // Status "20" clears the code and sets -7. "10" and "0" are only logged,
                        // so the code stays and is queried again on the next pass. A reply code
                        // other than "0" is ignored.
                        switch (asyncResult.Data.Status)
                        {
                            case "20":
                                OpeCur.BLLSession.Department_China_Upload.Modify(new Department_China_Upload { DepartmentID = dept.DepartmentID, AsncyCode = string.Empty, UploadState = -7 }, new string[] { "AsncyCode", "UploadState" });
                                ShowLog("【班组】异步接口处理成功", null, false);
                                break;
                            case "10":
                                ShowLog("【班组】异步接口处理失败：" + asyncResult.Data.Result, null, false);
                                break;
                            case "0":
                                ShowLog("【班组】等待平台处理", null, false);
                                break;
                        }
                    }
                }
                else
                {
                    ShowLog("【班组】请求异步接口失败" + asyncApi, null, false);
                }
            }
        }
        /// <summary>
        /// 人员信息异步查询
        /// </summary>
        private void PersonnelInfoAsync()
        {
            var pers = OpeCur.BLLSession.Personnel_China_Upload.GetAsync();
            foreach (var p in pers)
            {
                if (!_Runing) { return; }

                // Each pending record is queried once. The text of its serial code tells which
                // request it came from, and that decides which extra columns are prepared for
                // writing.
                var asyncApi = this.AsyncInterface(p.AsncyCode);
                var asyncResult = this.FromJson<ApiResult<AsyncResponse>>(asyncApi);
                // mod starts with the serial-code column in every case; the branches below add the
                // columns that their request type changes.
                var mod = new List<string>();
                mod.Add(nameof(p.AsncyCode));
                // These changes are made on p before the reply is read, but they reach the
                // database only through a Modify further down. An add code, for instance, sets
                // state 3 and empties the code straight away.
                if (p.AsncyCode.Contains("projectworker-add"))
                {
                    mod.Add(nameof(p.UploadState));
                    p.UploadState = 3;
                    p.AsncyCode = string.Empty;
                }
                else if (p.AsncyCode.Contains("projectWorker-update"))
                {
                    p.NeedUpdate = (byte)0;
                    mod.Add(nameof(p.NeedUpdate));
                }
                else if (p.AsncyCode.Contains("workerentryexit-add"))
                {
                    mod.Add(nameof(p.UploadState));
                    // For an entry/exit code, state -3 clears the code, and state 6 deletes the
                    // record at once without looking at the reply.
                    if (p.UploadState == -3)
                    {
                        p.AsncyCode = string.Empty;
                    }
                    else if (p.UploadState == 6)
                    {
                        OpeCur.BLLSession.Personnel_China_Upload.Delete(p);
                        continue;
                    }
                }
                else if (p.AsncyCode.Contains("workercontract-add"))
                {
                    // Contract and training codes reset their upload flags to 0, and those flags
                    // are written on success.
                    p.WorkerContractUpload = 0;
                    mod.Add(nameof(p.WorkerContractUpload));
                }
                else if (p.AsncyCode.Contains("projecttraining-add"))
                {
                    p.ProjectTrainingUpload = 0;
                    mod.Add(nameof(p.ProjectTrainingUpload));
                }
                if (asyncResult != null)
                {
                    if (asyncResult.Code == "0")
                    {
                        if (asyncResult.Data != null)
                        {
                            switch (asyncResult.Data.Status)
                            {
                                // On "20" the code is cleared and every column prepared in mod is
                                // written.
                                case "20":
                                    p.AsncyCode = string.Empty;
                                    OpeCur.BLLSession.Personnel_China_Upload.Modify(p, mod.ToArray());
                                    ShowLog("【人员】" + p.PName.TrimEnd() + "：异步接口处理成功", null, false);
                                    break;
                                case "10":
                                    ShowLog("【人员】" + p.PName.TrimEnd() + "：异步接口处理失败：" + asyncResult.Data.Result, null, false);
                                    // Already-entered or duplicate-ID failures are settled locally
                                    // as state -3 with an empty code. An already-exited or
                                    // unknown-worker failure deletes the record, but only while
                                    // its code is still an entry/exit one.
                                    if (asyncResult.Data.Result.Contains("已经进场不能重复进场") ||
                                        asyncResult.Data.Result.Contains("项目中已存在身份证为"))
                                    {
                                        p.AsncyCode = string.Empty;
                                        p.UploadState = -3;
                                        OpeCur.BLLSession.Personnel_China_Upload.Modify(p, mod.ToArray());
                                    }
                                    if ((asyncResult.Data.Result.Contains("已经退场不能重复退场") ||
                                        asyncResult.Data.Result.Contains("或未找到该工人")) &&
                                        p.AsncyCode.Contains("workerentryexit-add"))
                                        OpeCur.BLLSession.Personnel_China_Upload.Delete(p);
                                    break;
                                case "0":
                                    // A waiting status writes nothing, so the record is queried
                                    // again next pass.
                                    ShowLog("批量异步请求，【人员】" + p.PName.TrimEnd() + "：等待平台处理", null, false);
                                    break;

                            }
                        }
                        else
                        {
                            ShowLog("【人员】" + p.PName.TrimEnd() + "：未解析出返回字段Data，原Json：" + asyncApi, null, false);
                        }
                    }
                    else
                    {
                        // A reply code other than "0" only drops the serial code; the prepared
                        // state changes are not written.
                        p.AsncyCode = string.Empty;
                        OpeCur.BLLSession.Personnel_China_Upload.Modify(p, new string[] { "AsncyCode" });
                    }
                }
                else
                {
                    ShowLog("【人员】" + p.PName.TrimEnd() + "：请求异步接口失败，原Json：" + asyncApi, null, false);
                }
            }
        }
        #endregion

        #region 方法 - 通用方法
        /// <summary>
        /// Builds a list of missing fields in a fixed order, each followed by a full-width comma,
        /// then drops the final comma. A blank address and phone give "地址，手机号", and an empty result
        /// means nothing is missing. Each string field must be non-null, since TrimEnd is called on
        /// it directly.
        /// </summary>
        private string CheckPersonnel(Personnel p)
        {
            var builder = new StringBuilder();

            if (string.IsNullOrEmpty(p.PName.TrimEnd())) { builder.Append("姓名，"); }
            if (string.IsNullOrEmpty(p.IdentityCard.TrimEnd())) { builder.Append("证件号码，"); }
            if (string.IsNullOrEmpty(p.Addr.TrimEnd())) { builder.Append("地址，"); }
            if (string.IsNullOrEmpty(p.Nation.TrimEnd())) { builder.Append("民族，"); }
            if (string.IsNullOrEmpty(p.MobilePhone.TrimEnd())) { builder.Append("手机号，"); }
            if (string.IsNullOrEmpty(p.Study.TrimEnd())) { builder.Append("学历，"); }
            if (string.IsNullOrEmpty(p.IdentityCardType.TrimEnd())) { builder.Append("证件类型，"); }
            if (p.PicImage == null || p.PicImage.Length < 1) { builder.Append("头像，"); }
            if (builder.Length > 0) { builder.Length = builder.Length - 1; }
            return builder.ToString();
        }

        /// <summary>
        /// Turns null messages into empty strings before merging, so the concatenation below never
        /// adds null.
        /// </summary>
        private void AppendError(int PersonnelID, string perName, string errMsg, string webMsg)
        {
            if (errMsg == null) { errMsg = string.Empty; }
            if (webMsg == null) { webMsg = string.Empty; }
            AppendError(new ErrorMsg { PersonnelID = PersonnelID, PNmae = perName, ErrMsg = errMsg, WebErrMsg = webMsg });
        }
        /// <summary>
        /// Merges by PersonnelID when it is positive, otherwise by name. A new entry gets "；" after
        /// a non-empty ErrMsg. An existing entry gets the new ErrMsg plus "；" appended and keeps
        /// its first WebErrMsg, so messages A then B give "A；B；".
        /// </summary>
        private void AppendError(ErrorMsg error)
        {
            if (_ErrorList == null) { _ErrorList = new List<ErrorMsg>(); }
            if (error != null)
            {
                ErrorMsg e = null;
                if (error.PersonnelID > 0)
                {
                    e = _ErrorList.Find(o => { return o.PersonnelID == error.PersonnelID; });
                }
                else
                {
                    e = _ErrorList.Find(o => { return o.PNmae == error.PNmae; });
                }

                if (e == null)
                {
                    if (!string.IsNullOrEmpty(error.ErrMsg))
                    {
                        error.ErrMsg += "；";
                    }
                    _ErrorList.Add(error);
                }
                else
                {
                    e.ErrMsg += error.ErrMsg + "；";
                }
            }
        }
        /// <summary>
        /// Rebuilds the error grid from _ErrorList as a new three-column table of name, message and
        /// platform message, and sets the tip label when the list is non-empty. The rebuild runs
        /// only when called off the UI thread, through RunOnUIThread.
        /// </summary>
        private void ShowError()
        {
            Action action = () =>
            {
                if (_ErrorList != null && _ErrorList.Count > 0)
                {
                    labTips.Text = "请查看“待修正数据”列表";
                }

                var table = new DataTable();
                table.Columns.Add("姓名");
                table.Columns.Add("错误信息");
                table.Columns.Add("平台返回信息");
                foreach (var error in _ErrorList)
                {
                    var row = table.NewRow();
                    row[0] = error.PNmae?.TrimEnd();
                    row[1] = error.ErrMsg;
                    row[2] = error.WebErrMsg;
                    table.Rows.Add(row);
                }
                dgvErrorData.DataSource = table;
                dgvErrorData.Columns[0].Width = 150;
                dgvErrorData.Columns[1].Width = 300;
                dgvErrorData.Columns[2].Width = 300;
            };
            if (this.InvokeRequired)
            {
                this.RunOnUIThread(action);
            }
        }
        /// <summary>
        /// Adds an error under a name with no PersonnelID, so it merges with other entries for the
        /// same name.
        /// </summary>
        private void ShowError(string perName, string errMsg)
        {
            AppendError(0, perName, errMsg, string.Empty);
        }

        /// <summary>
        /// 上传合同
        /// </summary>
        private void UploadWorkerContract()
        {
            var count = 0;
            var request = GetWebUnils();
            // Workers whose contracts are still pending. A worker without a contract file in
            // FileBase64_1 is skipped silently; one without extended data is skipped with an
            // error.
            foreach (var p in OpeCur.BLLSession.Personnel.GetNoUploadWorkerContract())
            {
                if (!_Runing) { break; }
                var per = this.XmlToPersonnelExtendData(p.DefineFields);
                if (per == null)
                {
                    this.ShowError(p.PName.TrimEnd(), "请在一卡通中补全【" + p.PName.TrimEnd() + "】的“其他信息”");
                    continue;
                }
                var attachList = new List<Attachments>();
                if (string.IsNullOrEmpty(per.FileBase64_1?.Trim())) { continue; }
                if (!string.IsNullOrEmpty(per.FileBase64_1?.Trim()))
                {
                    var contractType = string.Empty;
                    // The MIME type comes from the text after the last dot of FileName_1,
                    // lower-cased. pdf maps to application/pdf, and doc, docx or anything else to
                    // application/msword. A name with no dot gives −1, so the whole name is
                    // tested.
                    var contSuffix = per.FileName_1.LastIndexOf(".");
                    switch (per.FileName_1.Substring(contSuffix + 1).ToLower())
                    {
                        case "doc":
                            contractType = "application/msword"; break;
                        case "docx":
                            contractType = "application/msword"; break;
                        case "pdf":
                            contractType = "application/pdf"; break;
                        default:
                            contractType = "application/msword";
                            break;
                    }
                    // Data is a data URI of the form data:<mime>;base64,<content>.
                    attachList.Add(new Attachments
                    {
                        Name = per.FileName_1,
                        Data = "data:" + contractType + ";base64," + per.FileBase64_1
                    });
                }

                DateTime conEndTime;
                // The start date is today. The end date falls back to ten years from now when
                // Field_9 does not parse as a date.
                if (!DateTime.TryParse(per.Field_9, out conEndTime)) { conEndTime = DateTime.Now.AddYears(10); }

                var contractList = new List<ContractList>();
                contractList.Add(new ContractList()
                {
                    CorpCode = CorpPrjInfo.CorpCode,
                    CorpName = CorpPrjInfo.CorpName,
                    IdCardType = GetIdCardTypeCode(p.IdentityCardType?.TrimEnd()),
                    IdCardNumber = AESEncrypt(p.IdentityCard?.TrimEnd(), txtAppsecret.Text.Trim()),
                    ContractPeriodType = this.GetWorkerContractType(per.Field_6),
                    StartDate = DateTime.Now.ToString("yyyy-MM-dd"),
                    EndDate = conEndTime.ToString("yyyy-MM-dd"),
                    Attachments = attachList,
                    UnitPrice = "0.0"
                });
                var conAdd = new WorkerContractAdd
                {
                    ProjectCode = CorpPrjInfo.ProjectCode,
                    ContractList = contractList
                };
                var json = ToJson(conAdd);
                var param = GetRequestParameter("WorkerContract.Add", json);
                var dt = EntityToDictionary(param);
                var result = request.DoPost(Helper.Utility.Url, dt);
                if (result.StatusCode == "200")
                {
                    var asynApi = FromJson<ApiResult<AsyncResponse>>(result.HttpBody);
                    if (asynApi?.Code == "0")
                    {
                        var personnel_China_Upload = new Personnel_China_Upload() { PersonnelID = p.PersonnelID };
                        var asyncCode = asynApi?.Data?.RequestSerialCode;
                        if (!string.IsNullOrEmpty(asyncCode))
                        {
                            var trys = 3;
                            var asyncStr = string.Empty;
                            ApiResult<AsyncResponse> asyncResult = null;
                            // Polls up to three times, 500 ms apart. It stops on status "20" or an
                            // existing-contract reply, and both mark WorkerContractUpload -1. The
                            // waiting note is logged only on the last try, when trys is 1.
                            for (; trys > 0; trys--)
                            {
                                asyncStr = this.AsyncInterface(asyncCode);
                                asyncResult = this.FromJson<ApiResult<AsyncResponse>>(asyncStr);
                                if (asyncResult != null && (asyncResult?.Data?.Status == "20" || asyncResult?.Data?.Result?.Contains("工人已存在合同!") == true))
                                {
                                    personnel_China_Upload.WorkerContractUpload = -1;
                                    OpeCur.BLLSession.Personnel_China_Upload.Modify(personnel_China_Upload, new string[] { "WorkerContractUpload" });
                                    ShowLog(p?.PName?.TrimEnd() + " 合同上传成功", null, true);
                                    count++;
                                    break;
                                }
                                else if (asyncResult?.Data?.Status == "0" && trys < 2)
                                {
                                    ShowLog("合同上传：等待平台处理", Color.Red, false);
                                }
                                Thread.Sleep(500);
                            }
                            // An existing-contract reply also adds an error telling the user the
                            // platform copy must be removed first.
                            if (asyncResult != null)
                            {
                                if (asyncResult.Data?.Result?.Contains("工人已存在合同") == true)
                                {
                                    AppendError(p.PersonnelID, p.PName, "工人合同已经存在，要修改请联系平台删除", null);
                                }
                            }
                        }
                    }
                    else
                    {
                        ShowLog("合同上传失败：" + asynApi.Message, Color.Red, true);
                    }
                }
                else if (result.StatusCode == "Timeout")
                {
                    WebTimeOut(request);
                }
            }
            if (count > 0)
            {
                ShowLog($"提交合同数据{count}条......" + " 上传成功", null, true);
            }
        }

        /// <summary>
        /// 上传工资单
        /// </summary>
        private void UploadWorkerPayroll()
        {
            var count = 0;
            var request = GetWebUnils();
            // Loads the pending payrolls, the workers and extended data they refer to, every team
            // upload record, and the paying-bank settings whose keys start with payBank. Without
            // bank settings, a warning is shown and nothing is sent.
            var pays = OpeCur.BLLSession.Payroll_Realname_System.GetPayroll();
            var perList = OpeCur.BLLSession.Personnel.GetPayroll();
            var extList = OpeCur.BLLSession.PersonnelExtend2.GetPayroll();
            var deptList = OpeCur.BLLSession.Department_China_Upload.GetAll();
            // The keys payBankCode, payBankName and payBankCardNumber are looked up one by one,
            // and a missing key yields a null value.
            var bankList = OpeCur.BLLSession.SystemInfo.KeyStartWith("payBank", true);
            if (bankList == null || bankList.Count < 1)
            {
                RunOnUIThread(() =>
                {
                    MessageBox.Show("找不到代发工资银行信息，请在“一卡通”设置！", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                });
                return;
            }
            foreach (var pay in pays)
            {
                // Back-pay rows are skipped even before the stop check. A row is also skipped
                // silently when its worker, extended data or team number is missing.
                if (pay.isBackPay == 1) { continue; }
                if (!_Runing) { break; }
                var per = perList.Find(o => { return o.PersonnelID == pay.PersonnelID; });
                if (per == null) { continue; }
                var ext = extList.Find(o => { return o.PersonnelID == pay.PersonnelID; });
                if (ext == null) { continue; }
                // The team comes from the upload table, matched by the worker's DepartmentID, and
                // it must already have a platform number.
                var dept = deptList.Find((o) => { return (o.DepartmentID == per.DepartmentID) && !string.IsNullOrEmpty(o.TeamSysNo?.Trim()); });
                if (dept == null || dept.TeamSysNo == null || dept.TeamSysNo.TrimEnd() == string.Empty) { continue; }
                var person = this.XmlToPersonnelExtendData(ext.DefineFields);
                // Field_6 gives the bank code, Field_7 the bank name and Field_8 the card number,
                // so all three must be present.
                if (person == null || string.IsNullOrEmpty(person.Field_6) || string.IsNullOrEmpty(person.Field_7) || string.IsNullOrEmpty(person.Field_8))
                {
                    this.ShowError(per.PName.TrimEnd(), "请在一卡通中补全【" + per.PName.TrimEnd() + "】的“其他信息”");
                    continue;
                }
                else
                {
                    var detailList = new List<DetailList>();
                    // The worker ID and both card numbers are encrypted with
                    // Helper.Utility.Appsecret. BalanceDate uses balanceDate when isBackPay is 0,
                    // and backPayMonth otherwise. ThirdPayRollCode falls back to today's yyyyMMdd
                    // followed by PersonnelID, so worker 42 gets an eight-digit date followed by
                    // 42.
                    var detail = new DetailList()
                    {
                        IdCardType = GetIdCardTypeCode(per.IdentityCardType?.TrimEnd()),
                        IdCardNumber = AESEncrypt(per.IdentityCard.TrimEnd(), Helper.Utility.Appsecret),
                        PayRollBankCardNumber = AESEncrypt((person.Field_8), Helper.Utility.Appsecret),
                        PayRollBankCode = GetBankCode(person.Field_6),
                        PayRollBankName = person.Field_7,
                        PayBankCode = GetBankCode(bankList.Find(o => o.SystemKey.TrimEnd() == "payBankCode")?.SystemValue),
                        PayBankName = bankList.Find(o => o.SystemKey.TrimEnd() == "payBankName")?.SystemValue,
                        PayBankCardNumber = AESEncrypt(bankList.Find(o => o.SystemKey.TrimEnd() == "payBankCardNumber")?.SystemValue?.Trim(), Helper.Utility.Appsecret),
                        TotalPayAmount = pay.totalPayAmount.ToString(),
                        ActualAmount = pay.actualAmount.ToString(),
                        IsBackPay = pay.isBackPay.ToString(),
                        BalanceDate = pay.isBackPay == 0 ? DateTime.FromOADate(pay.balanceDate).ToString("yyyy-MM-dd") : DateTime.FromOADate(pay.backPayMonth).ToString("yyyy-MM-dd"),
                        ThirdPayRollCode = string.IsNullOrEmpty(pay.thirdPayRollCode) ? DateTime.Now.ToString("yyyyMMdd") + pay.PersonnelID : pay.thirdPayRollCode,
                        Days = pay.days.ToString(),
                        WorkHours = pay.workHours.ToString()
                    };
                    detailList.Add(detail);
                    // PayMonth is the OLE Automation payMonth formatted as yyyy-MM, and TeamSysNo
                    // comes from the matched team record.
                    var payAdd = new PayrollAdd()
                    {
                        ProjectCode = CorpPrjInfo.ProjectCode,
                        CorpCode = CorpPrjInfo.CorpCode,
                        CorpName = CorpPrjInfo.CorpName,
                        TeamSysNo = dept.TeamSysNo?.TrimEnd(),
                        PayMonth = DateTime.FromOADate(pay.payMonth).ToString("yyyy-MM"),
                        DetailList = detailList
                    };
                    var json = ToJson(payAdd);
                    var param = GetRequestParameter("Payroll.Add", json);
                    var dt = EntityToDictionary(param);
                    var result = request.DoPost(Helper.Utility.Url, dt);
                    if (result.StatusCode == "200")
                    {
                        var asynApi = FromJson<ApiResult<AsyncResponse>>(result.HttpBody);
                        if (asynApi?.Code == "0")
                        {
                            var personnel_China_Upload = new Personnel_China_Upload() { PersonnelID = pay.PersonnelID };
                            var asyncCode = asynApi?.Data?.RequestSerialCode;
                            if (!string.IsNullOrEmpty(asyncCode))
                            {
                                var trys = 3;
                                // Polls up to three times, 1 s apart. Status "20" saves
                                // PayrollUpload -1 on the upload record and isUpload 1 on the
                                // payroll row. A parse failure or waiting status is logged only on
                                // the last try.
                                while (trys > 0)
                                {
                                    var asyncStr = this.AsyncInterface(asyncCode);
                                    var asyncResult = this.FromJson<ApiResult<AsyncResponse>>(asyncStr);
                                    if (asyncResult != null)
                                    {
                                        if (asyncResult.Data?.Status == "20")
                                        {
                                            personnel_China_Upload.PayrollUpload = -1;
                                            OpeCur.BLLSession.Personnel_China_Upload.Modify(personnel_China_Upload, new string[] { "PayrollUpload" });
                                            pay.isUpload = 1;
                                            OpeCur.BLLSession.Payroll_Realname_System.Modify(pay, new string[] { "isUpload" });
                                            ShowLog(per?.PName?.TrimEnd() + " 工资上传成功", null, true);
                                            count++;
                                            break;
                                        }
                                        if (asyncResult.Data?.Status == "0" && trys < 2)
                                        {
                                            ShowLog("工资上传：等待平台处理", Color.Red, false);
                                        }
                                    }
                                    else
                                    {
                                        if (trys < 2)
                                        {
                                            ShowLog("接口异常", Color.Red, true);
                                            ShowLog(asyncStr, null, false);
                                        }
                                    }
                                    trys--;
                                    Thread.Sleep(1000);
                                }
                            }
                        }
                        else
                        {
                            ShowLog("工资上传失败：" + asynApi.Message, Color.Red, true);
                        }
                    }
                    else if (result.StatusCode == "Timeout")
                    {
                        WebTimeOut(request);
                    }
                }
            }
            if (count > 0)
            {
                ShowLog($"提交工资数据{count}条......" + " 上传成功", null, true);
            }
        }
        #endregion

        #region 方法 - 窗口控件事件

        /// <summary>
        /// Index 3 (20 minutes) is set as the default before LoadConfig, whose worker may then
        /// replace it with the stored index.
        /// </summary>
        private void FrmMain_Load(object sender, EventArgs e)
        {
            if (cmbSleep.Items.Count > 3)
            {
                cmbSleep.SelectedIndex = 3;
            }
            //读取云端数据
            LoadConfig();
            ShowUploadInfo();
        }
        /// <summary>
        /// Loads the first 10 projects. If the contractor list is empty, it registers the first
        /// project's contractor as a sub-contractor with CorpType "009" and queries again. True
        /// means the contractor list ended up non-empty.
        /// </summary>
        private bool GetProjectInfo(string corpCode)
        {
            var result = false;
            var project = CloudData.ProjectQuery(1, 10);
            if (project != null)
            {
                projects = project.Data;
            }
            if (projects != null && projects.Count > 0)
            {
                var builders = GetSubContractor(corpCode);
                if (builders == null || builders.Count < 1)
                {
                    if (UploadConstructionUnitInfo(new ProjectSubContractorAdd() { ProjectCode = CorpPrjInfo.ProjectCode, CorpCode = projects[0].contractorCorpCode, CorpName = projects[0].contractorCorpName, CorpType = "009" }))
                    {
                        builders = GetSubContractor(corpCode);
                        result = (builders != null && builders.Count > 0);
                    }
                }
                else
                {
                    result = true;
                }
            }
            return result;
        }
        /// <summary>
        /// Fills cmbProjects through UI-thread callbacks. It selects the entry whose CorpCode
        /// equals the stored code, or the first entry when no code is stored. The list is returned
        /// as is, including null.
        /// </summary>
        private List<ProjectSubContractorAdd> GetSubContractor(string corpCode)
        {
            var builders = CloudData.QueryBuilder(1, 10)?.Data;
            if (builders != null && builders.Count > 0)
            {
                this.RunOnUIThread(new Action(() =>
                {
                    cmbProjects.Items.Clear();
                }));
                foreach (var pro in builders)
                {
                    this.RunOnUIThread(new Action(() =>
                    {
                        cmbProjects.Items.Add(pro);
                        if (pro.CorpCode == corpCode)
                        {
                            cmbProjects.SelectedIndex = cmbProjects.Items.Count - 1;
                        }
                        if (cmbProjects.SelectedIndex < 0 && string.IsNullOrEmpty(corpCode))
                        {
                            cmbProjects.SelectedIndex = 0;
                        }
                    }));
                }
            }
            return builders;
        }
        /// <summary>
        /// Applies the same 32-character secret check as starting an upload, then reloads
        /// everything.
        /// </summary>
        private void btnLoadProjectInfo_Click(object sender, EventArgs e)
        {
            if (txtAppsecret.Text.Trim().Length != 32)
            {
                MessageBox.Show("密钥长度不正确", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            LoadConfig();
        }
        /// <summary>
        /// 加载配置文件
        /// </summary>
        private void LoadConfig()
        {
            // Every input is locked while loading, and each outcome below re-enables a different
            // set. After a failed project load, for example, btnUpload stays disabled.
            labCorpInfo.Text = "正在项目加载...";
            btnUpload.Enabled = false;
            btnSetInfo.Enabled = false;
            btnSelectDept.Enabled = false;
            txtAppId.Enabled = false;
            txtAppsecret.Enabled = false;
            cmbSleep.Enabled = false;
            this.chkAutoLogin.Enabled = false;
            this.chkAutoUpload.Enabled = false;
            cmbProjects.Enabled = false;
            btnLoadProjectInfo.Enabled = false;
            btnQueryCloud.Enabled = false;
            // Computed on the UI thread: stored credentials fill the boxes only when the boxes are
            // empty at this point.
            var appIdNeedLoad = txtAppId.Text.Trim() == string.Empty ? true : false;
            var appsecretNeedLoad = txtAppsecret.Text.Trim() == string.Empty ? true : false;
            RunOnNewThread(() =>
            {

                try
                {
                    //修正无数据的问题
                    RepairData();
                    // A missing or non-numeric stored period parses as 0, so index 0 (1 minute)
                    // replaces the default of 20 minutes.
                    var appId = ServiceHelper.ReadConfig(_AppId);
                    var appsecret = ServiceHelper.ReadConfig(_Appsecret);
                    var corp = ServiceHelper.ReadConfig(_ProjectCorp);
                    var sleepTimeTag = 0;
                    int.TryParse(ServiceHelper.ReadConfig(_SleepTimeTag), out sleepTimeTag);

                    this.RunOnUIThread(new Action(() =>
                    {
                        // A stored value replaces a box only when it is non-blank; otherwise the
                        // box keeps its text.
                        if (appIdNeedLoad) { txtAppId.Text = appId != null && appId.TrimEnd() != string.Empty ? appId.Trim() : txtAppId.Text; }
                        if (appsecretNeedLoad) { txtAppsecret.Text = appsecret != null && appsecret.TrimEnd() != string.Empty ? appsecret.Trim() : txtAppsecret.Text; }
                        if (cmbSleep.Items.Count > sleepTimeTag) { cmbSleep.SelectedIndex = sleepTimeTag; }
                    }));

                    // The text boxes are read from the worker thread here.
                    if (txtAppId.Text.Trim() != string.Empty && txtAppsecret.Text.Trim() != string.Empty)
                    {
                        if (GetProjectInfo(corp?.TrimEnd()))
                        {
                            RunOnUIThread(new Action(() =>
                            {
                                // projects was filled by GetProjectInfo. Its first entry supplies
                                // the names shown and the CorpCode and CorpName written into
                                // CorpPrjInfo for later payloads.
                                var p = projects.FirstOrDefault();
                                txtAppId.Enabled = true;
                                txtAppsecret.Enabled = true;
                                btnUpload.Enabled = true;
                                btnSetInfo.Enabled = true;
                                btnSelectDept.Enabled = true;
                                cmbSleep.Enabled = true;
                                this.chkAutoLogin.Enabled = true;
                                this.chkAutoUpload.Enabled = true;
                                cmbProjects.Enabled = true;
                                btnQueryCloud.Enabled = true;
                                btnLoadProjectInfo.Enabled = true;
                                btnLoadProjectInfo.Visible = false;
                                labCorpInfo.Text = ("项目名称：" + p?.name + "   企业名称：" + p?.contractorCorpName);
                                Helper.Utility.CorpPrjInfo.CorpCode = p.contractorCorpCode;
                                Helper.Utility.CorpPrjInfo.CorpName = p.contractorCorpName;
                                toolTip.SetToolTip(labCorpInfo, labCorpInfo.Text);
                                // SaveAuth stores the credentials, period index and selected
                                // contractor code only after a successful load.
                                SaveAuth();
                                Helper.Utility.LogText.AppendLine("本次记载成功的账号：" + txtAppId.Text); Helper.Utility.SaveLog();
                            }));

                            //如果自动上传自动执行上传数据的操作
                            if (CorpPrjInfo != null && chkAutoUpload.Checked)
                                RunOnUIThread(new Action(() =>
                                {
                                    // With auto-upload ticked, the start handler is called as if
                                    // clicked, so the same checks apply.
                                    btnUpload_Click(null, null);
                                }));
                            //判断是否需要勾选班组，如果是第一次运行全选所有
                            if (TalvaRa.RealNameAccess.Helper.DataPool.DbSetting.FirstRun)
                            {
                                //第一次加载班组默认选择全部
                                OpeCur.BLLSession.Department_China_Upload.SelectedForAll();
                                // On the first run every team is selected once and the flag is
                                // saved, so the team-selection check in btnUpload_Click passes.
                                TalvaRa.RealNameAccess.Helper.DataPool.DbSetting.FirstRun = false;
                                TalvaRa.RealNameAccess.Helper.Utility.SaveAppSetting();
                            }
                        }
                        else
                        {
                            // On failure CheckApi is asked for a reason. A reply of two or more
                            // elements starting with "0" shows its second element as the error.
                            var checkResult = CloudData.CheckApi();
                            RunOnUIThread(new Action(() =>
                            {
                                var errText = string.Empty;
                                if (checkResult != null && checkResult.Length > 1)
                                {
                                    if (checkResult[0] == "0") { errText = " 错误：" + checkResult[1]; }
                                }
                                btnLoadProjectInfo.Visible = true;
                                btnLoadProjectInfo.Enabled = true;
                                labCorpInfo.Text = errText;
                                txtAppId.Enabled = true;
                                txtAppsecret.Enabled = true;
                                btnSetInfo.Enabled = true;
                            }));
                        }
                    }
                    else
                    {
                        RunOnUIThread(new Action(() =>
                        {
                            btnLoadProjectInfo.Visible = true;
                            btnLoadProjectInfo.Enabled = true;
                            labCorpInfo.Text = "加载项目信息失败";
                            txtAppId.Enabled = true;
                            txtAppsecret.Enabled = true;
                            btnSetInfo.Enabled = true;
                            MessageBox.Show("请填写账号以及密钥，如果未取得账号和密钥，请到当地住建局申请！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }));
                    }
                }
                catch (Exception ex)
                {
                    // An exception is logged and every control is re-enabled, including btnUpload.
                    Helper.Utility.LogText.AppendLine("异常：" + ex.Message + " " + ex.ToString());
                    Helper.Utility.SaveLog();
                    RunOnUIThread(new Action(() =>
                    {
                        labCorpInfo.Text = "加载项目信息失败";
                        txtAppId.Enabled = true;
                        txtAppsecret.Enabled = true;
                        btnUpload.Enabled = true;
                        btnSetInfo.Enabled = true;
                        btnSelectDept.Enabled = true;
                        cmbSleep.Enabled = true;
                        this.chkAutoLogin.Enabled = true;
                        this.chkAutoUpload.Enabled = true;
                        cmbProjects.Enabled = true;
                        btnQueryCloud.Enabled = true;
                        btnLoadProjectInfo.Visible = true;
                        btnLoadProjectInfo.Enabled = true;
                    }));
                }
                finally
                {
                    // Cleared after the first load, whatever its outcome. From then on, edits to
                    // the credential boxes can show the reload button.
                    _FirstRun = false;
                }
            });
        }
        /// <summary>
        /// 保存用户账号
        /// </summary>
        private void SaveAuth()
        {
            // The combo boxes are read on the UI thread before moving to the worker; the text
            // boxes are read inside it.
            var sleep = cmbSleep.SelectedIndex.ToString();
            var project = this.cmbProjects.SelectedItem as ProjectSubContractorAdd;
            this.RunOnNewThread(() =>
            {
                try
                {
                    ServiceHelper.SaveConfig(_AppId, txtAppId.Text);
                    ServiceHelper.SaveConfig(_Appsecret, txtAppsecret.Text);
                    ServiceHelper.SaveConfig(_SleepTimeTag, sleep);
                    if (project != null)
                    {
                        ServiceHelper.SaveConfig(_ProjectCorp, project.CorpCode);
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
            });
        }
        /// <summary>
        /// 配置上传信息
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnSetInfo_Click(object sender, EventArgs e)
        {
            var frm = new FrmUploadInfo();
            frm.ShowDialog();
        }
        /// <summary>
        /// Prefixes a timestamp to the message. Off the UI thread, it creates the grid column on
        /// first use, adds a row (coloured when a colour is given) if uiShow is set, and appends
        /// every message to the log text. On the UI thread, it only appends to txtLog when uiShow
        /// is set.
        /// </summary>
        private void ShowLog(string text, Color? color = null, bool uiShow = true)
        {
            text = DateTime.Now.ToString("yyyy年MM月dd日 HH:mm:ss") + "   " + text;
            if (dgvXLog.Columns.Count < 1 && this.InvokeRequired)
            {
                RunOnUIThread(new Action(() =>
                {
                    dgvXLog.Columns.Add("提示信息", "提示信息");
                    dgvXLog.Columns[0].Width = 752;
                }));
            }
            if (this.InvokeRequired)
            {
                if (uiShow)
                {
                    var index = 0;
                    RunOnUIThread(new Action(() =>
                    {
                        index = dgvXLog.Rows.Add(text);
                        if (color != null)
                        {
                            dgvXLog.Rows[index].DefaultCellStyle.BackColor = color.Value;
                        }
                    }));
                }
                Helper.Utility.LogText.AppendLine(text);
            }
            else
            {
                if (uiShow)
                    this.txtLog.Text += "\r\n" + text;
            }
        }
        private void FrmMain_FormClosed(object sender, FormClosedEventArgs e)
        {
            if (_SupForm != null) { _SupForm.Close(); }
        }
        /// <summary>
        /// 保存
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FrmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Closing is refused while an upload runs or has not finished stopping. It is also
            // refused until SaveLog has set _IsClose, which happens through btnClose or an upload
            // exception.
            if (_Runing || !_Stoped)
            {
                e.Cancel = true;
                MessageBox.Show("上传还没有停止，请先单击“停止”按钮并等待上传停止");
            }
            if (!_IsClose) { e.Cancel = true; }
        }

        private void btnSelectDept_Click(object sender, EventArgs e)
        {
            // The team selection made here is checked the next time an upload starts.
            var frm = new FrmSelector();
            frm.ShowDialog();
        }
        #endregion

        #region 方法 - 退出软件
        /// <summary>
        /// Writes the log, allows the form to close, and stores both check boxes in the settings
        /// when the settings exist.
        /// </summary>
        private void SaveLog()
        {
            Helper.Utility.SaveLog();
            _IsClose = true;
            if (TalvaRa.RealNameAccess.Helper.DataPool.DbSetting != null)
            {
                TalvaRa.RealNameAccess.Helper.DataPool.DbSetting.AutoLogin = this.chkAutoLogin.Checked;
                TalvaRa.RealNameAccess.Helper.DataPool.DbSetting.AutoUpload = this.chkAutoUpload.Checked;

                TalvaRa.RealNameAccess.Helper.Utility.SaveAppSetting();
            }
        }
        private void btnClose_Click(object sender, EventArgs e)
        {
            SaveLog();
            this.Close();
        }
        /// <summary>
        /// 使用帮助
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnHelper_Click(object sender, EventArgs e)
        {

            var doc = Path.Combine(Environment.CurrentDirectory, "help.doc");
            if (File.Exists(Path.Combine(Environment.CurrentDirectory, "help.doc")))
            {
                // The help document is opened with the program the system associates with it.
                System.Diagnostics.Process.Start(Path.Combine(Environment.CurrentDirectory, "help.doc"));
            }
            else
            {
                MessageBox.Show("未找到帮助文档“help.doc”", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }
        #endregion

        #region 待上传数据统计
        private bool showUploadInfoRun = false;
        /// <summary>
        /// showUploadInfoRun drops overlapping calls. On the UI thread, the method restarts itself
        /// on a new thread and returns; the finally block clears the flag before that thread runs,
        /// so the new call goes ahead. Counts are read off the UI thread and written into the table
        /// inside a UI callback.
        /// </summary>
        private void ShowUploadInfo()
        {
            if (showUploadInfoRun) { return; }
            showUploadInfoRun = true;
            try
            {
                if (!this.InvokeRequired)
                {
                    this.RunOnNewThread(this.ShowUploadInfo);
                    return;
                }
                #region 获取数据
                //班组
                var departCount = OpeCur.BLLSession.Department_China_Upload.GetAllCount();
                var departAdd = OpeCur.BLLSession.Department_China_Upload.GetByStateCount(1);
                var departAddFinish = OpeCur.BLLSession.Department_China_Upload.GetByStateCount(-7);
                var departAddUploading = OpeCur.BLLSession.Department_China_Upload.AsyncCodeNotEmpty();
                //人员
                var perCount = OpeCur.BLLSession.Personnel_China_Upload.GetAllCount();
                var perAdd = OpeCur.BLLSession.Personnel_China_Upload.GetByStateCount((byte)0, new int[] { -3 });
                var perAddUploading = OpeCur.BLLSession.Personnel_China_Upload.AsyncCodeNotEmpty(1);
                var perModify = OpeCur.BLLSession.Personnel_China_Upload.GetByStateCount((byte)1, new int[] { });
                var perModifyFinish = _CurrentModifyPersonnelCount;
                //进场
                var entryAddFinish = OpeCur.BLLSession.Personnel_China_Upload.AsyncCodeNotEmptyAndUpdateState((byte)1);
                var entryCount = OpeCur.BLLSession.Personnel_China_Upload.GetAllCount();
                var entryAdd = OpeCur.BLLSession.Personnel_China_Upload.GetByStateCount((byte)0, new int[] { -3 });
                var entryAddUploading = OpeCur.BLLSession.Personnel_China_Upload.AsyncCodeNotEmpty(3);
                //退场
                var exitCount = OpeCur.BLLSession.Personnel_China_Upload.GetAllCount();
                var exitAdd = OpeCur.BLLSession.Personnel_China_Upload.GetByStateCount((byte)0, new int[] { -6 });
                var exitAddUploading = OpeCur.BLLSession.Personnel_China_Upload.AsyncCodeNotEmpty(6);
                //考勤
                var cardCount = OpeCur.BLLSession.CardRecord_China_Upload.GetAllCount();
                var cardFinish = OpeCur.BLLSession.CardRecord_China_Upload.GetDeleted();
                var cardAddUploading = OpeCur.BLLSession.CardRecord_China_Upload.AsyncCodeNotEmpty();

                #endregion

                // The DataTable is created once and reused as the grid source. Later calls find it
                // through DataSource and only rewrite the cell values.
                var source = dgvXUploadInfo.DataSource as DataTable;
                if (source == null)
                {
                    source = new DataTable();
                    source.Columns.Add("上传项");
                    source.Columns.Add("数据总数");
                    source.Columns.Add("已传数据");
                    source.Columns.Add("正在处理");
                    RunOnUIThread(() =>
                    {
                        dgvXUploadInfo.DataSource = source;
                        dgvXUploadInfo.Columns[0].Width = 210;
                        dgvXUploadInfo.Columns[1].Width = 177;
                        dgvXUploadInfo.Columns[2].Width = 177;
                        dgvXUploadInfo.Columns[3].Width = 177;
                    });
                }
                RunOnUIThread(() =>
                {
                // Pads the table to four rows: teams, workers, entries and card records.
                if (source.Rows.Count < 4)
                {
                    var num = 4 - source.Rows.Count;
                    for (int i = 0; i < num; ++i)
                    {
                        source.Rows.Add(string.Empty);
                    }
                }
                if (source.Rows.Count > 0)
                {
                    source.Rows[0][0] = "班组信息";
                    source.Rows[0][1] = departCount;
                    // Uploaded teams are those in state -7.
                    source.Rows[0][2] = departAddFinish;
                    source.Rows[0][3] = departAddUploading;
                }
                if (source.Rows.Count > 1)
                {
                    source.Rows[1][0] = "人员资料";
                    source.Rows[1][1] = perCount;
                    source.Rows[1][2] = perAdd;
                    source.Rows[1][3] = perAddUploading;
                }
                if (source.Rows.Count > 2)
                {
                    source.Rows[2][0] = "人员进场";
                    source.Rows[2][1] = entryCount;
                    source.Rows[2][2] = entryAdd;
                    source.Rows[2][3] = entryAddUploading;
                }
                if (source.Rows.Count > 3)
                {
                    source.Rows[3][0] = "刷卡记录";
                    source.Rows[3][1] = cardCount;
                    source.Rows[3][2] = cardFinish;
                    source.Rows[3][3] = cardAddUploading;
                }
                });
            }
            catch (Exception ex)
            {
                // A failure while counting goes only to the console; the flag is still reset in
                // finally.
                Console.WriteLine(ex.ToString());
            }
            finally
            {
                showUploadInfoRun = false;
            }
        }
        #endregion

        #region 方法 - 获取输入框中的时间
        /// <summary>
        /// Maps index 0 to 4 to 1, 5, 10, 20 and 30 minutes. Any other index, including −1 for no
        /// selection, gives 10.
        /// </summary>
        private int GetSleepTime()
        {
            if (cmbSleep.SelectedIndex == 0)
            {
                return 1;
            }
            else if (cmbSleep.SelectedIndex == 1)
            {
                return 5;
            }
            else if (cmbSleep.SelectedIndex == 2)
            {
                return 10;
            }
            else if (cmbSleep.SelectedIndex == 3)
            {
                return 20;
            }
            else if (cmbSleep.SelectedIndex == 4)
            {
                return 30;
            }
            return 10;
        }
        #endregion

        #region 方法 - 自动加载云端数据
        private void txtAppId_TextChanged(object sender, EventArgs e)
        {
            // Each edit copies the AppId into Utility and also into CorpPrjInfo.ProjectCode, so
            // the AppId serves as the project code in every payload.
            Helper.Utility.AppId = txtAppId.Text;
            Helper.Utility.CorpPrjInfo.ProjectCode = txtAppId.Text;
            // The reload button appears only after the first load, and only while both boxes are
            // non-blank.
            if (!_FirstRun && !string.IsNullOrEmpty(this.txtAppsecret.Text.TrimEnd()) && !string.IsNullOrEmpty(this.txtAppId.Text.TrimEnd()))
            {
                btnLoadProjectInfo.Visible = true;
            }
            else { btnLoadProjectInfo.Visible = false; }
        }

        private void txtAppsecret_TextChanged(object sender, EventArgs e)
        {
            // The stored secret is lower-cased. The exit and payroll steps encrypt with this copy,
            // while the other steps use the text box as typed.
            Helper.Utility.Appsecret = txtAppsecret.Text.ToLower();
            if (!_FirstRun && !string.IsNullOrEmpty(this.txtAppId.Text.TrimEnd()) && !string.IsNullOrEmpty(this.txtAppsecret.Text.TrimEnd()))
            {
                btnLoadProjectInfo.Visible = true;
            }
            else
            {
                btnLoadProjectInfo.Visible = false;
            }
        }
        private void cmbProjects_SelectedIndexChanged(object sender, EventArgs e)
        {

        }
        #endregion

        #region 方法 - 加载云端数据
        private FrmDataQuery frmQuerCloud;
        /// <summary>
        /// 查询云端数据
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnQueryCloud_Click(object sender, EventArgs e)
        {
            // One query window is reused while it is open; a closed, disposed one is replaced with
            // a new instance.
            if (frmQuerCloud == null || frmQuerCloud.IsDisposed)
            {
                frmQuerCloud = new FrmDataQuery();
            }
            frmQuerCloud.Show();
        }
        #endregion

        #region 超时后自动加额外等待时间
        /// <summary>
        /// 记录次连续超时的次数
        /// </summary>
        /// <param name="plusNum">递增加超时时间的增量，默认3秒</param>
        private void WebTimeOut(WebUtils webUtils, int plusNum = 3000)
        {
            // Once more than 50 timeouts have been counted, or the shared timeout exceeds 30000,
            // the user is asked whether to stop. Yes clears _Runing and No carries on; either way
            // the counter and timeout stay unchanged. The calling thread waits in the loop below
            // until an answer arrives.
            if (_TimeOutCount > 50 || BaseForm._TimeOut > 30000)
            {
                var result = DialogResult.None;
                RunOnUIThread(() =>
                {
                    result = MessageBox.Show("网络频繁超时问题，请检查网络是否存在故障！\r\n是否终止数据上传？", "警告", MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
                });
                //获取结果前停止线程
                do
                {
                } while (result != DialogResult.Yes && result != DialogResult.No);
                //查询结果是否继续
                if (result == DialogResult.Yes)
                {
                    _Runing = false;
                }
                return;
            }
            // Otherwise the count rises. From the sixth timeout on, each one adds plusNum (3000 by
            // default) to the shared timeout, and the passed WebUtils takes the new value, so a
            // shared 10000 becomes 13000 at the sixth timeout.
            _TimeOutCount++;
            //连续超时超过5次时自动加超时时间，用以修正网络极度不稳定的情况
            if (_TimeOutCount > 5) { BaseForm._TimeOut += plusNum; }
            webUtils.TimeOut = BaseForm._TimeOut;
        }
        #endregion

        #region 修正文件数据的问题
        /// <summary>
        /// Runs once per fix version. The stored ClearDataVer and Helper.Utility.ClearDataVer are
        /// compared as integers with the dots removed, so "1.2.3" becomes 123. A missing stored
        /// version counts as 0.
        /// </summary>
        private void RepairData()
        {
            //按版本号修正一次历史数据
            var clearDataVerInfo = OpeCur.BLLSession.SystemInfo.Get("ClearDataVer", false);
            int ver = 0, nowVer = 0;
            if (clearDataVerInfo != null)
            {
                Int32.TryParse(clearDataVerInfo.SystemValue?.Replace(".", string.Empty), out ver);
            }
            Int32.TryParse(Helper.Utility.ClearDataVer.Replace(".", string.Empty), out nowVer);
            var isOk = true;
            if (nowVer > ver)
            {
                // Selected teams that have a number and state 7 move to -7, and the records
                // returned by Where(-6) are deleted.
                foreach (var dept in OpeCur.BLLSession.Department_China_Upload.GetAll().Where(o => { return o.Selected && !string.IsNullOrEmpty(o.TeamSysNo?.TrimEnd()) && o.UploadState == 7; }).ToList())
                {
                    dept.UploadState = -7;
                    // isOk &= stays false once any change fails, while the remaining changes are
                    // still tried. The new version is stored only if all succeeded, so a partial
                    // failure repeats the fix on the next load.
                    isOk &= OpeCur.BLLSession.Department_China_Upload.Modify(dept, new string[] { nameof(dept.UploadState) });
                }
                //删除退场失败的数据，重新上传
                foreach (var person in OpeCur.BLLSession.Personnel_China_Upload.Where(-6))
                {
                    isOk &= OpeCur.BLLSession.Personnel_China_Upload.Delete(person);
                }

                if (isOk)
                {
                    OpeCur.BLLSession.SystemInfo.Set("ClearDataVer", Helper.Utility.ClearDataVer);
                }
            }
        }
        #endregion
    }
}
