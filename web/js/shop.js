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
