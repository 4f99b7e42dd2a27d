// 商城脚本：页面及其后台代码调用的函数

// 弹出窗口：showWin('url', 地址, {参数}, 宽[, 高])
function showWin(type, url, params, w, h) {
	var q = $.param(params || {});
	if (q) url += (url.indexOf('?') < 0 ? '?' : '&') + q;
	window.open(url, '_blank', 'width=' + (w || 600) + ',height=' + (h || 500) + ',scrollbars=yes,resizable=yes');
}

// 后台操作：POST 到处理程序，返回 "1" 时执行 done（默认刷新本页及打开它的页面）
function post_action(url, data, done) {
	$.post(url, data, function (r) {
		if (r == '1') (done || cat_reload)(); else alert('操作失败!');
	});
}
// 上传：POST 表单数据 data（FormData），返回 "1" 时执行 done
function post_file(url, data, done) {
	$.ajax({ url: url, type: 'POST', data: data, processData: false, contentType: false, success: function (r) {
		if (r == '1') done(); else alert('上传失败!');
	} });
}
// 刷新打开本窗口的页面
function opener_reload() {
	if (window.opener && !window.opener.closed) window.opener.location.reload();
}

// 登录（PublicAscx/Login.ascx）
function user_login(url) {
	$.post(url, { userName: $('#login_name').val(), userPwd: $('#login_pwd').val() }, function (r) {
		if (r == '1') location.reload(); else alert('用户名或密码错误!');
	});
}

// 保存窗口的表单：成功时刷新打开窗口的页面
function save_style(url, data) {
	$.post(url, data, function (r) {
		if (r == '1') {
			alert('保存成功!');
			opener_reload();
		} else alert('保存失败!');
	});
}
function edit_notice(url) { save_style(url, { title: $('#txt_title').val(), notice: $('#txt_notice').val() }); }
function edit_tips(url) { save_style(url, { title: $('#txt_title').val(), tips: $('#txt_tips').val() }); }
function edit_brand(url) { save_style(url, { title: $('#txt_title').val() }); }
function edit_fooder(url) { save_style(url, { fooder: $('#txt_fooder').val() }); }
function edit_icp(url) { save_style(url, { icp: $('#txt_icp').val() }); }
// 网站设置（Get_Config.aspx）
function edit_config(url) {
	save_style(url, { sitename: $('#txt_sitename').val(), url: $('#txt_url').val(), currency: $('#sel_currency').val(), keywords: $('#txt_keywords').val(),
		copyright: $('#txt_copyright').val(), title: $('#txt_title').val(), description: $('#txt_description').val(),
		isclose: $('input[name=Rad_IsClose]:checked').val(), closetips: $('#area_closetips').val() });
}
// 品牌窗口：上传品牌 Logo 并保存链接（id 为 0 时新增品牌）
function ajaxFileUpload(id) {
	var data = new FormData();
	data.append('id', id);
	data.append('url', $('#txt_url_' + id).val());
	if ($('#fileToUpload_' + id)[0].files.length > 0) data.append('fileToUpload', $('#fileToUpload_' + id)[0].files[0]);
	post_file('/ashx/edit_brand_img.ashx', data, cat_reload);
	return false;
}
// 品牌窗口：删除品牌
function del(id) {
	if (!confirm('确实要删除此品牌吗？')) return;
	$.post('/ashx/del_brand.ashx', { id: id }, function (r) {
		if (r == '1') {
			$('#div_' + id).remove();
			opener_reload();
		} else alert('删除失败!');
	});
}
// Logo、Banner 窗口：上传图片后刷新图片 imgid
function edit_style_img(url, imgid) {
	var data = new FormData();
	if ($('#fileToUpload')[0].files.length > 0) data.append('fileToUpload', $('#fileToUpload')[0].files[0]);
	post_file(url, data, function () {
		$('#' + imgid).attr('src', $('#' + imgid).attr('src').split('?')[0] + '?' + new Date().getTime());
		opener_reload();
	});
}
// 模版（Get_template.aspx）：选用风格 id
function choose(id) {
	if (!confirm('确实要使用此模版吗？')) return;
	$.post('/ashx/choose_template.ashx', { id: id }, function (r) {
		if (r == '1') location.reload(); else alert('操作失败!');
	});
}

function add_other(url) { post_action(url, { title: $('#txt_other').val() }, function () { location.reload(); }); }
function up_other(url, id) { post_action(url, { id: id }, function () { location.reload(); }); }
function down_other(url, id) { up_other(url, id); }
function sort_other_son(url, id, dir) { up_other(url, id); }
function del_other(id) { up_other('/ashx/del_other.ashx', id); }
function edit_other(id, title) { post_action('/ashx/edit_other.ashx', { id: id, title: title }, function () { alert('修改成功!'); }); }
function edit_other_title(url, id) {
	post_action(url, { id: id, title: $('#txt_title').val(), content: $('#txt_content').val() }, function () {
		alert('保存成功!');
		opener_reload();
		window.close();
	});
}
// 列表中的一行 tr_id 随操作去掉
function back_row(url, id) { post_action(url, { id: id }, function () { $('#tr_' + id + ',#tr_re_' + id).remove(); }); }
function message_del(id) { back_row('/ashx/message_del.ashx', id); }
function orders_back(id) { back_row('/ashx/orders_back.ashx', id); }
function del_orders(id) { back_row('/ashx/del_orders.ashx', id); }
function orders_del(id) { back_row('/ashx/orders_del.ashx', id); }
function pay_del(id) { back_row('/ashx/pay_del.ashx', id); }
function users_del(id) { back_row('/ashx/users_del.ashx', id); }
function pwd(id) { post_action('/ashx/pwd.ashx', { id: id }, function () { alert('密码已重置为123456!'); }); }
function change_admin(uid, val) { post_action('/ashx/change_admin.ashx', { id: uid, adminid: val }, function () { alert('修改成功!'); }); }
// 刷新本页及打开它的页面
function cat_reload() {
	opener_reload();
	location.reload();
}
function add_category(url, fid, txt, sty) {
	if ($.trim($('#' + txt).val()) == '') { alert('请输入分类名称!'); return; }
	post_action(url, { fid: fid, name: $('#' + txt).val(), sty: sty });
}
function dis_category(url, id) { post_action(url, { id: id }); }
function sort_category(url, id, dir) { post_action(url, { id: id }); }
function del_category(url, id) { post_action(url, { id: id }); }
function sort_product(url, proid, cid, shopPath) { post_action(url, { proid: proid, cid: cid }); }
function clear_product(url, proid, cid, sort, shopPath) { post_action(url, { proid: proid, cid: cid, sort: sort }); }
function edit_category(url, txt, id) {
	post_action(url, { id: id, name: $('#' + txt).val() }, function () {
		alert('修改成功!');
		opener_reload();
	});
}
function sort_category_son(url, id, dir) { post_action(url, { id: id }); }
function del_category_son(url, id) { post_action(url, { id: id }); }
// 分类窗口保存：名称、每行商品数，withFid 时连同所属类别
function save_category(url, id, withFid) {
	var d = { id: id, name: $('#txt_title').val(), columnnums: $('#sel_column').val() };
	if (withFid) d.fid = $('#sel_fid').val();
	post_action(url, d, function () { alert('保存成功!'); cat_reload(); });
}
// 商品窗口：增加一行所属类别，保存，上传与排列图片
function add_sel() {
	var row = $('#tbody_sel tr').clone();
	row.find('select').attr('name', 'sel_cid');
	$('#table_sel').append(row);
}
function edit_product(url, id, cid) {
	var cids = [];
	$('#table_sel select').each(function () { cids.push($(this).val()); });
	$.post(url, {
		id: id, name: $('#txt_name').val(), price: $('#txt_price').val(), zprice: $('#txt_zprice').val(),
		brand: $('#txt_brand').val(), prono: $('#txt_prono').val(),
		field1: $('#txt1').val(), field1_value: $('#txt1_value').val(), field2: $('#txt2').val(), field2_value: $('#txt2_value').val(),
		field3: $('#txt3').val(), field3_value: $('#txt3_value').val(), content: $('#txt_message').val(), sel_cid: cids.join(',')
	}, function (r) {
		if (r > 0) {
			alert('保存成功!');
			opener_reload();
			location.href = location.pathname + '?cid=' + cid + '&id=' + r;
		} else alert('请填写名称并选择所属类别!');
	});
}
function upload_img(url, proid, cid) {
	var f = $('#upfile')[0];
	if (proid <= 0) { alert('请先保存商品!'); return; }
	if (!f.files.length) { alert('请选择图片!'); return; }
	var d = new FormData();
	d.append('proid', proid);
	d.append('cid', cid);
	d.append('upfile', f.files[0]);
	post_file(url, d, cat_reload);
}
function up_img(id) { post_action('/ashx/up_img.ashx', { id: id }); }
function down_img(id) { post_action('/ashx/down_img.ashx', { id: id }); }
function del_img(proid, id, cid) { if (confirm('确实要删除吗？')) post_action('/ashx/del_img.ashx', { proid: proid, id: id, cid: cid }); }
// 货架窗口：列出所选分类的商品，点选后换上这一位
function choose_pro(cid) { $('#ul_choose_pro').load('/ashx/choose_pro.ashx', { cid: cid }); }
function set_shelf(proid) {
	post_action('/ashx/edit_shelf.ashx', { cid: $('#shelf_cid').val(), id: $('#shelf_proid').val(), proid: proid }, function () {
		alert('修改成功!');
		opener_reload();
		window.close();
	});
}

// 购物车（PublicAscx/Orders.ascx）：从 Get_Orders.aspx 重新载入商品行与合计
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
// 按购物车的表单提交订单
function add_orders(url, shopPath) {
	var d = { name: $('#orders_name').val(), tel: $('#orders_tel').val(), address: $('#orders_address').val(), zip: $('#orders_zip').val(), pay: $('input[name=rad_pay]:checked').val() || '', message: $('#orders_message').val() };
	if (d.name == '' || d.tel == '' || d.address == '') { alert('请填写姓名、电话和地址!'); return; }
	if (d.pay == '' && $('input[name=rad_pay]').length > 0) { alert('请选择支付方式!'); return; }
	$.post(url, d, function (r) {
		if (r == '0') alert('购物车中没有商品!'); else { alert('订单已提交，订单号：' + r); orders_reload(shopPath); }
	});
}
// 注册（window/Reg.aspx）
function user_reg(url) {
	if ($('#reg_pwd').val() != $('#reg_pwd2').val()) { alert('两次输入的密码不相同!'); return; }
	$.post(url, { userName: $('#reg_name').val(), userPwd: $('#reg_pwd').val(), nickname: $('#reg_nickname').val(), email: $('#reg_email').val(), styleid: $('#reg_style').val() }, function (r) {
		if (r == '1') { alert('注册成功，请登录!'); window.close(); } else if (r == '2') alert('用户名已存在!'); else alert('请填写用户名和密码!');
	});
}
// 商品留言（window/Message.aspx）
function add_message(url, cid, proid) {
	$.post(url, { cid: cid, proid: proid, nickname: $('#msg_nickname').val(), title: $('#msg_title').val(), content: $('#msg_content').val() }, function (r) {
		if (r == '1') { alert('留言成功!'); window.close(); } else alert('请填写留言内容!');
	});
}
