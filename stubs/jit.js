// Stand-in for the JavaScript InfoVis Toolkit ($jit), which no registry here serves. Only what the
// Graphs page's generated script calls: $jit.BarChart (loadJSON, updateJSON, getLegend), $jit.id and
// $jit.util (addEvent, hasClass, addClass, removeClass). It draws one labelled bar per value, its height
// from the value, into the injectInto element.
var $jit = {
    id: function (id) { return document.getElementById(id); },
    util: {
        addEvent: function (element, type, handler) { element.addEventListener(type, handler); },
        hasClass: function (element, name) { return element.classList.contains(name); },
        addClass: function (element, name) { element.classList.add(name); },
        removeClass: function (element, name) { element.classList.remove(name); }
    },
    BarChart: function (config) {
        var colors = ['#416D9C', '#70A35E', '#EBB056', '#C74243', '#83548B'];
        var labels = [];
        this.loadJSON = function (json) {
            var box = $jit.id(config.injectInto), max = 1;
            labels = json.label;
            json.values.forEach(function (bar) { max = Math.max(max, bar.values[0]); });
            box.innerHTML = '';
            box.style.display = 'flex';
            box.style.alignItems = 'flex-end';
            json.values.forEach(function (bar) {
                var column = document.createElement('div');
                column.className = 'bar';
                column.title = bar.label + ': ' + bar.values[0];
                column.style.cssText = 'flex: 1; margin: 0 ' + (config.barsOffset / 2) + 'px; text-align: center; color: ' + config.Label.color + '; font: ' + config.Label.size + 'px ' + config.Label.family;
                column.innerHTML = '<div>' + bar.values[0] + '</div><div style="background: ' + colors[0] + '; height: ' +
                    Math.round(bar.values[0] / max * (box.clientHeight - 60)) + 'px"></div><div class="bar-label"></div>';
                column.lastChild.textContent = bar.label;
                box.appendChild(column);
            });
        };
        this.updateJSON = this.loadJSON;
        this.getLegend = function () {
            var legend = {};
            labels.forEach(function (label, i) { legend[label] = colors[i % colors.length]; });
            return legend;
        };
    }
};
