<?xml version="1.0" encoding="utf-8"?>
<!-- Placeholder application style library: the Infragistics stand-in's StyleManager keeps WinForms' own look. -->
<styleLibrary />
