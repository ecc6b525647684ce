// The tag input of AddQuiz and EditQuiz: known tags (hdnDBTags, "a,b,") are offered as the teacher types,
// and the chosen names go to hdnSelectedTags, comma-separated without a trailing comma.
(function () {
    var known = document.querySelector('[id$=hdnDBTags]'), selected = document.querySelector('[id$=hdnSelectedTags]');
    var input = document.getElementById('tagInput'), list = document.getElementById('knownTags');
    known.value.split(',').forEach(function (name) {
        if (name) { var option = document.createElement('option'); option.value = name; list.appendChild(option); }
    });
    // EditQuiz lists the quiz's own tags: an untouched box keeps them.
    var quizTags = document.getElementById('quizTags');
    if (!selected.value && quizTags) {
        selected.value = Array.prototype.map.call(quizTags.getElementsByTagName('li'), function (item) { return item.textContent; }).join(',');
    }
    input.value = selected.value;
    input.onchange = function () {
        selected.value = input.value.split(',').map(function (name) { return name.trim(); }).filter(function (name) { return name; }).join(',');
    };
})();
