// The browser side of the Grid control (Framework/Grid.vb): shows the rows held in the grid's hidden XML,
// adds a row from the entry controls named in data-columns when btnAddTo<grid id> is clicked, deletes rows.
function GridColumns(grid) {
  return grid.getAttribute('data-columns').split(';').filter(function (c) { return c; }).map(function (c) {
    var p = c.split('='); return { name: p[0], ctl: p[1] || p[0] };
  });
}
function GridRows(grid) {
  var xml = grid.querySelector("input").value;
  if (!xml) return [];
  var doc = new DOMParser().parseFromString(xml, 'text/xml');
  return Array.prototype.map.call(doc.documentElement.children, function (row) {
    var r = {};
    Array.prototype.forEach.call(row.children, function (c) { r[c.nodeName] = c.textContent; });
    return r;
  });
}
function GridSave(grid, rows) {
  var doc = document.implementation.createDocument('', 'ROWS', null);
  rows.forEach(function (r) {
    var row = doc.createElement('ROW');
    GridColumns(grid).forEach(function (c) { var e = doc.createElement(c.name); e.textContent = r[c.name] || ''; row.appendChild(e); });
    doc.documentElement.appendChild(row);
  });
  grid.querySelector('input').value = rows.length ? new XMLSerializer().serializeToString(doc) : '';
  GridShow(grid);
}
function GridShow(grid) {
  var cols = GridColumns(grid), rows = GridRows(grid), tbl = document.getElementById(grid.id + '_TBL');
  var html = '<tr>' + cols.map(function (c) { return '<th>' + c.name + '</th>'; }).join('') + '<th></th></tr>';
  rows.forEach(function (r, i) {
    html += '<tr>' + cols.map(function (c) { return '<td>' + String(r[c.name] || '').replace(/&/g, '&amp;').replace(/</g, '&lt;') + '</td>'; }).join('') +
      (grid.getAttribute('data-enabled') == 'Y' ? '<td><a href="#" onclick="GridDelete(\'' + grid.id + '\',' + i + ');return false;">Delete</a></td>' : '<td></td>') + '</tr>';
  });
  tbl.innerHTML = html;
}
function GridValue(id) {
  var e = document.getElementById(id) || document.getElementById(id + '_TEXT');
  if (!e) return '';
  if (e.type == 'checkbox') return e.checked ? 'Y' : 'N';
  return e.value;
}
function GridAdd(gridId) {
  var grid = document.getElementById(gridId), rows = GridRows(grid), r = {};
  GridColumns(grid).forEach(function (c) { r[c.name] = GridValue(c.ctl); });
  rows.push(r);
  GridSave(grid, rows);
}
function GridDelete(gridId, index) {
  var grid = document.getElementById(gridId), rows = GridRows(grid);
  rows.splice(index, 1);
  GridSave(grid, rows);
}
document.addEventListener('DOMContentLoaded', function () {
  Array.prototype.forEach.call(document.querySelectorAll('div.grid'), function (grid) {
    GridShow(grid);
    var add = document.getElementById('btnAddTo' + grid.id);
    if (add) add.addEventListener('click', function () { GridAdd(grid.id); });
  });
});
