/*
 * A Windows Forms screen that recalculates AI order quantities for a chosen order date, with an
 * optional department code and JAN code. On load it enables only the F9 and F12 function keys. F9
 * locks the inputs and calls AIOrderUtil.CalcAIOrder on a new DBUtil, passing RenewProgress as the
 * progress callback. It then shows a completion or error message and unlocks the inputs. The date
 * picker's Enabled state also serves as the busy flag for the key handler, so a run in progress
 * and the lock on the inputs are one shared state.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace AIOrder
{
    [DesignerGenerated()]
    public class AO9903B : BaseForm
    {
        private IContainer components;

        /// <summary>
        /// The handlers are attached before InitializeComponent. Neither handler fires during
        /// construction, so this order does not matter for them.
        /// </summary>
        public AO9903B()
        {
            Load += AO9903B_Load;
            FunctionKeyDown += AO9903B_FunctionKeyDown;
            InitializeComponent();
        }

        // Form は、コンポーネント一覧に後処理を実行するために dispose をオーバーライドします。
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // Owned components are released only on an explicit dispose. The finally block
                // makes sure base.Dispose still runs if releasing them throws.
                if (disposing && (components != null))
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // メモ: 以下のプロシージャは、Windows フォーム デザイナで必要です。
        // Windows フォーム デザイナを使用して変更してください。  
        // コード エディターを使って変更しないでください。
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            lblOrderDate = new Label();
            dtpOrderDate = new DateTimePicker();
            lblJanCode = new Label();
            txtJanCode = new TextBox();
            lblJanCodeDescription = new Label();
            lblProgress = new Label();
            txtBumonCode = new TextBox();
            lblBumonCode = new Label();
            SuspendLayout();
            // 
            // lblOrderDate
            // 
            lblOrderDate.AutoSize = true;
            lblOrderDate.Font = new Font("メイリオ", 11.25f, FontStyle.Regular, GraphicsUnit.Point, Conversions.ToByte(128));
            lblOrderDate.Location = new Point(90, 93);
            lblOrderDate.Margin = new Padding(4, 0, 4, 0);
            lblOrderDate.Name = "lblOrderDate";
            lblOrderDate.Size = new Size(55, 23);
            lblOrderDate.TabIndex = 1;
            lblOrderDate.Text = "発注日";
            // 
            // dtpOrderDate
            // 
            dtpOrderDate.Location = new Point(200, 90);
            dtpOrderDate.Name = "dtpOrderDate";
            dtpOrderDate.Size = new Size(200, 30);
            dtpOrderDate.TabIndex = 2;
            // 
            // lblJanCode
            // 
            lblJanCode.AutoSize = true;
            lblJanCode.Font = new Font("メイリオ", 11.25f, FontStyle.Regular, GraphicsUnit.Point, Conversions.ToByte(128));
            lblJanCode.Location = new Point(90, 193);
            lblJanCode.Margin = new Padding(4, 0, 4, 0);
            lblJanCode.Name = "lblJanCode";
            lblJanCode.Size = new Size(83, 23);
            lblJanCode.TabIndex = 5;
            lblJanCode.Text = "JANコード";
            // 
            // txtJanCode
            // 
            txtJanCode.Font = new Font("メイリオ", 11.25f);
            txtJanCode.ForeColor = SystemColors.ControlText;
            txtJanCode.Location = new Point(200, 190);
            txtJanCode.Margin = new Padding(4, 6, 4, 6);
            txtJanCode.Name = "txtJanCode";
            txtJanCode.Size = new Size(150, 30);
            txtJanCode.TabIndex = 6;
            // 
            // lblJanCodeDescription
            // 
            lblJanCodeDescription.AutoSize = true;
            lblJanCodeDescription.Font = new Font("メイリオ", 8.25f, FontStyle.Regular, GraphicsUnit.Point, Conversions.ToByte(128));
            lblJanCodeDescription.Location = new Point(197, 226);
            lblJanCodeDescription.Name = "lblJanCodeDescription";
            lblJanCodeDescription.Size = new Size(303, 17);
            lblJanCodeDescription.TabIndex = 7;
            lblJanCodeDescription.Text = "部門コードとJANコードの省略時は全商品を再計算します。";
            // 
            // lblProgress
            // 
            lblProgress.AutoSize = true;
            lblProgress.Location = new Point(196, 250);
            lblProgress.Name = "lblProgress";
            lblProgress.Size = new Size(0, 23);
            lblProgress.TabIndex = 8;
            // 
            // txtBumonCode
            // 
            txtBumonCode.Font = new Font("メイリオ", 11.25f);
            txtBumonCode.ForeColor = SystemColors.ControlText;
            txtBumonCode.Location = new Point(200, 140);
            txtBumonCode.Margin = new Padding(4, 6, 4, 6);
            txtBumonCode.Name = "txtBumonCode";
            txtBumonCode.Size = new Size(60, 30);
            txtBumonCode.TabIndex = 4;
            // 
            // lblBumonCode
            // 
            lblBumonCode.AutoSize = true;
            lblBumonCode.Font = new Font("メイリオ", 11.25f, FontStyle.Regular, GraphicsUnit.Point, Conversions.ToByte(128));
            lblBumonCode.Location = new Point(90, 143);
            lblBumonCode.Margin = new Padding(4, 0, 4, 0);
            lblBumonCode.Name = "lblBumonCode";
            lblBumonCode.Size = new Size(85, 23);
            lblBumonCode.TabIndex = 3;
            lblBumonCode.Text = "部門コード";
            // 
            // AO9903B
            // 
            AutoScaleDimensions = new SizeF(9f, 23f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(800, 450);
            Controls.Add(lblBumonCode);
            Controls.Add(txtBumonCode);
            Controls.Add(lblProgress);
            Controls.Add(lblJanCodeDescription);
            Controls.Add(lblJanCode);
            Controls.Add(txtJanCode);
            Controls.Add(lblOrderDate);
            Controls.Add(dtpOrderDate);
            Name = "AO9903B";
            ProgramTitle = "AI発注数再計算";
            Text = "Form1";
            Controls.SetChildIndex(dtpOrderDate, 0);
            Controls.SetChildIndex(lblOrderDate, 0);
            Controls.SetChildIndex(txtJanCode, 0);
            Controls.SetChildIndex(lblJanCode, 0);
            Controls.SetChildIndex(lblJanCodeDescription, 0);
            Controls.SetChildIndex(lblProgress, 0);
            Controls.SetChildIndex(txtBumonCode, 0);
            Controls.SetChildIndex(lblBumonCode, 0);
            ResumeLayout(false);
            PerformLayout();
        }

        private Label lblOrderDate;
        /// <summary>
        /// Its Enabled property is the busy flag checked at the top of FunctionKeyDown. Any path
        /// that disables it must enable it again, or every later F9 and F12 press is silently
        /// dropped.
        /// </summary>
        internal virtual DateTimePicker dtpOrderDate { get; set; }
        private Label lblJanCode;
        internal virtual TextBox txtJanCode { get; set; }
        internal virtual Label lblJanCodeDescription { get; set; }
        internal virtual Label lblProgress { get; set; }
        internal virtual TextBox txtBumonCode { get; set; }
        private Label lblBumonCode;

        /// <summary>
        /// Only F9 and F12 are enabled here. Any other function key reaching FunctionKeyDown is
        /// ignored by the handler below.
        /// </summary>
        private void AO9903B_Load(object sender, EventArgs e)
        {
            // F9 実行（AI発注数再計算）を有効にする
            set_EnabledFunctions(9, true);
            set_FunctionGuide(9, "実行");

            // F12 終了を有効にする
            set_EnabledFunctions(12, true);
            set_FunctionGuide(12, "終了");
        }

        private void AO9903B_FunctionKeyDown(object sender, KeyEventArgs e)
        {
            // While a run locks the inputs, F9 and F12 pumped by its DoEvents are ignored.
            if (!dtpOrderDate.Enabled)
                return;
            if (e.KeyCode == Keys.F9)
            {
                // Inputs are locked first so they cannot be edited while DoEvents pumps messages
                // during the run.
                dtpOrderDate.Enabled = false;
                txtBumonCode.Enabled = false;
                txtJanCode.Enabled = false;
                lblProgress.Text = "AI発注数計算中...";
                // The calculation runs on the UI thread. Without DoEvents the status label would
                // not repaint before the long call blocks.
                Application.DoEvents();

                try
                {
                    // The using block disposes the DBUtil when the calculation returns and also
                    // when it throws, before the catch block runs.
                    using (var db = new DBUtil())
                    {
                        // Empty department and JAN text are passed through unchanged. Per the
                        // on-screen hint, leaving both blank recalculates every product.
                        AIOrderUtil.CalcAIOrder(db, dtpOrderDate.Value, txtBumonCode.Text, txtJanCode.Text,
                            RenewProgress);
                    }
                    // The label is cleared and repainted before the modal message box, so the box
                    // does not appear over a stale progress count.
                    lblProgress.Text = string.Empty;
                    Application.DoEvents();
                    Interaction.MsgBox("AI発注数再計算が完了しました。", MsgBoxStyle.Information, "AI 発注システム");
                }
                catch (Exception ex)
                {
                    // A failed run is shown as such, and the inputs are unlocked again.
                    lblProgress.Text = string.Empty;
                    Util.ShowCriticalMessage(ex);
                }
                // These lines are reached after both the success path and the catch, so the screen
                // can start another run either way.
                dtpOrderDate.Enabled = true;
                txtBumonCode.Enabled = true;
                txtJanCode.Enabled = true;
            }
            else if (e.KeyCode == Keys.F12)
            {
                // Because of the busy check above, F12 cannot close the form while a calculation
                // is running.
                Close();
            }
        }

        /// <summary>
        /// CalcAIOrder calls this with the total count and the count done so far. It only updates
        /// the status label and pumps messages.
        /// </summary>
        private void RenewProgress(int total, int done)
        {
            // The label refreshes only when done is a multiple of 100 (including 0), which limits
            // repaint and DoEvents cost. For total 250 it shows 0 and 100 and 200, never 250.
            if (done % 100 == 0)
            {
                lblProgress.Text = $"AI発注数計算中... ({done} / {total})";
                Application.DoEvents();
            }
        }
    }
}
