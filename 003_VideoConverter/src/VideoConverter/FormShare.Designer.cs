using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using CommonUtility;
using CommonUtility.ProjectInfoManger;
using CommonUtility.SkinImages;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class FormShare : FormSkinFramePop
    {
        private IContainer components;

        public FormShare()
        {
            InitializeComponent();
        }

        // Form overrides dispose to clean up the component list.
        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Required by the Windows Form Designer
        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(470, 445);
            this.Name = "FormShare";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "FormShare";
            this.ResumeLayout(false);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void UcShare_Load()
        {
            List<UCShareItem> UCShareItemLis;
            Size btnSize;
            int itemOffY, itemOffX, lineNums, btnOffX, btnOffY, startX, startY, index;
            UCShareItem UCShareItemObj;
            if (Operators.CompareString(AppSettings.languageCurrent, "zh-CN", false) == 0)
            {
                UCShareItemLis = new List<UCShareItem>()
                {
                    new UCShareItem(new ShareTo("12", ResMgr.Table.SinaWeiboNormal, ResMgr.Table.SinaWeiboHover)
                    {
                        Desc = "新浪微博"
                    }),
                    new UCShareItem(new ShareTo("11", ResMgr.Table.DoubanNormal, ResMgr.Table.DoubanHover)
                    {
                        Desc = "豆瓣"
                    }),
                    new UCShareItem(new ShareTo("13", ResMgr.Table.QZoneNormal, ResMgr.Table.QZoneHover)
                    {
                        Desc = "QQ空间"
                    }),
                    new UCShareItem(new ShareTo("15", ResMgr.Table.QQNormal, ResMgr.Table.QQHover)
                    {
                        Desc = "QQ好友"
                    }),
                    new UCShareItem(new ShareTo("14", ResMgr.Table.TencentWeiboNormal, ResMgr.Table.TencentWeiboHover)
                    {
                        Desc = "腾讯微博"
                    }),
                    new UCShareItem(new ShareTo("7", ResMgr.Table.LinkedInNormal, ResMgr.Table.LinkedInHover)
                    {
                        Desc = "领英"
                    })
                };
            }
            else
            {
                UCShareItemLis = new List<UCShareItem>()
                {
                    new UCShareItem(new ShareTo("1", ResMgr.Table.FacebookNormal, ResMgr.Table.FacebookHover)),
                    new UCShareItem(new ShareTo("2", ResMgr.Table.TwitterNormal, ResMgr.Table.TwitterHover)),
                    new UCShareItem(new ShareTo("3", ResMgr.Table.GooglePlusNormal, ResMgr.Table.GooglePlusHover)),
                    new UCShareItem(new ShareTo("16", ResMgr.Table.YouTubeNormal, ResMgr.Table.YouTubeHover)),
                    new UCShareItem(new ShareTo("7", ResMgr.Table.LinkedInNormal, ResMgr.Table.LinkedInHover)),
                    new UCShareItem(new ShareTo("18", ResMgr.Table.MailNormal, ResMgr.Table.MailHover)
                    {
                        Desc = LangHelper.GetLang("Send_E_mail", "发送邮箱")
                    })
                };
            }
            //create controls
            startX = 22;
            startY = 40;
            itemOffX = 16;
            itemOffY = 36;
            btnSize = new Size(76, 76);
            lineNums = checked(UCShareItemLis.Count / 3 + (UCShareItemLis.Count % 3 > 0 ? 1 : 0));
            btnOffX = checked(btnSize.Width + itemOffX);
            btnOffY = checked(btnSize.Height + itemOffY);
            for (index = 0; index <= checked(UCShareItemLis.Count - 1); index = checked(index + 1))
            {
                UCShareItemObj = UCShareItemLis[index];
                Controls.Add(UCShareItemObj);
                UCShareItemObj.Click += new EventHandler(UCShareItem_Click);
                UCShareItemObj.Size = btnSize;
                UCShareItemObj.Location = new Point(checked(startX + btnOffX * (index % 3)), checked(startY + btnOffY * (index / 3)));
            }
            Height = checked(startY * 2 + btnSize.Height * lineNums + itemOffY * (lineNums - 1));
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (DesignMode == false)
            {
                UcShare_Load();
            }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void UCShareItem_Click(object sender, EventArgs e)
        {
            UCShareItem u;
            u = sender as UCShareItem;
            if (u == null)
            {
                return;
            }
            if (u.ShareInfo != null)
            {
                u.ShareInfo.Share(AppInfo.ProductName, Urls.Product);
            }
            DialogResult = DialogResult.OK;
        }
    }
}
