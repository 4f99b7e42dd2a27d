// MelriTec site script: the functions that the pages and their code-behind call.

// Opens a pop-up window over the page: showWin('url', url, {params}, width[, height]).
function showWin(type, url, params, w, h) {
	var q = $.param(params || {});
	if (q) url += (url.indexOf('?') < 0 ? '?' : '&') + q;
	window.open(url, '_blank', 'width=' + (w || 600) + ',height=' + (h || 500) + ',scrollbars=yes,resizable=yes');
}

// Sign-in (PublicAscx/Login.ascx).
function user_login(url) {
	$.post(url, { userName: $('#login_name').val(), userPwd: $('#login_pwd').val() }, function (r) {
		if (r == '1') location.reload(); else alert('用户名或密码错误!');
	});
}

// Shop appearance and settings
// 保存窗口的表单：成功时刷新打开窗口的页面
function save_style(url, data) {
	$.post(url, data, function (r) {
		if (r == '1') {
			alert('保存成功!');
			if (window.opener) window.opener.location.reload();
		} else alert('保存失败!');
	});
}
function edit_notice(url) { save_style(url, { title: $('#txt_title').val(), notice: $('#txt_notice').val() }); }
function edit_tips(url) { save_style(url, { title: $('#txt_title').val(), tips: $('#txt_tips').val() }); }
