// ASPnetMenu client core: shows, places and hides the menu groups the control renders.
function aspnm_el(id) { return (typeof(id) != 'string') ? id : (document.getElementById ? document.getElementById(id) : document.all[id]); }
var aspnm_timers = {}, aspnm_shown = [], aspnm_expanded = {};
function aspnm_pageX(el) { var x = 0; while (el) { x += el.offsetLeft; el = el.offsetParent; } return x; }
function aspnm_pageY(el) { var y = 0; while (el) { y += el.offsetTop; el = el.offsetParent; } return y; }
function aspnm_scrollX() { return window.pageXOffset || document.documentElement.scrollLeft || document.body.scrollLeft || 0; }
function aspnm_scrollY() { return window.pageYOffset || document.documentElement.scrollTop || document.body.scrollTop || 0; }
function aspnm_winW() { return window.innerWidth || document.documentElement.clientWidth || document.body.clientWidth; }
function aspnm_winH() { return window.innerHeight || document.documentElement.clientHeight || document.body.clientHeight; }
function aspnm_clearTimer(id) { if (aspnm_timers[id]) { clearTimeout(aspnm_timers[id]); aspnm_timers[id] = null; } }
function aspnm_setSelects(visibility) {
  if (!aspnm_hideSelectElems || aspnm_overlayWindowed) return;
  var s = document.getElementsByTagName('select');
  for (var i = 0; i < s.length; i++) s[i].style.visibility = visibility;
}
function aspnm_placeGroup(item, group, dir, ox, oy) {
  var x = aspnm_pageX(item), y = aspnm_pageY(item);
  if (dir == 'tree') {
    // the subgroup opens inside its item, below the item's own text, and pushes what follows down
    item.appendChild(group);
    group.style.position = 'static'; group.style.marginLeft = (16 + ox) + 'px';
    return;
  }
  switch (dir) {
    case 'belowleft':  y += item.offsetHeight; break;
    case 'belowright': y += item.offsetHeight; x += item.offsetWidth - group.offsetWidth; break;
    case 'aboveleft':  y -= group.offsetHeight; break;
    case 'aboveright': y -= group.offsetHeight; x += item.offsetWidth - group.offsetWidth; break;
    case 'rightup':    x += item.offsetWidth; y += item.offsetHeight - group.offsetHeight; break;
    case 'leftdown':   x -= group.offsetWidth; break;
    case 'leftup':     x -= group.offsetWidth; y += item.offsetHeight - group.offsetHeight; break;
    default:           x += item.offsetWidth; break; // rightdown
  }
  group.style.left = (x + ox) + 'px';
  group.style.top = (y + oy) + 'px';
}
function aspnm_showGroup(itemId, groupId, dir, ox, oy, effect) {
  var item = aspnm_el(itemId), group = aspnm_el(groupId);
  if (!item || !group || group.style.visibility == 'visible') return;
  aspnm_placeGroup(item, group, dir, ox, oy);
  if (effect && group.filters) {
    try { group.style.filter = effect; group.filters[0].apply(); group.style.visibility = 'visible'; group.filters[0].play(); }
    catch (e) { group.style.visibility = 'visible'; }
  } else group.style.visibility = 'visible';
  if (dir == 'tree') group.style.display = '';
  if (aspnm_shadowEnabled) group.style.boxShadow = aspnm_shadowOffest + 'px ' + aspnm_shadowOffest + 'px ' + aspnm_shadowColor;
  aspnm_expanded[itemId] = groupId;
  aspnm_shown.push(groupId);
  aspnm_setSelects('hidden');
}
function aspnm_hideGroup(groupId) {
  var group = aspnm_el(groupId);
  if (!group) return;
  aspnm_clearTimer(groupId);
  // hide the subgroups opened from this group first
  for (var itemId in aspnm_expanded)
    if (aspnm_expanded[itemId] && aspnm_el(itemId) && aspnm_contains(group, aspnm_el(itemId))) aspnm_hideGroup(aspnm_expanded[itemId]);
  group.style.visibility = 'hidden';
  if (group.style.position == 'static') group.style.display = 'none';
  for (var id in aspnm_expanded) if (aspnm_expanded[id] == groupId) { aspnm_restoreItem(id); aspnm_expanded[id] = null; }
  for (var i = aspnm_shown.length - 1; i >= 0; i--) if (aspnm_shown[i] == groupId) aspnm_shown.splice(i, 1);
  if (aspnm_shown.length == 0) aspnm_setSelects('visible');
}
function aspnm_contains(outer, inner) { while (inner) { if (inner == outer) return true; inner = inner.parentNode; } return false; }
function aspnm_hideAllGroups() { while (aspnm_shown.length > 0) aspnm_hideGroup(aspnm_shown[0]); }
function aspnm_itemMsOver(itemId, groupId, dir, ox, oy, delay, effect) {
  aspnm_clearTimer(groupId);
  if (delay > 0) aspnm_timers[groupId] = setTimeout(function () { aspnm_showGroup(itemId, groupId, dir, ox, oy, effect); }, delay);
  else aspnm_showGroup(itemId, groupId, dir, ox, oy, effect);
}
function aspnm_itemMsOut(itemId, parentGroupId, groupId, delay) {
  aspnm_clearTimer(groupId);
  aspnm_timers[groupId] = setTimeout(function () { aspnm_hideGroup(groupId); }, delay > 0 ? delay : 100);
}
function aspnm_groupMsOver(groupId) {
  // the pointer reached the group: keep it and the groups it was opened from
  var group = aspnm_el(groupId);
  for (var i = 0; i < aspnm_shown.length; i++) if (aspnm_contains(aspnm_el(aspnm_shown[i]), group) || aspnm_shown[i] == groupId) aspnm_clearTimer(aspnm_shown[i]);
}
function aspnm_groupMsOut(groupId, parentItemId, parentGroupId, delay) {
  if (parentItemId == null) {
    // the start group: close everything it opened once the pointer stays away
    for (var i = 0; i < aspnm_shown.length; i++) { var g = aspnm_shown[i]; aspnm_clearTimer(g); aspnm_timers[g] = setTimeout((function (id) { return function () { aspnm_hideGroup(id); }; })(g), delay > 0 ? delay : 300); }
    return;
  }
  aspnm_clearTimer(groupId);
  aspnm_timers[groupId] = setTimeout(function () { aspnm_hideGroup(groupId); }, delay > 0 ? delay : 300);
}
var aspnm_cellState = {};
function aspnm_setImg(id, src) { var img = aspnm_el(id); if (img && src) img.src = src; }
function aspnm_updateCell(action, id, css, lId, lSrc, rId, rSrc, iId, iSrc, expCss, expL, expR, expImg) {
  var cell = aspnm_el(id);
  if (!cell) return;
  if (action == 'out' && aspnm_expanded[id] && aspnm_highlightExpanded) {
    // the item's subgroup is open: keep its expanded look until the group closes
    aspnm_cellState[id] = [css, lId, lSrc, rId, rSrc, iId, iSrc];
    css = expCss || css; lSrc = expL || lSrc; rSrc = expR || rSrc; iSrc = expImg || iSrc;
  }
  if (css) cell.className = css;
  aspnm_setImg(lId, lSrc); aspnm_setImg(rId, rSrc); aspnm_setImg(iId, iSrc);
}
function aspnm_restoreItem(id) {
  var s = aspnm_cellState[id];
  if (!s) return;
  aspnm_cellState[id] = null;
  var cell = aspnm_el(id);
  if (cell && s[0]) cell.className = s[0];
  aspnm_setImg(s[1], s[2]); aspnm_setImg(s[3], s[4]); aspnm_setImg(s[5], s[6]);
}
function aspnm_moveSubgroups(id) {
  // subgroups are absolutely placed: move their container to the top of the form or the body
  var subs = aspnm_el(id);
  if (!subs) return;
  var host = document.forms.length > 0 ? document.forms[0] : document.body;
  host.insertBefore(subs, host.firstChild);
}
function aspnm_positionMenu(menu, align, ox, oy) {
  // places a menu by its Alignment: a corner or edge of the window, the window's centre, or an offset from its own place
  menu = aspnm_el(menu);
  if (!menu) return;
  var w = menu.offsetWidth, h = menu.offsetHeight, W = aspnm_winW(), H = aspnm_winH(), sx = aspnm_scrollX(), sy = aspnm_scrollY();
  var x = null, y = null;
  if (menu.aspnm_homeX == null) { menu.aspnm_homeX = aspnm_pageX(menu); menu.aspnm_homeY = aspnm_pageY(menu); }
  if (align.indexOf('left') >= 0) x = ox;
  if (align.indexOf('right') >= 0) x = W - w - ox;
  if (align.indexOf('middle') >= 0 || align == 'centerx' || align == 'center') x = (W - w) / 2 + ox;
  if (align.indexOf('top') == 0) y = oy;
  if (align.indexOf('bottom') == 0) y = H - h - oy;
  if (align == 'centery' || align == 'center') y = (H - h) / 2 + oy;
  if (align == 'offsetxy') { x = menu.aspnm_homeX + ox - sx; y = menu.aspnm_homeY + oy - sy; }
  menu.style.left = ((x == null) ? menu.aspnm_homeX : x + sx) + 'px';
  menu.style.top = ((y == null) ? menu.aspnm_homeY : y + sy) + 'px';
}
var aspnm_dragMenu = null, aspnm_dragX = 0, aspnm_dragY = 0;
function aspnm_startDragging(menuId, e) {
  e = e || window.event;
  aspnm_dragMenu = aspnm_el(menuId);
  aspnm_dragMenu.style.position = 'absolute';
  aspnm_dragX = e.clientX - aspnm_pageX(aspnm_dragMenu);
  aspnm_dragY = e.clientY - aspnm_pageY(aspnm_dragMenu);
  document.onmousemove = function (ev) {
    ev = ev || window.event;
    if (!aspnm_dragMenu) return;
    aspnm_dragMenu.style.left = (ev.clientX - aspnm_dragX) + 'px';
    aspnm_dragMenu.style.top = (ev.clientY - aspnm_dragY) + 'px';
    return false;
  };
}
function aspnm_stopDragging() { aspnm_dragMenu = null; document.onmousemove = null; }
function aspnm_registerOnKeyDownListener() {
  var old = document.onkeydown;
  document.onkeydown = function (ev) {
    ev = ev || window.event;
    for (var i = 0; i < aspnm_accessKeys.length; i++) {
      var k = aspnm_accessKeys[i];
      if (ev.keyCode == k[0] && !!ev.altKey == k[1] && !!ev.ctrlKey == k[2] && !!ev.shiftKey == k[3]) {
        var cell = aspnm_el(k[4]);
        if (cell && cell.onclick) { cell.onclick(); return false; }
      }
    }
    return old ? old(ev) : true;
  };
}
