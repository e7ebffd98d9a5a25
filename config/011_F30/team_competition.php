<?xml version="1.0" encoding="UTF-8"?>
<!-- F30 season-stats feed of team 11001 in competition 11001 (011/025 F30 import), served by python3 -m http.server 8125. -->
<SeasonStatistics competition_id="11001" season_id="2026">
  <Team id="11001" name="Tools FC">
    <Stat name="Games Played">1</Stat>
    <Stat name="Goals">2</Stat>
    <Stat name="Goals Conceded">1</Stat>
    <Stat name="Yellow Cards">3</Stat>
    <Stat name="Total Shots">11</Stat>
    <Player player_id="11001">
      <Stat name="Games Played">1</Stat>
      <Stat name="Time Played">90</Stat>
      <Stat name="Goals">2</Stat>
      <Stat name="Yellow Cards">1</Stat>
      <Stat name="Total Passes">40</Stat>
    </Player>
  </Team>
</SeasonStatistics>
