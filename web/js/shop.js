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
function edit_brand(url) { save_style(url, { title: $('#txt_title').val() }); }
// 品牌窗口：上传品牌 Logo 并保存链接（id 为 0 时新增品牌）
function ajaxFileUpload(id) {
	var data = new FormData();
	data.append('id', id);
	data.append('url', $('#txt_url_' + id).val());
	if ($('#fileToUpload_' + id)[0].files.length > 0) data.append('fileToUpload', $('#fileToUpload_' + id)[0].files[0]);
	$.ajax({ url: '/ashx/edit_brand_img.ashx', type: 'POST', data: data, processData: false, contentType: false, success: function (r) {
		if (r == '1') {
			if (window.opener) window.opener.location.reload();
			location.reload();
		} else alert('保存失败!');
	} });
	return false;
}
// 品牌窗口：删除品牌
function del(id) {
	if (!confirm('确实要删除此品牌吗？')) return;
	$.post('/ashx/del_brand.ashx', { id: id }, function (r) {
		if (r == '1') {
			$('#div_' + id).remove();
			if (window.opener) window.opener.location.reload();
		} else alert('删除失败!');
	});
}

// Back office: information pages, messages, orders, payment methods, members
// 后台操作：POST 到处理程序，返回 "1" 时执行 done
function back_post(url, data, done) {
	$.post(url, data, function (r) {
		if (r == '1') done(); else alert('操作失败!');
	});
}
function add_other(url) { back_post(url, { title: $('#txt_other').val() }, function () { location.reload(); }); }
function up_other(url, id) { back_post(url, { id: id }, function () { location.reload(); }); }
function down_other(url, id) { up_other(url, id); }
function sort_other_son(url, id, dir) { up_other(url, id); }
function del_other(id) { up_other('/ashx/del_other.ashx', id); }
function edit_other(id, title) { back_post('/ashx/edit_other.ashx', { id: id, title: title }, function () { alert('修改成功!'); }); }
function edit_other_title(url, id) {
	back_post(url, { id: id, title: $('#txt_title').val(), content: $('#txt_content').val() }, function () {
		alert('保存成功!');
		if (window.opener) window.opener.location.reload();
		window.close();
	});
}
// 列表中的一行 tr_id 随操作去掉
function back_row(url, id) { back_post(url, { id: id }, function () { $('#tr_' + id + ',#tr_re_' + id).remove(); }); }
function message_del(id) { back_row('/ashx/message_del.ashx', id); }
function orders_back(id) { back_row('/ashx/orders_back.ashx', id); }
function del_orders(id) { back_row('/ashx/del_orders.ashx', id); }
function orders_del(id) { back_row('/ashx/orders_del.ashx', id); }
function pay_del(id) { back_row('/ashx/pay_del.ashx', id); }
function users_del(id) { back_row('/ashx/users_del.ashx', id); }
function pwd(id) { back_post('/ashx/pwd.ashx', { id: id }, function () { alert('密码已重置为123456!'); }); }
function change_admin(uid, val) { back_post('/ashx/change_admin.ashx', { id: uid, adminid: val }, function () { alert('修改成功!'); }); }

// The site starts; the storefront jobs work
// Cart (PublicAscx/Orders.ascx): reloads the cart lines and total from Get_Orders.aspx.
function orders_reload(shopPath) {
	$('#div_orders_list').load(shopPath + 'Get_Orders.aspx?t=' + new Date().getTime() + ' #div_orders_list > *');
}
function add_ordersinfo(url, proid, shopPath) {
	$.post(url, { proid: proid }, function (r) {
		if (r == '1') { orders_reload(shopPath); alert('已放入购物车!'); } else alert('商品不存在!');
	});
}
function ordersinfo_post(url, id, action, shopPath) {
	$.post(url, { id: id, action: action }, function () { orders_reload(shopPath); });
}
function ordersinfo_add(url, id, shopPath) { ordersinfo_post(url, id, 'add', shopPath); }
function ordersinfo_sub(url, id, shopPath) { ordersinfo_post(url, id, 'sub', shopPath); }
function del_ordersinfo(url, id, shopPath) { if (confirm('确实要删除吗？')) ordersinfo_post(url, id, 'del', shopPath); }
// Places the order from the cart's form.
function add_orders(url, shopPath) {
	var d = { name: $('#orders_name').val(), tel: $('#orders_tel').val(), address: $('#orders_address').val(), zip: $('#orders_zip').val(), pay: $('input[name=rad_pay]:checked').val() || '', message: $('#orders_message').val() };
	if (d.name == '' || d.tel == '' || d.address == '') { alert('请填写姓名、电话和地址!'); return; }
	if (d.pay == '' && $('input[name=rad_pay]').length > 0) { alert('请选择支付方式!'); return; }
	$.post(url, d, function (r) {
		if (r == '0') alert('购物车中没有商品!'); else { alert('订单已提交，订单号：' + r); orders_reload(shopPath); }
	});
}
// Register (window/Reg.aspx).
function user_reg(url) {
	if ($('#reg_pwd').val() != $('#reg_pwd2').val()) { alert('两次输入的密码不相同!'); return; }
	$.post(url, { userName: $('#reg_name').val(), userPwd: $('#reg_pwd').val(), nickname: $('#reg_nickname').val(), email: $('#reg_email').val(), styleid: $('#reg_style').val() }, function (r) {
		if (r == '1') { alert('注册成功，请登录!'); window.close(); } else if (r == '2') alert('用户名已存在!'); else alert('请填写用户名和密码!');
	});
}
// Message on a product (window/Message.aspx).
function add_message(url, cid, proid) {
	$.post(url, { cid: cid, proid: proid, nickname: $('#msg_nickname').val(), title: $('#msg_title').val(), content: $('#msg_content').val() }, function (r) {
		if (r == '1') { alert('留言成功!'); window.close(); } else alert('请填写留言内容!');
	});
}
