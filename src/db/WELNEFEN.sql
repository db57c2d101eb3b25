-- Schema of the guestbook database. Dates are kept as the text the pages write.
CREATE TABLE AdminInfor (
  AdminBoardId INTEGER PRIMARY KEY AUTOINCREMENT,
  AdminId TEXT NOT NULL,
  AdminPwd TEXT NOT NULL DEFAULT '',
  AdminType INTEGER NOT NULL DEFAULT 0,
  AdminSiteName TEXT NOT NULL DEFAULT '',
  AdminSiteUrl TEXT NOT NULL DEFAULT '',
  AdminEmail TEXT NOT NULL DEFAULT '',
  AdminSiteInfor TEXT NOT NULL DEFAULT '',
  AdminSiteTop TEXT NOT NULL DEFAULT '<h2><a href="$AdminSiteUrl$">$AdminSiteName$</a></h2><p>$AdminSiteInfor$</p><p>$AdminSiteNote$</p>
<p><a href="TxtEdit.aspx?BdId=$AdminBoardId$">签写留言</a> | <a href="UserReg.aspx">申请留言簿</a> | <a href="Admin.aspx">管理</a></p>
<p><input name="TxtKey"> <select name="TxtCon"><option value="TxtSubject">主题</option><option value="TxtContent">内容</option><option value="TxtWriter">作者</option></select> <input type="submit" value="搜索"></p>
<p>共 $TotalNum$ 条，第 $CurrentPage$/$TotalPageNum$ 页 $FirstPage$ $PrePage$ $NextPage$ $LastPage$</p>',
  AdminSiteBody TEXT NOT NULL DEFAULT '<table border="1" width="100%"><tr><td width="100"><img src="$UserFace$"><br>$TxtWriter$</td>
<td>$TxtWords$<br>$TxtReTo$<hr>$TxtDate$ 邮件：$TxtUserEmail$ QQ：$TxtUserQQ$ 主页：$TxtUserHomePage$ $ReToBt$ $EditBt$ $DelBt$</td></tr></table>',
  AdminSiteButtom TEXT NOT NULL DEFAULT '<p>$FirstPage$ $PrePage$ $NextPage$ $LastPage$</p>',
  AdminPageSize INTEGER NOT NULL DEFAULT 10,
  AdminSiteDate TEXT NOT NULL DEFAULT '',
  AdminSiteNote TEXT NOT NULL DEFAULT ''
);
CREATE TABLE TxtInfor (
  TxtId INTEGER PRIMARY KEY AUTOINCREMENT,
  TxtBoardId INTEGER NOT NULL,
  TxtParentId INTEGER NOT NULL DEFAULT 0,
  TxtType INTEGER NOT NULL DEFAULT 0,
  TxtSubject TEXT NOT NULL DEFAULT '',
  TxtContent TEXT NOT NULL DEFAULT '',
  TxtWriter TEXT NOT NULL DEFAULT '',
  TxtUserEmail TEXT NOT NULL DEFAULT '',
  TxtUserQQ TEXT NOT NULL DEFAULT '',
  TxtUserHomePage TEXT NOT NULL DEFAULT '',
  TxtUserFace TEXT NOT NULL DEFAULT 'img/face1.gif',
  TxtDate TEXT NOT NULL DEFAULT ''
);
-- the site's own board; its admin is the super admin
INSERT INTO AdminInfor (AdminId, AdminPwd, AdminType, AdminSiteName, AdminSiteUrl, AdminEmail, AdminSiteInfor, AdminSiteDate)
VALUES ('admin', 'admin', 1, 'WELNEFEN', 'http://127.0.0.1:8080/', 'admin@localhost', 'WELNEFEN 留言簿', '2026-12-16 00:00:00');
